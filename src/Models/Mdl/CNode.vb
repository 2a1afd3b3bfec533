Imports System.IO
Imports System.Text
Imports System.Xml

Namespace Models.Mdl
    ''' <summary>
    ''' モデルのレコード(フォルダノード). コンポーネント・ふるまいの基底.
    ''' フォルダはディレクトリ、コンポーネントはその中の &lt;Nm&gt;.xml として保存される.
    ''' </summary>
    Public Class CNode
        Inherits CBaseElm
        Implements IRecAcsCom

#Region "Declarations"
        ''' <summary>
        ''' Empty until InitOprt assigns a new GUID string or a load or copy sets it. MakeCopy keeps
        ''' it only when no new key is requested.
        ''' </summary>
        Private m_sKey As String = ""
        Private m_sDscn As String = ""
        Private m_bIsFolderNode As Boolean = False
        ''' <summary>
        ''' Explicit save location. While it is empty, ContsPath derives the location from the
        ''' record's current path; once it is set, it no longer follows renames or moves.
        ''' </summary>
        Private m_sContsPath As String = ""
        ''' <summary>
        ''' Set by AppendChild and left in place by ChkAndDelWithMsg, so a removed record can still
        ''' walk up to its former component and root.
        ''' </summary>
        Private m_recParent As CNode = Nothing
        Private m_ctlMy As CCtlr = Nothing
        Private m_lstChild As New CNodeList
        Private m_oEffector As CEffector

        ''' <summary>レコードの内容が更新された.</summary>
        Public Event DtUpdate(ByVal v_recData As CNode)
        ''' <summary>レコードが親から削除された.</summary>
        Public Event ElmRemove(ByVal v_acsRec As CNodeList, ByVal v_recData As CNode)
#End Region

        ''' <summary>
        ''' Every record gets an effector bound to itself at construction, so Effector is never
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            m_oEffector = New CEffector(Me)
        End Sub

        ''' <summary>新しいレコードを作る.</summary>
        Public Shared Function GetNewRec() As CNode
            Return New CNode
        End Function

        ''' <summary>新しいレコードの初期値(新しいKey、空のリスト).</summary>
        Public Overridable Sub InitOprt()
            ' Also replaces the child list and the effector, so call it right after construction;
            ' children or handlers attached to the old list would be dropped.
            m_sKey = Guid.NewGuid().ToString()
            m_lstChild = New CNodeList
            m_oEffector = New CEffector(Me)
        End Sub

