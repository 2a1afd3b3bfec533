Namespace Models
    ''' <summary>
    ''' メイン画面で使う語句(英語/日本語)。
    ''' </summary>
    Public Class CMainWordRes
        Inherits CComResBase

#Region "Instance"
        ''' <summary>
        ''' There is one shared instance, created on first use of the class, and Inst below returns
        ''' it.
        ''' </summary>
        Private Shared ReadOnly ms_oInst As New CMainWordRes

        ''' <summary>共用のインスタンス。</summary>
        Public Shared ReadOnly Property Inst() As CMainWordRes
            Get
                ' This follows the same pattern as CMainMnuRes.Inst: the properties are instance
                ' members, read as CMainWordRes.Inst.PRJ_NM and so on.
                Return ms_oInst
            End Get
        End Property
#End Region

#Region "Resources"
        ''' <summary>
        ''' The texts match CMainMnuRes.SHARED_PRJ, but this is a separate copy: changing one does
        ''' not change the other.
        ''' </summary>
        Public ReadOnly Property SHARED_PRJ() As String
            Get
                Return pGetRes("Shared Project", "共有プロジェクト")
            End Get
        End Property

        Public ReadOnly Property PRJ_CONF() As String
            Get
                ' This duplicates CMainMnuRes.PRJ_CONF in the same way.
                Return pGetRes("Project Configuration", "プロジェクトの設定")
            End Get
        End Property

        Public ReadOnly Property LOGIC_RELEASE() As String
            Get
                Return pGetRes("Logic Release", "ロジックのリリース")
            End Get
        End Property

        Public ReadOnly Property MODELER() As String
            Get
                Return pGetRes("Modeler", "モデラー")
            End Get
        End Property

        Public ReadOnly Property SELECT_SHARED_PRJ() As String
            Get
                Return pGetRes("Select Shared Project", "共有プロジェクトの選択")
            End Get
        End Property

        Public ReadOnly Property OPEN_PROJECT() As String
            Get
                ' The menu version in CMainMnuRes has an &; this one has none, so it suits places
                ' such as a form title, where Windows Forms would show an & literally instead of
                ' treating it as an access key.
                Return pGetRes("Open Project", "プロジェクトを開く")
            End Get
        End Property

        Public ReadOnly Property NEW_PROJECT() As String
            Get
                ' NEW_PROJECT, SAVE_MODEL, PRINT and HELP below follow the same rule: they are the
                ' menu texts without the & and the key in parentheses.
                Return pGetRes("New Project", "新規プロジェクト")
            End Get
        End Property

        Public ReadOnly Property SAVE_MODEL() As String
            Get
                Return pGetRes("Save", "保存")
            End Get
        End Property

        Public ReadOnly Property PRINT() As String
            Get
                Return pGetRes("Print", "印刷")
            End Get
        End Property

        Public ReadOnly Property HELP() As String
            Get
                Return pGetRes("Help", "ヘルプ")
            End Get
        End Property

        Public ReadOnly Property PRJ_PATH() As String
            Get
                ' Despite the name, the text says folder, not path, in both languages.
                Return pGetRes("Project Folder", "プロジェクトフォルダ")
            End Get
        End Property

        Public ReadOnly Property PRJ_SELECT() As String
            Get
                Return pGetRes("Project", "プロジェクト")
            End Get
        End Property

        Public ReadOnly Property PRJ_CREATE_VOID() As String
            Get
                ' These three texts read as alternatives: an empty project, one taken from another
                ' project, or a custom one.
                Return pGetRes("Empty project", "空のプロジェクト")
            End Get
        End Property

        Public ReadOnly Property PRJ_CREATE_FROM() As String
            Get
                Return pGetRes("From other project", "他のプロジェクトから")
            End Get
        End Property

        Public ReadOnly Property PRJ_CREATE_CUSTOM() As String
            Get
                Return pGetRes("Custom", "カスタム")
            End Get
        End Property

        Public ReadOnly Property FROM_PRJ_FILE_PATH() As String
            Get
                ' FROM_PRJ_FILE_PATH names the path of the source project and PRJ_FROM names the
                ' source project itself; the Japanese texts differ in the same way, as 元プロジェクトのパス
                ' and 元のプロジェクト.
                Return pGetRes("Source Project Path", "元プロジェクトのパス")
            End Get
        End Property

        Public ReadOnly Property PRJ_FILE_PATH() As String
            Get
                Return pGetRes("Project File Path", "プロジェクトファイルのパス")
            End Get
        End Property

        Public ReadOnly Property PRJ_FROM() As String
            Get
                Return pGetRes("Source Project", "元のプロジェクト")
            End Get
        End Property

        Public ReadOnly Property PRJ_CREATE_FEATURE() As String
            Get
                Return pGetRes("Feature", "フィーチャー")
            End Get
        End Property

        Public ReadOnly Property PRJ_USE_PF() As String
            Get
                Return pGetRes("Platform Model", "プラットフォームモデル")
            End Get
        End Property

        Public ReadOnly Property PRJ_IMPORT() As String
            Get
                Return pGetRes("Import Model", "モデルのインポート")
            End Get
        End Property

        Public ReadOnly Property PRJ_USE_FRAMEWORK() As String
            Get
                Return pGetRes("Framework", "フレームワーク")
            End Get
        End Property

        Public ReadOnly Property PRJ_IMPORT_MDL() As String
            Get
                Return pGetRes("Model to Import", "インポートするモデル")
            End Get
        End Property

        Public ReadOnly Property SYS_NM() As String
            Get
                Return pGetRes("System Name", "システム名")
            End Get
        End Property

        Public ReadOnly Property DT_CNT_IN() As String
            Get
                Return pGetRes("External Input Data Count", "外部入力データ数")
            End Get
        End Property

        Public ReadOnly Property DT_CNT_OUT() As String
            Get
                Return pGetRes("External Output Data Count", "外部出力データ数")
            End Get
        End Property

        Public ReadOnly Property PRJ_INF() As String
            Get
                Return pGetRes("Information", "情報")
            End Get
        End Property

        Public ReadOnly Property MDL_DIRS() As String
            Get
                ' MDL_DIRS and MDL_DIR below differ in English (plural and singular) but share the
                ' same Japanese text, モデルフォルダ.
                Return pGetRes("Model folders", "モデルフォルダ")
            End Get
        End Property

        Public ReadOnly Property PRJ_NM() As String
            Get
                Return pGetRes("Project name", "プロジェクト名")
            End Get
        End Property

        Public ReadOnly Property PRJ_FILE() As String
            Get
                Return pGetRes("Project file", "プロジェクトファイル")
            End Get
        End Property

        Public ReadOnly Property XML_FILE() As String
            Get
                Return pGetRes("XML file", "XMLファイル")
            End Get
        End Property

        Public ReadOnly Property JAVA_LIKE() As String
            Get
                ' The wording matches CPrjInfo.IsJavaLike, which makes code generation write .java
                ' files when it is True.
                Return pGetRes("Java-like language", "Java系の言語")
            End Get
        End Property

        Public ReadOnly Property ENCODING_ID() As String
            Get
                ' The label asks for a code page number; CPrjInfo.EncodingId holds such a number
                ' and defaults to 65001 (UTF-8).
                Return pGetRes("Source encoding (code page)", "文字コード(コードページ)")
            End Get
        End Property

        Public ReadOnly Property MDL_DIR() As String
            Get
                Return pGetRes("Model folder", "モデルフォルダ")
            End Get
        End Property

        Public ReadOnly Property GEN_DIR() As String
            Get
                ' GEN_DIR and MDL_DIR label folders that CPrjInfo stores relative to the project
                ' folder, as its GenDir and MdlDir.
                Return pGetRes("Generated source folder", "生成ソースのフォルダ")
            End Get
        End Property

        Public ReadOnly Property BUILD_CMD() As String
            Get
                ' BUILD_CMD and LOAD_CMD label the two command lines kept in CPrjInfo.BuildCmdLine
                ' and CPrjInfo.LoadCmdLine.
                Return pGetRes("Build command", "ビルドコマンド")
            End Get
        End Property

        Public ReadOnly Property LOAD_CMD() As String
            Get
                Return pGetRes("Load command", "ロードコマンド")
            End Get
        End Property

        Public ReadOnly Property BUILD_DELY() As String
            Get
                ' The unit in the label, milliseconds, matches CPrjInfo.BuildDely.
                Return pGetRes("Build delay (ms)", "ビルドの待ち時間(ms)")
            End Get
        End Property

        Public ReadOnly Property FIND_WHAT() As String
            Get
                Return pGetRes("Find what", "検索する文字列")
            End Get
        End Property

        Public ReadOnly Property REPLACE_WITH() As String
            Get
                Return pGetRes("Replace with", "置換後の文字列")
            End Get
        End Property

        Public ReadOnly Property LOCAL_ID() As String
            Get
                Return pGetRes("Local ID", "ローカルID")
            End Get
        End Property

        Public ReadOnly Property LOCAL_EDITOR_ID() As String
            Get
                ' The wording matches CPrjInfo.LocalEditorNm, the name that InitSharedEditingFile
                ' writes next to a shared project.
                Return pGetRes("Local Editor ID", "ローカル編集者ID")
            End Get
        End Property

        ''' <summary>
        ''' Unlike the properties, this is a function: the template is fetched through pGetRes and
        ''' its %1 is then replaced by v_sPrjNm. With OTHER_MDL as the argument, the English result
        ''' is Not in the other model.
        ''' </summary>
        Public Function NOT_IN(ByVal v_sPrjNm As String) As String
            ' Only %1 appears in the template, so the two further MakeMsg arguments are passed as
            ' empty strings.
            Return CMsgMgr.MakeMsg(pGetRes("Not in %1", "%1にない"), v_sPrjNm, "", "")
        End Function

        ''' <summary>
        ''' This uses the same scheme as NOT_IN; for example, the name Motor gives Name differs:
        ''' Motor in English and 名前が違う: Motor in Japanese.
        ''' </summary>
        Public Function NAME_DIFFERS(ByVal v_sNm As String) As String
            Return CMsgMgr.MakeMsg(pGetRes("Name differs: %1", "名前が違う: %1"), v_sNm, "", "")
        End Function

        Public ReadOnly Property KIND_DIFFERS() As String
            Get
                ' KIND_DIFFERS and CODE_DIFFERS take no argument, so they stay plain properties.
                Return pGetRes("Kind differs", "種類が違う")
            End Get
        End Property

        Public ReadOnly Property CODE_DIFFERS() As String
            Get
                Return pGetRes("Code differs", "コードが違う")
            End Get
        End Property

        Public ReadOnly Property OTHER_MDL() As String
            Get
                ' The English text is lower-case so that it reads correctly inside another text,
                ' such as the %1 of NOT_IN.
                Return pGetRes("the other model", "もう一方のモデル")
            End Get
        End Property
#End Region

    End Class
End Namespace
