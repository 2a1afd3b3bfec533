Imports System.IO
Imports System.Xml

Namespace Models
    ''' <summary>
    ''' プロジェクト情報. プロジェクトはフォルダ&lt;dir&gt;にあり、&lt;dir&gt;/&lt;フォルダ名&gt;.gpj(XML)に設定を、
    ''' モデルフォルダにモデルを、生成フォルダに生成ソースを置く.
    ''' </summary>
    Public Class CPrjInfo
        ''' <summary>プロジェクトファイルの形式のバージョン.</summary>
        Private Const PRJ_FORMAT_VER As Integer = 1

        ''' <summary>
        ''' The extension is stored without the dot; ChangePath adds the dot and names the file
        ''' after the folder, so folder Alpha gives Alpha.gpj. As a public Shared field, any change
        ''' affects every instance.
        ''' </summary>
        Public Shared PRJ_FILE_EXT As String = "gpj"

#Region "設定"
        Private m_sPrjFilePath As String = ""
        ''' <summary>
        ''' LoadConf reads this from the Ver attribute and pStoreConfTo writes it back unchanged, so
        ''' an older file stays marked older until StampFormatVer or ResetInfo with v_bNew resets
        ''' it.
        ''' </summary>
        Private m_iFormatVer As Integer = PRJ_FORMAT_VER
        Private m_oMdlCtrl As CCtlr

        ''' <summary>モデルフォルダ(プロジェクトフォルダからの相対).</summary>
        Public MdlDir As String = "Model"
        ''' <summary>生成ソースフォルダ(プロジェクトフォルダからの相対).</summary>
        Public GenDir As String = "Gen"
        Public IsJavaLike As Boolean = True
        Public EncodingId As Integer = 65001
        Public BuildCmdLine As String = ""
        Public LoadCmdLine As String = ""
        ''' <summary>ビルド前の待ち時間(ms).</summary>
        Public BuildDely As Integer = 0
        Public NoPf As Boolean = False
        Public IsSharedPrj As Boolean = False
        Public SharedPrjPath As String = ""
        Public LocalEditorNm As String = ""
        Public UpdateTime As String = ""
        ''' <summary>
        ''' It defaults to English; pStoreConfTo does not write it and LoadConf does not read it.
        ''' </summary>
        Public Lang As CComResBase.ELang = CComResBase.ELang.ENG
#End Region

        Public Sub New()
            m_oMdlCtrl = New CCtlr(Me)
        End Sub

#Region "パス"
        Public ReadOnly Property PrjFilePath() As String
            Get
                Return m_sPrjFilePath
            End Get
        End Property

        Public ReadOnly Property PrjDirPath() As String
            Get
                Return Path.GetDirectoryName(m_sPrjFilePath)
            End Get
        End Property

        Public ReadOnly Property PrjNm() As String
            Get
                ' This is the name of the folder that holds the project file, not of the file
                ' itself; ChangePath makes the two agree, so D:\Proj\Alpha\Alpha.gpj gives Alpha.
                Return Path.GetFileName(PrjDirPath)
            End Get
        End Property

        Public ReadOnly Property MdlDirPath() As String
            Get
                ' Path.Combine returns MdlDir unchanged when it is rooted, so an absolute MdlDir
                ' read from the file replaces the project folder; GenDirPathAbs treats GenDir the
                ' same way.
                Return Path.Combine(PrjDirPath, MdlDir)
            End Get
        End Property

        Public ReadOnly Property MdlDirPathBehavior() As String
            Get
                Return Path.Combine(MdlDirPath, "Behavior")
            End Get
        End Property

        Public ReadOnly Property MdlDirPathField() As String
            Get
                Return Path.Combine(MdlDirPath, "Field")
            End Get
        End Property

        Public ReadOnly Property GenDirPathAbs() As String
            Get
                Return Path.Combine(PrjDirPath, GenDir)
            End Get
        End Property

        ''' <summary>ファイルの形式が本プログラムより古い.</summary>
        Public ReadOnly Property NeedConvert() As Boolean
            Get
                ' LoadConf turns a missing Ver attribute into 0, which is below PRJ_FORMAT_VER
                ' (1), so such a file counts as needing conversion.
                Return m_iFormatVer < PRJ_FORMAT_VER
            End Get
        End Property

        Public Function MdlCtrl() As CCtlr
            Return m_oMdlCtrl
        End Function