#Region "Property"
        ''' <summary>
        ''' 名称. モデル内のレコードが初めて改名されるとき、保存先が未設定なら
        ''' 改名前の保存先を残す(ディスク上の改名に使うため).
        ''' </summary>
        Public Overrides Property Nm() As String
            Get
                Return MyBase.Nm
            End Get
            Set(ByVal value As String)
                ' Keeps the old location once, before the first rename of an attached record that
                ' has its own file or folder. Example: component B under folder A with model
                ' folder M has ContsPath "M/A/B.xml"; renaming it to C stores "M/A/B.xml", and
                ' ContsPath keeps returning that until it is reset. Records without a parent, such
                ' as copies and records being loaded, skip this.
                If m_sContsPath.Length = 0 AndAlso MyBase.Nm.Length > 0 _
                    AndAlso m_recParent IsNot Nothing AndAlso IsElementConts = False Then
                    m_sContsPath = ContsPath
                End If
                MyBase.Nm = value
            End Set
        End Property

        Public Property Key() As String
            Get
                Return m_sKey
            End Get
            Set(ByVal value As String)
                m_sKey = value
            End Set
        End Property

        ''' <summary>説明.</summary>
        Public Property Dscn() As String
            Get
                Return m_sDscn
            End Get
            Set(ByVal value As String)
                m_sDscn = value
            End Set
        End Property

        Public Property IsFolderNode() As Boolean
            Get
                Return m_bIsFolderNode
            End Get
            Set(ByVal value As Boolean)
                m_bIsFolderNode = value
            End Set
        End Property

        ''' <summary>ファイルを持たず、親の内容として保存される場合True(ふるまい).</summary>
        Public Overridable ReadOnly Property IsElementConts() As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsComponent() As Boolean
            Get
                ' A component is any record that is neither a folder nor saved inside its parent's
                ' file. Only components get the ".xml" suffix in pMakeContsPath.
                Return (IsFolderNode = False) AndAlso (IsElementConts = False)
            End Get
        End Property

        Public ReadOnly Property ParentNode() As CNode
            Get
                Return m_recParent
            End Get
        End Property

        Public Property MyCtrl() As CCtlr Implements IRecAcsCom.MyCtrl
            Get
                Return m_ctlMy
            End Get
            Set(ByVal value As CCtlr)
                m_ctlMy = value
            End Set
        End Property

        Public ReadOnly Property ChildNodes() As CNodeList
            Get
                Return m_lstChild
            End Get
        End Property

        Public ReadOnly Property Effector() As CEffector
            Get
                Return m_oEffector
            End Get
        End Property

        ''' <summary>共有状態の表示(ローカルプロジェクトでは"").</summary>
        Public ReadOnly Property SharedStat() As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property TitleWithStat() As String
            Get
                Return Nm & SharedStat
            End Get
        End Property

        Public Overridable ReadOnly Property IconImageKey() As String
            Get
                If IsFolderNode Then
                    Return "folder"
                End If
                Return "component"
            End Get
        End Property

        ''' <summary>他のレコードから参照されている場合True(このモデルでは常にFalse).</summary>
        Public ReadOnly Property HasRefLink() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>ルートからのパス("/A/B"、ルートは"").</summary>
        Public ReadOnly Property GetPath() As String
            Get
                ' The root contributes nothing, so a child of the root named A gives "/A" and its
                ' child B gives "/A/B". Names are used as they are, without escaping.
                If m_recParent Is Nothing Then
                    Return ""
                End If
                Return m_recParent.GetPath & "/" & Nm
            End Get
        End Property

        ''' <summary>
        ''' 保存先(フォルダはディレクトリ、コンポーネントはXMLファイル).
        ''' 未設定の間(とルート)はプロジェクトのモデルフォルダ + GetPath.
        ''' </summary>
        Public Property ContsPath() As String
            Get
                ' The two roots known to the controller always resolve to the project's model
                ' folder, even if a path was stored on them.
                If m_ctlMy IsNot Nothing AndAlso m_ctlMy.MyPrj IsNot Nothing _
                    AndAlso (Me Is m_ctlMy.BehaviorRoot OrElse Me Is m_ctlMy.FieldRoot) Then
                    ' ルートは常にプロジェクトのモデルフォルダ.
                    Return m_ctlMy.GetRootDirPath(Me)
                End If
                If m_sContsPath.Length > 0 Then
                    Return m_sContsPath
                End If
                ' Without a controller and a project there is no base folder, so the path is ""
                ' rather than a relative path.
                If m_ctlMy Is Nothing OrElse m_ctlMy.MyPrj Is Nothing Then
                    Return ""
                End If
                ' The derived path uses the current names all the way up. For example, folder A
                ' under the root with model folder M gives "M/A".
                Return pMakeContsPath(m_ctlMy.GetRootDirPath(pGetRoot()))
            End Get
            Set(ByVal value As String)
                m_sContsPath = value
            End Set
        End Property
#End Region

