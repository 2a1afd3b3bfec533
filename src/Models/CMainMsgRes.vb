Namespace Models
    ''' <summary>
    ''' メイン画面のメッセージ(英語/日本語)。%1 は CMsgMgr.MakeMsg で置き換える。
    ''' </summary>
    Public Class CMainMsgRes
        Inherits CComResBase

#Region "Resources"
        ''' <summary>
        ''' The properties here are Shared and the class has no Inst, so callers read them from the
        ''' type, e.g. CMainMsgRes.INVALID_EXPORT_FILE, unlike the menu and word classes.
        ''' </summary>
        Public Shared ReadOnly Property INVALID_EXPORT_FILE() As String
            Get
                ' As with every property here, each read calls pGetRes with both texts; nothing is
                ' stored in the class.
                Return pGetRes("The file is not an exported model file.", "エクスポートされたモデルファイルではありません。")
            End Get
        End Property

        Public Shared ReadOnly Property IMPORTING_MODEL() As String
            Get
                ' The text ends in ... in both languages, as do the other texts for work still
                ' under way (LOAD_PRJ, STORE_PRJ, GEN_SRC).
                Return pGetRes("Importing the model...", "モデルをインポートしています...")
            End Get
        End Property

        Public Shared ReadOnly Property RESET_PFIF() As String
            Get
                ' This is a yes/no question in both languages; answering yes means keeping the
                ' current platform interface model.
                Return pGetRes("The imported model has no platform interface model. Keep the current one?", "インポートしたモデルにはプラットフォームI/Fモデルがありません。現在のものを残しますか?")
            End Get
        End Property

        Public Shared ReadOnly Property EXPORT_SUCCESS() As String
            Get
                ' EXPORT_SUCCESS and EXPORT_FAIL form the outcome pair for an export;
                ' IMPORTING_MODEL above is the progress text for the other direction.
                Return pGetRes("The model was exported.", "モデルをエクスポートしました。")
            End Get
        End Property

        Public Shared ReadOnly Property EXPORT_FAIL() As String
            Get
                Return pGetRes("Failed to export the model.", "モデルのエクスポートに失敗しました。")
            End Get
        End Property

        Public Shared ReadOnly Property FAILED_TO_READ_PRJ() As String
            Get
                Return pGetRes("Failed to read the project.", "プロジェクトの読み込みに失敗しました。")
            End Get
        End Property

        Public Shared ReadOnly Property LOAD_PRJ() As String
            Get
                Return pGetRes("Loading the project...", "プロジェクトを読み込んでいます...")
            End Get
        End Property

        Public Shared ReadOnly Property STORE_PRJ() As String
            Get
                Return pGetRes("Saving the project...", "プロジェクトを保存しています...")
            End Get
        End Property

        Public Shared ReadOnly Property MODEL_CHANGED() As String
            Get
                ' This is also a question; answering yes means saving the changes.
                Return pGetRes("The model has been changed. Save the changes?", "モデルが変更されています。保存しますか?")
            End Get
        End Property

        Public Shared ReadOnly Property DIFF_COUNT() As String
            Get
                ' %1 is the count, and the Japanese text puts it before 件. With 3 substituted, the
                ' texts read 3 difference(s) found. and 3 件の差分があります。
                Return pGetRes("%1 difference(s) found.", "%1 件の差分があります。")
            End Get
        End Property

        Public Shared ReadOnly Property NO_DIFF() As String
            Get
                ' It has no %1, so it needs no substitution.
                Return pGetRes("No difference found.", "差分はありません。")
            End Get
        End Property

        Public Shared ReadOnly Property SPECIFY_PRJ_DIR() As String
            Get
                Return pGetRes("Select the project folder.", "プロジェクトフォルダを指定してください。")
            End Get
        End Property

        Public Shared ReadOnly Property OTHER_PRJ_EXISTS() As String
            Get
                ' This is a statement, not a question: it reports the conflict without offering a
                ' choice.
                Return pGetRes("Another project already exists in this folder.", "このフォルダには既に他のプロジェクトがあります。")
            End Get
        End Property

        Public Shared ReadOnly Property GEN_SRC() As String
            Get
                Return pGetRes("Generating source code...", "ソースコードを生成しています...")
            End Get
        End Property

        Public Shared ReadOnly Property GEN_SRC_FAIL() As String
            Get
                Return pGetRes("Failed to generate the source code.", "ソースコードの生成に失敗しました。")
            End Get
        End Property

        Public Shared ReadOnly Property GEN_SRC_SUCCESS() As String
            Get
                Return pGetRes("Source code was generated.", "ソースコードを生成しました。")
            End Get
        End Property

        Public Shared ReadOnly Property BUILD_CMD_FINISHED() As String
            Get
                ' BUILD_CMD_FINISHED and LOAD_CMD_FINISHED only say that a command ended; neither
                ' includes a result or an exit status.
                Return pGetRes("The build command has finished.", "ビルドコマンドが終了しました。")
            End Get
        End Property

        Public Shared ReadOnly Property LOAD_CMD_FINISHED() As String
            Get
                Return pGetRes("The load command has finished.", "ロードコマンドが終了しました。")
            End Get
        End Property

        Public Shared ReadOnly Property PRJ_WIZ_DSCN() As String
            Get
                ' The text asks for two choices at once: the folder and the way the project is
                ' created.
                Return pGetRes("Select the project folder and how to create the project.", "プロジェクトフォルダと作成方法を選択してください。")
            End Get
        End Property

        Public Shared ReadOnly Property PRJ_WIZ_FRAMEWORK_DSCN() As String
            Get
                Return pGetRes("Builds the project on the framework.", "フレームワークを使ってプロジェクトを作成します。")
            End Get
        End Property

        Public Shared ReadOnly Property SPECIFY_PF_MDL_PATH() As String
            Get
                ' The wording is a request, ending in ください on the Japanese side, like
                ' SPECIFY_PRJ_DIR.
                Return pGetRes("Select the platform model file.", "プラットフォームモデルのファイルを指定してください。")
            End Get
        End Property

        Public Shared ReadOnly Property PF_MDL_IMPORTED() As String
            Get
                ' The English text is a short fragment, while the Japanese text is a full
                ' past-tense sentence.
                Return pGetRes("Platform model imported.", "プラットフォームモデルをインポートしました。")
            End Get
        End Property
#End Region

    End Class
End Namespace
