Namespace Models
    ''' <summary>
    ''' メインメニューの表示文字列(英語/日本語)。
    ''' </summary>
    Public Class CMainMnuRes
        Inherits CComResBase

#Region "Instance"
        ''' <summary>
        ''' Created once, when the class is first used; the class declares no constructor of its
        ''' own, and this is the object Inst hands to every caller.
        ''' </summary>
        Private Shared ReadOnly ms_oInst As New CMainMnuRes

        ''' <summary>共用のインスタンス。</summary>
        Public Shared ReadOnly Property Inst() As CMainMnuRes
            Get
                ' Returns the same object on every call; the text properties below are instance
                ' members, so they are read through it, for example CMainMnuRes.Inst.FILE.
                Return ms_oInst
            End Get
        End Property
#End Region

#Region "Resources"
        ''' <summary>
        ''' Nothing is cached: each read calls pGetRes again with both the English and the Japanese
        ''' text and returns what it gives back, so the text is chosen at the moment of the read.
        ''' </summary>
        Public ReadOnly Property FILE() As String
            Get
                ' The & marks the Windows Forms access key, here F; the Japanese text keeps the
                ' same key by putting it in parentheses, so both languages answer to F.
                Return pGetRes("&File", "ファイル(&F)")
            End Get
        End Property

        Public ReadOnly Property NEW_PROJECT() As String
            Get
                Return pGetRes("&New Project", "新規プロジェクト(&N)")
            End Get
        End Property

        Public ReadOnly Property OPEN_PROJECT() As String
            Get
                Return pGetRes("&Open Project", "プロジェクトを開く(&O)")
            End Get
        End Property

        ''' <summary>
        ''' The shared project texts carry no &amp;, so they have no access key; the same holds for
        ''' every entry here whose Japanese text has no letter in parentheses.
        ''' </summary>
        Public ReadOnly Property SHARED_PRJ() As String
            Get
                Return pGetRes("Shared Project", "共有プロジェクト")
            End Get
        End Property

        Public ReadOnly Property CHG_TO_SHARED_PRJ() As String
            Get
                Return pGetRes("Change to Shared Project", "共有プロジェクトに変更")
            End Get
        End Property

        Public ReadOnly Property CHG_TO_SHARED_PRJ_NEW() As String
            Get
                Return pGetRes("New Shared Project", "新規共有プロジェクト")
            End Get
        End Property

        Public ReadOnly Property CHG_TO_SHARED_PRJ_EXISTING() As String
            Get
                Return pGetRes("Existing Shared Project", "既存の共有プロジェクト")
            End Get
        End Property

        Public ReadOnly Property GET_CUR_PRJ() As String
            Get
                Return pGetRes("Get Current Project", "最新のプロジェクトを取得")
            End Get
        End Property

        Public ReadOnly Property REFLECT_LOCAL_PRJ_CHANGES() As String
            Get
                Return pGetRes("Reflect Local Project Changes", "ローカルの変更を反映")
            End Get
        End Property

        Public ReadOnly Property CANCEL_LOCAL_PRJ_CHANGES() As String
            Get
                Return pGetRes("Cancel Local Project Changes", "ローカルの変更を取り消し")
            End Get
        End Property

        Public ReadOnly Property CLOSE_PROJECT() As String
            Get
                Return pGetRes("&Close Project", "プロジェクトを閉じる(&C)")
            End Get
        End Property

        Public ReadOnly Property SAVE_MODEL() As String
            Get
                ' The property is named SAVE_MODEL, but the visible text is simply Save, with
                ' access key S.
                Return pGetRes("&Save", "保存(&S)")
            End Get
        End Property

        Public ReadOnly Property SAVE_AS() As String
            Get
                ' The & before the second word makes the access key A, and the Japanese text
                ' carries the same (&A).
                Return pGetRes("Save &As", "名前を付けて保存(&A)")
            End Get
        End Property

        Public ReadOnly Property IMPORT_MODEL() As String
            Get
                Return pGetRes("Import Model", "モデルのインポート")
            End Get
        End Property

        Public ReadOnly Property IMP_FOLDER() As String
            Get
                Return pGetRes("From Folder", "フォルダから")
            End Get
        End Property

        Public ReadOnly Property IMP_ONLINE() As String
            Get
                ' Like IMP_FOLDER, this is a short text with no access key; neither of the two
                ' contains a word for import, unlike IMPORT_MODEL.
                Return pGetRes("Online", "オンライン")
            End Get
        End Property

        Public ReadOnly Property PRINT() As String
            Get
                Return pGetRes("&Print", "印刷(&P)")
            End Get
        End Property

        Public ReadOnly Property PRINT_PREVIEW() As String
            Get
                Return pGetRes("Print Preview", "印刷プレビュー")
            End Get
        End Property

        Public ReadOnly Property EXIT_AP() As String
            Get
                ' The & sits before x, so the access key is X rather than E; the Japanese (&X)
                ' matches it.
                Return pGetRes("E&xit", "終了(&X)")
            End Get
        End Property

        Public ReadOnly Property EDIT() As String
            Get
                Return pGetRes("&Edit", "編集(&E)")
            End Get
        End Property

        Public ReadOnly Property SEARCH() As String
            Get
                ' Search and Replace have no access key, unlike the Edit text above them in this
                ' list.
                Return pGetRes("Search", "検索")
            End Get
        End Property

        Public ReadOnly Property REPLACE() As String
            Get
                Return pGetRes("Replace", "置換")
            End Get
        End Property

        Public ReadOnly Property ONE_WORD() As String
            Get
                Return pGetRes("One Word", "単語")
            End Get
        End Property

        Public ReadOnly Property MULTI_WORD() As String
            Get
                Return pGetRes("Multi Word", "複数の単語")
            End Get
        End Property

        Public ReadOnly Property GEN() As String
            Get
                ' The access key is G; the generation texts further down (GEN_SRC_CODE,
                ' GEN_AND_BLD, GEN_BLD_LD, GEN_DOC) carry none.
                Return pGetRes("&Generate", "生成(&G)")
            End Get
        End Property

        Public ReadOnly Property GEN_SRC_CODE() As String
            Get
                Return pGetRes("Generate Source Code", "ソースコード生成")
            End Get
        End Property

        Public ReadOnly Property TOOL() As String
            Get
                Return pGetRes("&Tool", "ツール(&T)")
            End Get
        End Property

        Public ReadOnly Property PRJ_CONF() As String
            Get
                Return pGetRes("Project Configuration", "プロジェクトの設定")
            End Get
        End Property

        Public ReadOnly Property WINDOW() As String
            Get
                Return pGetRes("&Window", "ウィンドウ(&W)")
            End Get
        End Property

        Public ReadOnly Property CASCADE_WINDOW() As String
            Get
                ' The window arrangement texts are worded differently in each language: the
                ' Japanese versions describe the layout (overlapped, one above the other, side by
                ' side) instead of translating the English terms.
                Return pGetRes("Cascade Windows", "重ねて表示")
            End Get
        End Property

        Public ReadOnly Property TILE_HORIZONTAL() As String
            Get
                ' Tile Horizontal maps to 上下 (arranged one above the other), not to side by side;
                ' TILE_VERTICAL below maps to 左右.
                Return pGetRes("Tile Horizontal", "上下に並べて表示")
            End Get
        End Property

        Public ReadOnly Property TILE_VERTICAL() As String
            Get
                Return pGetRes("Tile Vertical", "左右に並べて表示")
            End Get
        End Property

        Public ReadOnly Property CLOSE_ALL() As String
            Get
                Return pGetRes("Close All", "すべて閉じる")
            End Get
        End Property

        Public ReadOnly Property HELP() As String
            Get
                Return pGetRes("&Help", "ヘルプ(&H)")
            End Get
        End Property

        Public ReadOnly Property VER_INFO() As String
            Get
                ' The & falls inside the second word, which gives access key A, and the Japanese
                ' (&A) matches it.
                Return pGetRes("Version Inform&ation", "バージョン情報(&A)")
            End Get
        End Property

        Public ReadOnly Property WEBSITE() As String
            Get
                Return pGetRes("Website", "Webサイト")
            End Get
        End Property

        Public ReadOnly Property HELP_ONLINE() As String
            Get
                Return pGetRes("Online Help", "オンラインヘルプ")
            End Get
        End Property

        Public ReadOnly Property HELP_CHK_NEW() As String
            Get
                ' There is no & and so no access key, as with the other Help entries after
                ' VER_INFO.
                Return pGetRes("Check Latest Version", "最新版の確認")
            End Get
        End Property

        Public ReadOnly Property GEN_AND_BLD() As String
            Get
                Return pGetRes("Generate and Build", "生成してビルド")
            End Get
        End Property

        Public ReadOnly Property GEN_BLD_LD() As String
            Get
                ' The text names three steps in order: generate, then build, then load;
                ' GEN_AND_BLD above stops after the build.
                Return pGetRes("Generate, Build and Load", "生成してビルドしてロード")
            End Get
        End Property

        Public ReadOnly Property GEN_DOC() As String
            Get
                Return pGetRes("Generate Document", "ドキュメント生成")
            End Get
        End Property
#End Region

    End Class
End Namespace