#Region "Path"
        ''' <summary>保存先をフォルダ v_sDirPath の下にする.</summary>
        Public Sub ResetContsPath(ByVal v_sDirPath As String)
            ' Computed from this record's current GetPath, so the parent must already be set. Any
            ' earlier stored path is replaced.
            m_sContsPath = pMakeContsPath(v_sDirPath)
        End Sub

        ''' <summary>子孫すべての保存先をフォルダ v_sDirPath の下にする.</summary>
        Public Sub ResetContsPathToChild(ByVal v_sDirPath As String)
            ' Each descendant gets its own full path under the same base folder. Base plus GetPath
            ' already includes the parent chain, so the paths are not nested under the parent's
            ' stored path.
            For Each rec As CNode In m_lstChild
                rec.ResetContsPath(v_sDirPath)
                rec.ResetContsPathToChild(v_sDirPath)
            Next
        End Sub

        Private Function pMakeContsPath(ByVal v_sDirPath As String) As String
            If IsComponent Then
                ' Example: with base "M", component B under folder A gives "M/A/B.xml", while a
                ' folder A gives "M/A".
                Return v_sDirPath & GetPath & ".xml"
            End If
            Return v_sDirPath & GetPath
        End Function

        ''' <summary>保存先からモデルフォルダ(GetPathを除いた部分)を求める.</summary>
        Private Function pGetBaseDir() As String
            ' Strips the record's own relative part. Example: ContsPath "M/A/B.xml" with suffix
            ' "/A/B.xml" gives "M". If a rename left a stored path that no longer ends with the
            ' current suffix, it falls back to the root's model folder, which needs MyCtrl to be
            ' set.
            Dim sPath As String = ContsPath
            Dim sSuffix As String = pMakeContsPath("")
            If sPath.EndsWith(sSuffix) Then
                Return sPath.Substring(0, sPath.Length - sSuffix.Length)
            End If
            Return m_ctlMy.GetRootDirPath(pGetRoot())
        End Function

        Private Function pGetRoot() As CNode
            Dim rec As CNode = Me
            ' Follows parent links to the top. Because removed records keep their parent, this
            ' still reaches the tree they were removed from.
            Do While rec.m_recParent IsNot Nothing
                rec = rec.m_recParent
            Loop
            Return rec
        End Function
#End Region

#Region "Child"
        ''' <summary>子レコードを追加する(モデル変更あり).</summary>
        Public Sub AddChild(ByVal v_recChild As CNode)
            ' AddChild marks the model as changed. Loading and copying use AppendChild instead, so
            ' building a tree does not count as an edit.
            AppendChild(v_recChild)
            If m_ctlMy IsNot Nothing Then
                m_ctlMy.SetMdlChanged()
            End If
        End Sub

        ''' <summary>子レコードを追加する(モデル変更なし).</summary>
        Friend Sub AppendChild(ByVal v_recChild As CNode)
            ' The parent is set before the list add, so DtUpdate handlers on the child list
            ' already see the child attached. The child is not removed from any earlier parent's
            ' list.
            v_recChild.m_recParent = Me
            If m_ctlMy IsNot Nothing Then
                ' When this record has a controller, it is pushed to the child's whole subtree;
                ' with no controller here, the child keeps its own.
                v_recChild.pSetCtrl(m_ctlMy)
            End If
            m_lstChild.Add(v_recChild)
        End Sub

        Private Sub pSetCtrl(ByVal v_ctlMy As CCtlr)
            m_ctlMy = v_ctlMy
            For Each rec As CNode In m_lstChild
                rec.pSetCtrl(v_ctlMy)
            Next
        End Sub

        ''' <summary>子フォルダノードを追加して返す(呼び出し側がIsFolderNodeとNmを設定).</summary>
        Public Function AddChildNode() As CNode
            Dim rec As CNode = GetNewRec()
            ' InitOprt gives the new record its Key. IsFolderNode stays False and Nm stays unset
            ' until the caller changes them.
            rec.InitOprt()
            AddChild(rec)
            Return rec
        End Function
#End Region

