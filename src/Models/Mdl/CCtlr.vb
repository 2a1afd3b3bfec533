Imports System.IO
Imports System.Xml

Namespace Models.Mdl
    ''' <summary>
    ''' モデルのコントローラー(プロジェクトに1つ). 2つのルート(ふるまい・フィールド)、
    ''' 変更フラグ、モデルフォルダへの保存と読み込み、インポート・エクスポートを扱う.
    ''' </summary>
    Public Class CCtlr

#Region "Declarations"
        ''' <summary>
        ''' Subfolder names under a model folder for the two roots; StoreMdl and LoadMdl use the
        ''' same names, so a stored model reloads into the same roots.
        ''' </summary>
        Private Const DIR_BEHAVIOR As String = "Behavior"
        Private Const DIR_FIELD As String = "Field"
        ''' <summary>
        ''' File names that ExchangePfMdl writes into the project's model folder.
        ''' </summary>
        Private Const PF_REG_FILE As String = "MdlPfCpuInfo.xml"
        Private Const PF_CONF_FILE As String = "MdlPfConfMain.xml"

        ''' <summary>
        ''' pPrjNm allows this to be Nothing when naming a model.
        ''' </summary>
        Private m_infPrj As CPrjInfo
        ''' <summary>
        ''' Two separate trees; GetRootDirPath maps each root to its own disk folder.
        ''' </summary>
        Private m_recBehaviorRoot As CNode
        Private m_recFieldRoot As CNode
        Private m_imgList As ImageList = Nothing
        ''' <summary>
        ''' Set by ImportMdl and ExchangePfMdl, and cleared after LoadMdl and SynchronusModel;
        ''' StoreMdl does not clear it.
        ''' </summary>
        Private m_bMdlChanged As Boolean = False
        ''' <summary>
        ''' Changed only through ResetUpdateTime; this class never reads the clock itself.
        ''' </summary>
        Private m_sUpdateTime As String = ""
#End Region

        Public Sub New(ByVal v_infPrj As CPrjInfo)
            m_infPrj = v_infPrj
            m_recBehaviorRoot = pMakeRoot()
            m_recFieldRoot = pMakeRoot()
        End Sub

        Private Function pMakeRoot() As CNode
            ' A root is a folder node linked to this controller; its name is not set here.
            Dim rec As CNode = CNode.GetNewRec()
            rec.InitOprt()
            rec.IsFolderNode = True
            rec.MyCtrl = Me
            Return rec
        End Function