#End Region

#Region "プロジェクト操作"
        ''' <summary>プロジェクトをフォルダv_sDirPathに向ける. v_bNewなら既定の設定と空のモデルにする.</summary>
        Public Sub ResetInfo(ByVal v_sDirPath As String, ByVal v_bNew As Boolean)
            ' The defaults come from a fresh CPrjInfo, so they follow the field initializers, and
            ' the other fields get literal values. Lang is left alone, and ChangePath runs in both
            ' cases, after the model is cleared.
            If v_bNew Then
                Dim infDef As New CPrjInfo
                MdlDir = infDef.MdlDir
                GenDir = infDef.GenDir
                IsJavaLike = infDef.IsJavaLike
                EncodingId = infDef.EncodingId
                BuildCmdLine = ""
                LoadCmdLine = ""
                BuildDely = 0
                NoPf = False
                IsSharedPrj = False
                SharedPrjPath = ""
                LocalEditorNm = ""
                UpdateTime = ""
                m_iFormatVer = PRJ_FORMAT_VER
                m_oMdlCtrl.ClearMdlForce()
            End If
            ChangePath(v_sDirPath)
        End Sub

        ''' <summary>
        ''' 設定とモデルを保ったままプロジェクトをフォルダv_sDirPathに向ける.
        ''' 以後の編集が新しい場所に書かれるよう、全レコードの格納先も移す.
        ''' </summary>
        Public Sub ChangePath(ByVal v_sDirPath As String)
            ' GetFullPath resolves a relative folder, and trimming the trailing separator keeps
            ' GetFileName from returning empty: D:\Proj\Alpha\ becomes D:\Proj\Alpha, which gives
            ' the file D:\Proj\Alpha\Alpha.gpj.
            Dim sDir As String = Path.GetFullPath(v_sDirPath).TrimEnd(Path.DirectorySeparatorChar)
            m_sPrjFilePath = Path.Combine(sDir, Path.GetFileName(sDir) & "." & PRJ_FILE_EXT)
            ' This runs after the new file path is stored, so the records move to the folder that
            ' the path properties now report.
            m_oMdlCtrl.ResetRootPath()
        End Sub

        ''' <summary>新規プロジェクトのモデル(2つのルートのみ).</summary>
        Public Sub LoadDefMdl()
            m_oMdlCtrl.ClearMdlForce()
        End Sub

        ''' <summary>プロジェクトのフォルダを作る.</summary>
        Public Sub InitPrj()
            With CFileIo.Inst
                .MakeDir(MdlDirPathBehavior)
                .MakeDir(MdlDirPathField)
                .MakeDir(GenDirPathAbs)
            End With
        End Sub

        ''' <summary>
        ''' Despite its name, this only loads the model from MdlDirPath, exactly as
        ''' LoadMdl(MdlDirPath) would.
        ''' </summary>
        Public Sub LoadMdlAndGenMdl()
            m_oMdlCtrl.LoadMdl(MdlDirPath)
        End Sub

        Public Function StoreMdl() As Boolean
            Return StoreMdl(MdlDirPath)
        End Function

        ''' <summary>モデル全体(両ルート)をモデルフォルダv_sMdlDirPathに書く.</summary>
        Public Function StoreMdl(ByVal v_sMdlDirPath As String) As Boolean
            ' Any exception becomes False and its details are dropped; whatever the controller
            ' wrote before the failure is not undone here.
            Try
                m_oMdlCtrl.StoreMdl(v_sMdlDirPath)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        Public Sub LoadMdl(ByVal v_sMdlDirPath As String)
            m_oMdlCtrl.LoadMdl(v_sMdlDirPath)
        End Sub

        Public Function Save() As Boolean
            Try
                ' The settings are written first, and if that fails the model is not written. If
                ' the model write then fails, the settings file has already been replaced.
                StoreConf()
            Catch ex As Exception
                Return False
            End Try
            Return StoreMdl()
        End Function

        ''' <summary>構成要素ごとに生成フォルダ/&lt;フォルダパス&gt;/&lt;Nm&gt;.&lt;拡張子&gt;へソースを書く.</summary>
        Public Function CodeGen() As Boolean
            CModelsCtlr.Inst.IsJava = IsJavaLike
            Dim oFileIo As New CFileIo
            oFileIo.EncodingId = EncodingId
            Try
                ' Only the behavior root is walked. The first exception stops generation and
                ' returns False, and files already written are not removed here.
                pCodeGen(m_oMdlCtrl.BehaviorRoot, oFileIo)
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        Private Sub pCodeGen(ByVal v_recParent As CNode, ByVal v_oFileIo As CFileIo)
            ' Folder nodes recurse, and nodes that are neither folders nor components are skipped.
            ' With IsJavaLike False, a class component Motor gets Motor.cpp and a non-class one
            ' gets Motor.c.
            For Each rec As CNode In v_recParent.ChildNodes
                If rec.IsFolderNode Then
                    pCodeGen(rec, v_oFileIo)
                ElseIf rec.IsComponent Then
                    Dim recComp As CComponent = CType(rec, CComponent)
                    Dim sExt As String = ".c"
                    If IsJavaLike Then
                        sExt = ".java"
                    ElseIf recComp.IsClass Then
                        sExt = ".cpp"
                    End If
                    ' The path is built by concatenation, not Path.Combine, so any separator
                    ' between GenDirPathAbs and the parent's GetPath must come from GetPath.
                    v_oFileIo.WriteFileConts(GenDirPathAbs & v_recParent.GetPath & "/" & rec.Nm & sExt, recComp.MakeCode())
                End If
            Next
        End Sub
#End Region

#Region "共有プロジェクト"
        ''' <summary>プロジェクトとモデルを書き、共有プロジェクトなら共有先にも写す.</summary>
        Public Overridable Function StorePrjAndMdl() As Boolean
            ' The local project is saved first; if that fails, nothing is copied to the shared
            ' location.
            If Not Save() Then Return False
            If IsSharedPrj Then
                ' SharedPrjPath is the full path of the shared project file, split here into its
                ' folder and its file name.
                Return StorePrjAndMdl(Path.GetDirectoryName(SharedPrjPath), Path.GetFileName(SharedPrjPath))
            End If
            Return True
        End Function

        ''' <summary>プロジェクトファイルをv_sDirPath/v_sPrjFileNmに、モデルをその下のモデルフォルダに書く.</summary>
        Public Function StorePrjAndMdl(ByVal v_sDirPath As String, ByVal v_sPrjFileNm As String) As Boolean
            Try
                pStoreConfTo(Path.Combine(v_sDirPath, v_sPrjFileNm))
            Catch ex As Exception
                Return False
            End Try
            Return StoreMdl(Path.Combine(v_sDirPath, MdlDir))
        End Function

        ''' <summary>共有プロジェクトの横に、編集者(LocalEditorNm)を記したファイルを書く.</summary>
        Public Sub InitSharedEditingFile()
            ' The file is named after the local project, e.g. Alpha.editing, sits in the shared
            ' project's folder and contains only LocalEditorNm.
            CFileIo.Inst.WriteFileConts(Path.Combine(Path.GetDirectoryName(SharedPrjPath), PrjNm & ".editing"), LocalEditorNm)
        End Sub
