Namespace Models
    ''' <summary>
    ''' 共通のメッセージ(英語/日本語)。%1 は CMsgMgr.MakeMsg で置き換える。
    ''' </summary>
    Public Class CComMsgRes
        Inherits CComResBase

#Region "Resources"
        Public Shared ReadOnly Property NOT_INPUT() As String
            Get
                ' Shared, so it is read without an instance; the language is chosen again at each
                ' read.
                Return pGetRes("[%1] is not entered.", "[%1]が入力されていません。")
            End Get
        End Property
#End Region

    End Class
End Namespace