#Region "Property"
        Public ReadOnly Property MyPrj() As CPrjInfo
            Get
                Return m_infPrj
            End Get
        End Property

        ''' <summary>ふるまいツリーのルート(フォルダ、名前"").</summary>
        Public ReadOnly Property BehaviorRoot() As CNode
            Get
                Return m_recBehaviorRoot
            End Get
        End Property

        ''' <summary>フィールドツリーのルート(フォルダ、名前"").</summary>
        Public ReadOnly Property FieldRoot() As CNode
            Get
                Return m_recFieldRoot
            End Get
        End Property

        ''' <summary>ツリーのアイコン(project, folder, component, behavior の空白画像).</summary>
        Public ReadOnly Property MdlImageList() As ImageList
            Get
                ' Built lazily on first access; each image is a blank 16x16 bitmap registered
                ' under one of the keys that IconImageKey returns.
                If m_imgList Is Nothing Then
                    m_imgList = New ImageList
                    m_imgList.ImageSize = New System.Drawing.Size(16, 16)
                    m_imgList.ColorDepth = ColorDepth.Depth32Bit
                    For Each sKey As String In New String() {"project", "folder", "component", "behavior"}
                        m_imgList.Images.Add(sKey, New System.Drawing.Bitmap(16, 16))
                    Next
                End If
                Return m_imgList
            End Get
        End Property

        ''' <summary>最後の更新日時(共有プロジェクト用).</summary>
        Public ReadOnly Property UpdateTime() As String
            Get
                Return m_sUpdateTime
            End Get
        End Property

        ''' <summary>ルートに対応するプロジェクトのモデルフォルダ.</summary>
        Friend Function GetRootDirPath(ByVal v_recRoot As CNode) As String
            ' Compared by reference: only the field root maps to the field folder, and every other
            ' node maps to the behavior folder.
            If v_recRoot Is m_recFieldRoot Then
                Return m_infPrj.MdlDirPathField
            End If
            Return m_infPrj.MdlDirPathBehavior
        End Function
#End Region

#Region "Changed"
        Public Function IsMdlChanged() As Boolean
            Return m_bMdlChanged
        End Function

        Public Sub ResetMdlChanged()
            m_bMdlChanged = False
        End Sub

        Public Sub SetMdlChanged()
            m_bMdlChanged = True
        End Sub

        Public Sub ResetUpdateTime(ByVal v_sTime As String)
            m_sUpdateTime = v_sTime
        End Sub
#End Region

#Region "Clear"
        ''' <summary>両ルートを空にする(削除を通知する).</summary>
        Public Sub ClearMdl()
            ' Both clearing methods detach every top-level child; only this one raises a remove
            ' event for each record.
            pClearRoot(m_recBehaviorRoot, True)
            pClearRoot(m_recFieldRoot, True)
        End Sub

        ''' <summary>両ルートを空にする(通知なし).</summary>
        Public Sub ClearMdlForce()
            pClearRoot(m_recBehaviorRoot, False)
            pClearRoot(m_recFieldRoot, False)
        End Sub

        Private Sub pClearRoot(ByVal v_recRoot As CNode, ByVal v_bWithEvent As Boolean)
            Dim lst As CNodeList = v_recRoot.ChildNodes
            If v_bWithEvent Then
                ' Always takes index 0 and removes it before RaiseElmRemove runs, so the record is
                ' already out of the list when the event fires; the loop ends once the list is
                ' empty.
                Do While lst.Count > 0
                    Dim rec As CNode = CType(lst.GetElm(0), CNode)
                    lst.Remove(rec)
                    rec.RaiseElmRemove(lst)
                Loop
            Else
                ' Clears all children at once, with no per-record events.
                lst.ClearForce()
            End If
        End Sub
#End Region

#Region "Store / Load"
        ''' <summary>
        ''' v_sMdlDirPath/Behavior と v_sMdlDirPath/Field を両ルートの内容で置き換える
        ''' (フォルダはディレクトリ、コンポーネントは &lt;Nm&gt;.xml).
        ''' </summary>
        Public Sub StoreMdl(ByVal v_sMdlDirPath As String)
            ' Each root goes to its own subfolder, e.g. m gives m/Behavior and m/Field.
            pStoreRoot(m_recBehaviorRoot, v_sMdlDirPath & "/" & DIR_BEHAVIOR)
            pStoreRoot(m_recFieldRoot, v_sMdlDirPath & "/" & DIR_FIELD)
        End Sub

        Private Sub pStoreRoot(ByVal v_recRoot As CNode, ByVal v_sDirPath As String)
            ' The existing folder is first deleted with everything in it, so records removed from
            ' the model leave no files behind.
            If Directory.Exists(v_sDirPath) Then
                Directory.Delete(v_sDirPath, True)
            End If
            pStoreDir(v_recRoot, v_sDirPath)
        End Sub

        Private Sub pStoreDir(ByVal v_recFolder As CNode, ByVal v_sDirPath As String)
            ' Folders become directories named by Nm, and each non-folder child writes its own
            ' Nm.xml file.
            Directory.CreateDirectory(v_sDirPath)
            ' StoreFolderEffector is called for every folder, the root included, after its
            ' directory exists.
            v_recFolder.StoreFolderEffector(v_sDirPath)
            For Each rec As CNode In v_recFolder.ChildNodes
                If rec.IsFolderNode Then
                    pStoreDir(rec, v_sDirPath & "/" & rec.Nm)
                Else
                    rec.StoreFile(v_sDirPath & "/" & rec.Nm & ".xml")
                End If
            Next
        End Sub

        ''' <summary>
        ''' モデルを空にして v_sMdlDirPath から読み込む. 各レコードの保存先は
        ''' プロジェクトのモデルフォルダ(MdlDirPathBehavior / MdlDirPathField)の下になる.
        ''' </summary>
        Public Sub LoadMdl(ByVal v_sMdlDirPath As String)
            ' Clears without events because the whole model is replaced; the change flag is reset
            ' at the end because the loaded state matches disk.
            ClearMdlForce()
            pLoadDir(m_recBehaviorRoot, v_sMdlDirPath & "/" & DIR_BEHAVIOR)
            pLoadDir(m_recFieldRoot, v_sMdlDirPath & "/" & DIR_FIELD)
            ' Paths are rebased onto the project's model folders, which can differ from
            ' v_sMdlDirPath.
            ResetRootPath()
            ResetMdlChanged()
        End Sub

        ''' <summary>全レコードの保存先をプロジェクトのモデルフォルダの下にする.</summary>
        Public Sub ResetRootPath()
            For Each recRoot As CNode In New CNode() {m_recBehaviorRoot, m_recFieldRoot}
                Dim sDirPath As String = GetRootDirPath(recRoot)
                recRoot.ResetContsPath(sDirPath)
                recRoot.ResetContsPathToChild(sDirPath)
            Next
        End Sub

        Private Sub pLoadDir(ByVal v_recFolder As CNode, ByVal v_sDirPath As String)
            v_recFolder.LoadFolderEffector(v_sDirPath)
            ' LoadFolderEffector runs even when the directory is missing; only after that does the
            ' method return.
            If Directory.Exists(v_sDirPath) = False Then
                Exit Sub
            End If
            Dim sDirs As String() = Directory.GetDirectories(v_sDirPath)
            ' An ordinal sort gives a fixed load order; in each folder, subfolders are added
            ' before files.
            Array.Sort(sDirs, StringComparer.Ordinal)
            For Each sDir As String In sDirs
                Dim rec As CNode = CNode.GetNewRec()
                rec.InitOprt()
                rec.IsFolderNode = True
                rec.Nm = Path.GetFileName(sDir)
                rec.Dscn = rec.Nm
                v_recFolder.AppendChild(rec)
                pLoadDir(rec, sDir)
            Next
            Dim sFiles As String() = Directory.GetFiles(v_sDirPath, "*.xml")
            Array.Sort(sFiles, StringComparer.Ordinal)
            For Each sFile As String In sFiles
                Dim doc As New XmlDocument
                doc.Load(sFile)
                Dim rec As CNode = CNode.MakeRecByXml(doc.DocumentElement, Me)
                ' If MakeRecByXml returns Nothing, the file is skipped.
                If rec IsNot Nothing Then
                    ' The name comes from the file name, not from the XML content.
                    rec.Nm = Path.GetFileNameWithoutExtension(sFile)
                    v_recFolder.AppendChild(rec)
                End If
            Next
        End Sub