#End Region

#Region "プロジェクトファイル"
        Public Function LoadConf() As Boolean
            Return LoadConf(m_sPrjFilePath)
        End Function

        ''' <summary>プロジェクトファイルを読む. 読めなければFalse.</summary>
        Public Function LoadConf(ByVal v_sPrjPath As String) As Boolean
            Dim doc As New XmlDocument
            Try
                doc.Load(v_sPrjPath)
                With doc.DocumentElement
                    ' GetAttribute returns an empty string for a missing attribute, and Val of
                    ' that is 0; Val also reads leading digits, so 1 and 1.0 both give 1.
                    m_iFormatVer = CInt(Val(.GetAttribute("Ver")))
                    ' MdlDir, GenDir, IsJavaLike and EncodingId fall back to the values already in
                    ' memory when their element is missing, while the fields after them fall back
                    ' to fixed defaults.
                    MdlDir = pGet(doc, "MdlDir", MdlDir)
                    GenDir = pGet(doc, "GenDir", GenDir)
                    ' An element that is present but not convertible, such as an empty EncodingId,
                    ' throws here; the method then returns False, with the earlier fields already
                    ' changed and the file path unchanged.
                    IsJavaLike = CBool(pGet(doc, "IsJavaLike", IsJavaLike.ToString))
                    EncodingId = CInt(pGet(doc, "EncodingId", EncodingId.ToString))
                    BuildCmdLine = pGet(doc, "BuildCmd", "")
                    LoadCmdLine = pGet(doc, "LoadCmd", "")
                    BuildDely = CInt(pGet(doc, "BuildDely", "0"))
                    NoPf = CBool(pGet(doc, "NoPf", "False"))
                    IsSharedPrj = CBool(pGet(doc, "IsSharedPrj", "False"))
                    SharedPrjPath = pGet(doc, "SharedPrjPath", "")
                    LocalEditorNm = pGet(doc, "LocalEditorNm", "")
                    UpdateTime = pGet(doc, "UpdateTime", "")
                End With
            Catch ex As Exception
                Return False
            End Try
            m_sPrjFilePath = Path.GetFullPath(v_sPrjPath)
            Return True
        End Function

        Public Sub StoreConf()
            pStoreConfTo(m_sPrjFilePath)
        End Sub

        Private Sub pStoreConfTo(ByVal v_sPath As String)
            Dim doc As New XmlDocument
            Dim elmRoot As XmlElement = doc.CreateElement("Project")
            doc.AppendChild(elmRoot)
            ' The element names written below must match the names LoadConf passes to pGet, e.g.
            ' BuildCmd for BuildCmdLine.
            elmRoot.SetAttribute("Ver", m_iFormatVer.ToString)
            pSet(doc, "MdlDir", MdlDir)
            pSet(doc, "GenDir", GenDir)
            pSet(doc, "IsJavaLike", IsJavaLike.ToString)
            pSet(doc, "EncodingId", EncodingId.ToString)
            pSet(doc, "BuildCmd", BuildCmdLine)
            pSet(doc, "LoadCmd", LoadCmdLine)
            pSet(doc, "BuildDely", BuildDely.ToString)
            pSet(doc, "NoPf", NoPf.ToString)
            pSet(doc, "IsSharedPrj", IsSharedPrj.ToString)
            pSet(doc, "SharedPrjPath", SharedPrjPath)
            pSet(doc, "LocalEditorNm", LocalEditorNm)
            pSet(doc, "UpdateTime", UpdateTime)
            CFileIo.Inst.MakeDir(Path.GetDirectoryName(v_sPath))
            doc.Save(v_sPath)
        End Sub

        ''' <summary>変換済みとして現在の形式バージョンを付ける.</summary>
        Friend Sub StampFormatVer()
            m_iFormatVer = PRJ_FORMAT_VER
        End Sub

        Private Shared Sub pSet(ByVal v_doc As XmlDocument, ByVal v_sNm As String, ByVal v_sVal As String)
            ' AppendChild returns the new element, whose text is set in the same step; each call
            ' appends, so pStoreConfTo calls it once per name.
            v_doc.DocumentElement.AppendChild(v_doc.CreateElement(v_sNm)).InnerText = v_sVal
        End Sub

        Private Shared Function pGet(ByVal v_doc As XmlDocument, ByVal v_sNm As String, ByVal v_sDef As String) As String
            ' The name is used as an XPath relative to the root, so only a direct child element
            ' matches; a missing element gives the default, and an empty one gives an empty
            ' string.
            Dim nd As XmlNode = v_doc.DocumentElement.SelectSingleNode(v_sNm)
            If nd Is Nothing Then Return v_sDef
            Return nd.InnerText
        End Function
#End Region
    End Class
End Namespace
