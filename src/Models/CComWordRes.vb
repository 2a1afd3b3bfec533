Namespace Models
    ''' <summary>
    ''' 共通の語句(英語/日本語)。ADD_SOME は %1 を含む書式。
    ''' </summary>
    Public Class CComWordRes
        Inherits CComResBase

#Region "Instance"
        ''' <summary>
        ''' Created once, on first use of the class; each property calls pGetRes on every read, so a
        ''' later AppLang change shows without a new instance.
        ''' </summary>
        Private Shared ReadOnly ms_oInst As New CComWordRes

        ''' <summary>共用のインスタンス。</summary>
        Public Shared ReadOnly Property Inst() As CComWordRes
            Get
                Return ms_oInst
            End Get
        End Property
#End Region

#Region "Resources"
        ''' <summary>
        ''' Returns the raw pattern for the caller to fill; the Japanese text puts %1 first, so a
        ''' pattern handles word order where joining strings would not.
        ''' </summary>
        Public ReadOnly Property ADD_SOME() As String
            Get
                Return pGetRes("Add %1", "%1の追加")
            End Get
        End Property

        ''' <summary>
        ''' Each property below is evaluated at read time, so a caller that stores the result keeps
        ''' the language that was current then.
        ''' </summary>
        Public ReadOnly Property BEHAVIOR() As String
            Get
                Return pGetRes("Behavior", "ふるまい")
            End Get
        End Property

        Public ReadOnly Property CODE_VIEW() As String
            Get
                Return pGetRes("Code View", "コードビュー")
            End Get
        End Property

        Public ReadOnly Property EFFECTOR() As String
            Get
                Return pGetRes("Effector", "エフェクター")
            End Get
        End Property

        Public ReadOnly Property NODE() As String
            Get
                Return pGetRes("Node", "ノード")
            End Get
        End Property

        Public ReadOnly Property COMPONENT() As String
            Get
                Return pGetRes("Component", "コンポーネント")
            End Get
        End Property

        ''' <summary>
        ''' Text of CComMnu's EDIT_RECORD item; COPY, PASTE and DELETE below label its other three
        ''' shared items.
        ''' </summary>
        Public ReadOnly Property EDIT() As String
            Get
                Return pGetRes("Edit", "編集")
            End Get
        End Property

        Public ReadOnly Property COPY() As String
            Get
                Return pGetRes("Copy", "コピー")
            End Get
        End Property

        Public ReadOnly Property PASTE() As String
            Get
                Return pGetRes("Paste", "貼り付け")
            End Get
        End Property

        Public ReadOnly Property DELETE() As String
            Get
                Return pGetRes("Delete", "削除")
            End Get
        End Property

        Public ReadOnly Property LIST() As String
            Get
                Return pGetRes("List", "一覧")
            End Get
        End Property

        Public ReadOnly Property SEARCH() As String
            Get
                Return pGetRes("Search", "検索")
            End Get
        End Property

        ''' <summary>
        ''' Fills %1 with v_sWhat through CMsgMgr.MakeMsg and leaves the other two arguments empty;
        ''' unlike ADD_SOME, the caller gets finished text.
        ''' </summary>
        Public Function IMPORT_ANY(ByVal v_sWhat As String) As String
            Return CMsgMgr.MakeMsg(pGetRes("Import %1", "%1のインポート"), v_sWhat, "", "")
        End Function

        Public ReadOnly Property SRC_CODE() As String
            Get
                Return pGetRes("Source Code", "ソースコード")
            End Get
        End Property

        Public ReadOnly Property FOLDER() As String
            Get
                Return pGetRes("Folder", "フォルダ")
            End Get
        End Property

        Public ReadOnly Property EXPORT() As String
            Get
                Return pGetRes("Export", "エクスポート")
            End Get
        End Property

        Public ReadOnly Property OPTION_INFO() As String
            Get
                Return pGetRes("Options", "オプション")
            End Get
        End Property

        Public ReadOnly Property OK() As String
            Get
                ' Same text in both languages, but still routed through pGetRes like every other
                ' entry.
                Return pGetRes("OK", "OK")
            End Get
        End Property

        Public ReadOnly Property CANCEL() As String
            Get
                Return pGetRes("Cancel", "キャンセル")
            End Get
        End Property

        ''' <summary>
        ''' Label of the check box built in CMainCtrl.ViewMsg.
        ''' </summary>
        Public ReadOnly Property OPEN_FOLDER() As String
            Get
                Return pGetRes("Open the output folder", "出力フォルダを開く")
            End Get
        End Property

        ''' <summary>
        ''' Also used as the note on search and replace hits when the match is in the record name;
        ''' CODE below marks a match in behavior code.
        ''' </summary>
        Public ReadOnly Property NAME() As String
            Get
                Return pGetRes("Name", "名前")
            End Get
        End Property

        Public ReadOnly Property CODE() As String
            Get
                Return pGetRes("Code", "コード")
            End Get
        End Property

        Public ReadOnly Property DSCN() As String
            Get
                Return pGetRes("Description", "説明")
            End Get
        End Property

        Public ReadOnly Property CLASS_KIND() As String
            Get
                Return pGetRes("Class", "クラス")
            End Get
        End Property

        Public ReadOnly Property INCLUDE() As String
            Get
                Return pGetRes("Include", "インクルード")
            End Get
        End Property

        Public ReadOnly Property PATH() As String
            Get
                Return pGetRes("Path", "パス")
            End Get
        End Property

        Public ReadOnly Property NOTE() As String
            Get
                Return pGetRes("Note", "備考")
            End Get
        End Property
#End Region

    End Class
End Namespace