#End Region

#Region "Import / Export"
        ''' <summary>
        ''' エクスポートファイルの Sub 要素のレコードをふるまいのルートの下に追加し、保存する.
        ''' </summary>
        Public Sub ImportMdl(ByVal v_nd As CXml.NodeTree)
            ' A Nothing node does nothing and leaves the change flag untouched.
            If v_nd Is Nothing Then
                Exit Sub
            End If
            For Each nd As XmlNode In v_nd.Elm.ChildNodes
                ' Every element child except those named Behavior is imported; non-element nodes
                ' are ignored.
                If TypeOf nd Is XmlElement AndAlso nd.Name <> "Behavior" Then
                    Dim rec As CNode = CNode.MakeRecByXml(DirectCast(nd, XmlElement), Me)
                    If rec IsNot Nothing Then
                        ' Each record goes directly under the behavior root and is written to its
                        ' own file at once.
                        m_recBehaviorRoot.AddNewChild(rec)
                        rec.StoreToXmlFile()
                    End If
                End If
            Next
            SetMdlChanged()
        End Sub

        ''' <summary>
        ''' レコード(ルートならその子)を &lt;Exported&gt;&lt;Main TargetKind="Mdl"/&gt;&lt;Sub&gt;..&lt;/Sub&gt;&lt;/Exported&gt;
        ''' としてファイルに書く.
        ''' </summary>
        Public Function ExportMdl(ByVal v_recIMdl As IRecAcsCom, ByVal v_sPath As String) As Boolean
            Try
                ' DirectCast requires a CNode; any other IRecAcsCom throws, and the method returns
                ' False.
                Dim recTarget As CNode = DirectCast(v_recIMdl, CNode)
                Dim doc As New XmlDocument
                doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
                Dim elmRoot As XmlElement = doc.CreateElement("Exported")
                doc.AppendChild(elmRoot)
                Dim elmMain As XmlElement = doc.CreateElement("Main")
                elmMain.SetAttribute("TargetKind", "Mdl")
                elmRoot.AppendChild(elmMain)
                Dim elmSub As XmlElement = doc.CreateElement("Sub")
                elmRoot.AppendChild(elmSub)
                ' A node with no parent is treated as a root: its children are exported one by one
                ' and the root itself is left out.
                If recTarget.ParentNode Is Nothing Then
                    For Each rec As CNode In recTarget.ChildNodes
                        elmSub.AppendChild(rec.MakeXmlElm(doc))
                    Next
                Else
                    elmSub.AppendChild(recTarget.MakeXmlElm(doc))
                End If
                CNode.SaveXmlDoc(doc, v_sPath)
                Return True
            Catch ex As Exception
                ' Any exception while building or saving makes the method return False.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' インポートした PF_REG / PF_CONF 要素をプロジェクトの MdlPfCpuInfo.xml / MdlPfConfMain.xml に書く.
        ''' PF_CONF が無いとき、v_bMakeNew なら空のものを書き、False ならプロジェクトのものを残す.
        ''' </summary>
        Public Sub ExchangePfMdl(ByVal v_nd As CXml.NodeGroup, ByVal v_bMakeNew As Boolean, ByVal v_bWithMsg As Boolean)
            ' Both files go to the project's model folder itself, not to the Behavior or Field
            ' subfolders.
            Dim sDirPath As String = m_infPrj.MdlDirPath
            Dim ndReg As CXml.NodeGroup = v_nd.GetChild("PF_REG")
            If ndReg IsNot Nothing Then
                pWriteElmFile(ndReg.Elm, sDirPath & "/" & PF_REG_FILE)
            End If
            Dim ndConf As CXml.NodeGroup = v_nd.GetChild("PF_CONF")
            If ndConf IsNot Nothing Then
                pWriteElmFile(ndConf.Elm, sDirPath & "/" & PF_CONF_FILE)
            ElseIf v_bMakeNew Then
                Dim doc As New XmlDocument
                pWriteElmFile(doc.CreateElement("PF_CONF"), sDirPath & "/" & PF_CONF_FILE)
            End If
            ' The flag is set even when neither element was present.
            SetMdlChanged()
            If v_bWithMsg Then
                CMsgMgr.ViewInfo(CMainMsgRes.PF_MDL_IMPORTED, "", "", "")
            End If
        End Sub

        Private Sub pWriteElmFile(ByVal v_elm As XmlElement, ByVal v_sPath As String)
            Dim doc As New XmlDocument
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            ' ImportNode is needed because the element belongs to another document; True copies
            ' its whole subtree.
            doc.AppendChild(doc.ImportNode(v_elm, True))
            ' Creates the folder first, so the save also works for a project that has no model
            ' folder yet.
            Directory.CreateDirectory(Path.GetDirectoryName(v_sPath))
            doc.Save(v_sPath)
        End Sub
#End Region

#Region "Multi project"
        ''' <summary>
        ''' 2つのモデルをレコードのパス・名前・ふるまいのコードで比べ、違いを一覧に追加する.
        ''' </summary>
        ''' <returns>違いの数.</returns>
        Public Function ChkModelDiffForMultiLang(ByVal v_ctlOther As CCtlr, ByVal v_lstDiff As CComMdlViewInfoList) As Integer
            ' Both sides are keyed by root name plus GetPath, ignoring case; only keys present on
            ' both sides are compared in detail.
            Dim dicMe As Dictionary(Of String, CNode) = pMakePathDic()
            Dim dicOther As Dictionary(Of String, CNode) = v_ctlOther.pMakePathDic()
            Dim iCnt As Integer = 0
            For Each sKey As String In dicMe.Keys
                Dim rec As CNode = dicMe(sKey)
                Dim sNote As String = ""
                ' Checks run in order, and only the first difference is noted: missing, then name,
                ' then type or folder kind, then code for behaviors.
                If dicOther.ContainsKey(sKey) = False Then
                    sNote = CMainWordRes.Inst.NOT_IN(pPrjNm(v_ctlOther))
                Else
                    Dim recOther As CNode = dicOther(sKey)
                    If rec.Nm <> recOther.Nm Then
                        sNote = CMainWordRes.Inst.NAME_DIFFERS(recOther.Nm)
                    ElseIf rec.GetType() IsNot recOther.GetType() OrElse rec.IsFolderNode <> recOther.IsFolderNode Then
                        sNote = CMainWordRes.Inst.KIND_DIFFERS
                    ElseIf TypeOf rec Is CBehavior _
                        AndAlso DirectCast(rec, CBehavior).Code <> DirectCast(recOther, CBehavior).Code Then
                        sNote = CMainWordRes.Inst.CODE_DIFFERS
                    End If
                End If
                If sNote.Length > 0 Then
                    v_lstDiff.Add(rec, sNote)
                    iCnt += 1
                End If
            Next
            ' A second pass adds records that exist only in the other model, listed with that
            ' model's record.
            For Each sKey As String In dicOther.Keys
                If dicMe.ContainsKey(sKey) = False Then
                    v_lstDiff.Add(dicOther(sKey), CMainWordRes.Inst.NOT_IN(pPrjNm(Me)))
                    iCnt += 1
                End If
            Next
            Return iCnt
        End Function

        Private Shared Function pPrjNm(ByVal v_ctl As CCtlr) As String
            ' A controller without a project is labelled with the generic OTHER_MDL word.
            If v_ctl.MyPrj Is Nothing Then
                Return CMainWordRes.Inst.OTHER_MDL
            End If
            Return v_ctl.MyPrj.PrjNm
        End Function

        ''' <summary>ルート種別 + パス(大文字小文字を区別しない)からレコードへの辞書.</summary>
        Private Function pMakePathDic() As Dictionary(Of String, CNode)
            Dim dic As New Dictionary(Of String, CNode)(StringComparer.OrdinalIgnoreCase)
            pAddPathDic(dic, DIR_BEHAVIOR, m_recBehaviorRoot)
            pAddPathDic(dic, DIR_FIELD, m_recFieldRoot)
            Return dic
        End Function

        Private Shared Sub pAddPathDic(ByVal v_dic As Dictionary(Of String, CNode), ByVal v_sRootKey As String, ByVal v_recFolder As CNode)
            For Each rec As CNode In v_recFolder.ChildNodes
                ' Assignment, not Add: when two records give the same key, for example paths
                ' differing only in case, the later one replaces the earlier.
                v_dic(v_sRootKey & rec.GetPath) = rec
                ' Recurses depth-first, so every descendant gets an entry, not just the top-level
                ' children.
                pAddPathDic(v_dic, v_sRootKey, rec)
            Next
        End Sub

        ''' <summary>対象のモデルをこのモデルと同じにし、対象プロジェクトのモデルフォルダに保存する.</summary>
        Public Sub SynchronusModel(ByVal v_ctlTarget As CCtlr)
            ' The target is cleared without events, then filled with MakeCopy results of this
            ' model's top-level records.
            v_ctlTarget.ClearMdlForce()
            For Each rec As CNode In m_recBehaviorRoot.ChildNodes
                v_ctlTarget.BehaviorRoot.AppendChild(rec.MakeCopy(False))
            Next
            For Each rec As CNode In m_recFieldRoot.ChildNodes
                v_ctlTarget.FieldRoot.AppendChild(rec.MakeCopy(False))
            Next
            ' Order matters: paths are rebased before storing, and the flag is reset last because
            ' disk now matches the model.
            v_ctlTarget.ResetRootPath()
            v_ctlTarget.StoreMdl(v_ctlTarget.MyPrj.MdlDirPath)
            v_ctlTarget.ResetMdlChanged()
        End Sub
#End Region
    End Class
End Namespace