#Region "Edit"
        ''' <summary>編集の確定: モデル変更とし、更新を通知する.</summary>
        Public Sub Commit()
            ' Marks the model as changed before notifying, so DtUpdate handlers see the changed
            ' state.
            If m_ctlMy IsNot Nothing Then
                m_ctlMy.SetMdlChanged()
            End If
            RaiseEvent DtUpdate(Me)
        End Sub

        ''' <summary>
        ''' 親から削除する. 参照されることはないので確認はしない.
        ''' 削除後もParentNodeは残る(ふるまいがコンポーネントのファイルを書き直せるように).
        ''' </summary>
        Public Function ChkAndDelWithMsg() As Boolean
            ' The root has no parent to be removed from, so it gives False.
            If m_recParent Is Nothing Then
                Return False
            End If
            Dim lstParent As CNodeList = m_recParent.ChildNodes
            lstParent.Remove(Me)
            If m_ctlMy IsNot Nothing Then
                m_ctlMy.SetMdlChanged()
            End If
            ' Raised with the parent's list after the removal, so handlers can refresh that list.
            ' ParentNode still points at the old parent.
            RaiseElmRemove(lstParent)
            Return True
        End Function

        Friend Sub RaiseElmRemove(ByVal v_lstParent As CNodeList)
            RaiseEvent ElmRemove(v_lstParent, Me)
        End Sub

        ''' <summary>編集フォームを開く.</summary>
        Public Sub ViewEditForm()
            CMainCtrl.ViewForm(New FBaseEditRec, Me)
        End Sub

        ''' <summary>
        ''' 深いコピーを作り、v_recTarget の下に重ならない名前で追加して返す.
        ''' 保存先は v_recTarget のモデルフォルダの下.
        ''' </summary>
        Public Function MakeCopyDataAndAddTo(ByVal v_recTarget As CNode) As CNode
            ' New Keys are used so the copy does not share identity with the source.
            Dim recNew As CNode = MakeCopy(True)
            v_recTarget.AddNewChild(recNew)
            Return recNew
        End Function

        ''' <summary>
        ''' 新しいレコードを重ならない名前で子に追加し、その保存先をこのレコードのモデルフォルダの下にする.
        ''' </summary>
        Friend Sub AddNewChild(ByVal v_recNew As CNode)
            ' Order matters. The name is made unique before the record joins the list, so ChkNmDup
            ' does not see the copy itself. The record is attached before its path is reset,
            ' because the path is built from its parent chain. Example: a copy named B added to
            ' folder A with model folder M becomes B1 if B exists, and then gets "M/A/B1.xml".
            ChildNodes.SetCopyNm(v_recNew)
            AddChild(v_recNew)
            Dim sDirPath As String = pGetBaseDir()
            v_recNew.ResetContsPath(sDirPath)
            v_recNew.ResetContsPathToChild(sDirPath)
        End Sub

        ''' <summary>子孫を含めたコピー(親なし). v_bNewKey なら新しいKeyをつける.</summary>
        Friend Function MakeCopy(ByVal v_bNewKey As Boolean) As CNode
            ' pNewRec keeps the derived type, so a component copies as a component and pCopyData
            ' can copy its own values.
            Dim rec As CNode = pNewRec()
            rec.InitOprt()
            If v_bNewKey = False Then
                rec.Key = Key
            End If
            rec.IsFolderNode = IsFolderNode
            ' Nm is assigned while the copy has no parent, so the Nm setter does not capture a
            ' path and no stored path is carried over.
            rec.Nm = Nm
            rec.Dscn = Dscn
            rec.Effector.Text = Effector.Text
            ' The controller is set before the children are appended, so AppendChild pushes it
            ' into each copied child.
            rec.MyCtrl = MyCtrl
            rec.pCopyData(Me)
            For Each recChild As CNode In m_lstChild
                rec.AppendChild(recChild.MakeCopy(v_bNewKey))
            Next
            Return rec
        End Function

        ''' <summary>同じ種類の新しいレコード.</summary>
        Protected Overridable Function pNewRec() As CNode
            Return New CNode
        End Function

        ''' <summary>派生クラス固有の値をコピーする.</summary>
        Protected Overridable Sub pCopyData(ByVal v_recSrc As CNode)
        End Sub
#End Region

#Region "Xml"
        ''' <summary>
        ''' XMLに保存する. フォルダはディレクトリを作って子を保存し、
        ''' それ以外は自分を含むコンポーネントのファイルを書く.
        ''' </summary>
        Public Sub StoreToXmlFile()
            ' Folders create their directory even when empty and then save each child, so nested
            ' folders and components each write their own directory or file.
            If IsFolderNode Then
                Directory.CreateDirectory(ContsPath)
                StoreFolderEffector(ContsPath)
                For Each rec As CNode In m_lstChild
                    rec.StoreToXmlFile()
                Next
            Else
                ' Climbs past component and behavior parents to the topmost record below a folder,
                ' then rewrites that record's whole file. Example: a behavior inside a component
                ' in folder A rewrites the component's file under M/A, and that file holds the
                ' behavior as a nested element.
                Dim recFile As CNode = Me
                Do While recFile.m_recParent IsNot Nothing AndAlso recFile.m_recParent.IsFolderNode = False
                    recFile = recFile.m_recParent
                Loop
                recFile.StoreFile(recFile.ContsPath)
            End If
        End Sub

        ''' <summary>フォルダのエフェクターを置くファイル(.xml でないのでコンポーネントとして読まれない).</summary>
        Friend Const FOLDER_EFFECTOR_FILE As String = ".effector"

        ''' <summary>フォルダのエフェクターをそのディレクトリ v_sDirPath に書く(空ならファイルを消す).</summary>
        Friend Sub StoreFolderEffector(ByVal v_sDirPath As String)
            Dim sPath As String = Path.Combine(v_sDirPath, FOLDER_EFFECTOR_FILE)
            ' Empty text deletes any existing file, so an old note is not read back on load.
            If Effector.Text.Length > 0 Then
                File.WriteAllText(sPath, Effector.Text, New UTF8Encoding(False))
            ElseIf File.Exists(sPath) Then
                File.Delete(sPath)
            End If
        End Sub

        ''' <summary>フォルダのエフェクターをそのディレクトリ v_sDirPath から読む(無ければ空).</summary>
        Friend Sub LoadFolderEffector(ByVal v_sDirPath As String)
            Dim sPath As String = Path.Combine(v_sDirPath, FOLDER_EFFECTOR_FILE)
            ' A missing file gives "", the same as an effector that was never set.
            Effector.Text = If(File.Exists(sPath), File.ReadAllText(sPath), "")
        End Sub

        ''' <summary>自分(と子)をXMLファイル v_sPath に書く.</summary>
        Friend Sub StoreFile(ByVal v_sPath As String)
            Dim doc As New XmlDocument
            ' The declaration names utf-8 to match the BOM-less UTF-8 encoding used by SaveXmlDoc.
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            doc.AppendChild(MakeXmlElm(doc))
            ' The directory is created first because a new or copied component may point at a
            ' folder that does not exist on disk yet.
            Directory.CreateDirectory(Path.GetDirectoryName(v_sPath))
            SaveXmlDoc(doc, v_sPath)
        End Sub

        ''' <summary>XML文書をインデントつき、BOMなしのUTF-8でファイル v_sPath に書く.</summary>
        Friend Shared Sub SaveXmlDoc(ByVal v_doc As XmlDocument, ByVal v_sPath As String)
            Dim oSettings As New XmlWriterSettings
            oSettings.Indent = True
            ' Entitize writes line breaks that a reader would normalize as character references,
            ' so multi-line Dscn and Effector text reads back unchanged.
            oSettings.NewLineHandling = NewLineHandling.Entitize
            oSettings.Encoding = New UTF8Encoding(False)
            Using oWriter As XmlWriter = XmlWriter.Create(v_sPath, oSettings)
                v_doc.Save(oWriter)
            End Using
        End Sub

        ''' <summary>自分と子孫を表すXML要素を作る.</summary>
        Friend Function MakeXmlElm(ByVal v_doc As XmlDocument) As XmlElement
            ' The tag comes from pXmlTag, and MakeRecByXml maps it back to a type: "Folder",
            ' "Component" or "Behavior".
            Dim elm As XmlElement = v_doc.CreateElement(pXmlTag())
            elm.SetAttribute("Nm", Nm)
            elm.SetAttribute("Key", Key)
            ' Dscn and Effector are always written, even when empty, before derived values and
            ' child records.
            pAddTextElm(elm, "Dscn", Dscn)
            pAddTextElm(elm, "Effector", Effector.Text)
            pWriteXml(elm)
            ' Child records follow as nested elements, so one file holds a component together with
            ' all its descendants.
            For Each rec As CNode In m_lstChild
                elm.AppendChild(rec.MakeXmlElm(v_doc))
            Next
            Return elm
        End Function

        ''' <summary>XML要素からレコード(子孫を含む)を作る. 要素名でない場合Nothing.</summary>
        Friend Shared Function MakeRecByXml(ByVal v_elm As XmlElement, ByVal v_ctlMy As CCtlr) As CNode
            Dim rec As CNode
            ' Only the three known tag names create records. Any other element, including the Dscn
            ' and Effector elements read below, gives Nothing and is skipped by the caller's loop.
            Select Case v_elm.Name
                Case "Folder"
                    rec = GetNewRec()
                    rec.IsFolderNode = True
                Case "Component"
                    rec = CComponent.GetNewRec()
                Case "Behavior"
                    rec = CBehavior.GetNewRec()
                Case Else
                    Return Nothing
            End Select
            rec.InitOprt()
            ' The controller is set before children are appended, so AppendChild passes it down.
            ' Nm is set while the record has no parent, so no old path is captured.
            rec.MyCtrl = v_ctlMy
            rec.Nm = v_elm.GetAttribute("Nm")
            rec.Key = v_elm.GetAttribute("Key")
            rec.Dscn = GetChildText(v_elm, "Dscn")
            rec.Effector.Text = GetChildText(v_elm, "Effector")
            rec.pReadXml(v_elm)
            ' Only element nodes are visited; text and comment nodes are ignored.
            For Each nd As XmlNode In v_elm.ChildNodes
                If TypeOf nd Is XmlElement Then
                    Dim recChild As CNode = MakeRecByXml(DirectCast(nd, XmlElement), v_ctlMy)
                    If recChild IsNot Nothing Then
                        rec.AppendChild(recChild)
                    End If
                End If
            Next
            Return rec
        End Function

        Protected Overridable Function pXmlTag() As String
            Return "Folder"
        End Function

        ''' <summary>派生クラス固有の値をXMLに書く.</summary>
        Protected Overridable Sub pWriteXml(ByVal v_elm As XmlElement)
        End Sub

        ''' <summary>派生クラス固有の値をXMLから読む.</summary>
        Protected Overridable Sub pReadXml(ByVal v_elm As XmlElement)
        End Sub

        Protected Shared Sub pAddTextElm(ByVal v_elm As XmlElement, ByVal v_sNm As String, ByVal v_sText As String)
            Dim elmChild As XmlElement = v_elm.OwnerDocument.CreateElement(v_sNm)
            elmChild.InnerText = v_sText
            v_elm.AppendChild(elmChild)
        End Sub

        ''' <summary>指定名の最初の子要素のテキスト(無ければ"").</summary>
        Protected Shared Function GetChildText(ByVal v_elm As XmlElement, ByVal v_sNm As String) As String
            ' Item returns the first direct child element with that name. A missing element gives
            ' "", so files without an Effector element still load.
            Dim elmChild As XmlElement = v_elm.Item(v_sNm)
            If elmChild Is Nothing Then
                Return ""
            End If
            Return elmChild.InnerText
        End Function
#End Region
    End Class
End Namespace
