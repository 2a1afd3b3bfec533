Namespace Models
    ''' <summary>
    ''' 外部アドレス。いずれも仮のアドレス(example.com)で、製品の実際のアドレスではない。
    ''' </summary>
    Public Class CMainFileRes
        Inherits CComResBase

#Region "Instance"
        ''' <summary>
        ''' Single shared instance, as in CComWordRes.
        ''' </summary>
        Private Shared ReadOnly ms_oInst As New CMainFileRes

        ''' <summary>共用のインスタンス。</summary>
        Public Shared ReadOnly Property Inst() As CMainFileRes
            Get
                Return ms_oInst
            End Get
        End Property
#End Region

#Region "Resources"
        ''' <summary>
        ''' Both language arguments are equal, so the address does not change with AppLang even
        ''' though it goes through pGetRes.
        ''' </summary>
        Public ReadOnly Property URL_BE_DL() As String
            Get
                Return pGetRes("https://example.com/grain/download", "https://example.com/grain/download")
            End Get
        End Property

        ''' <summary>
        ''' Opened by CMainCtrl.ViewWebsite, and URL_HELP by CMainCtrl.ViewHelp, both through
        ''' CCommon.OpenDoc.
        ''' </summary>
        Public ReadOnly Property URL_WEBSITE() As String
            Get
                Return pGetRes("https://example.com/grain/", "https://example.com/grain/")
            End Get
        End Property

        Public ReadOnly Property URL_HELP() As String
            Get
                Return pGetRes("https://example.com/grain/help", "https://example.com/grain/help")
            End Get
        End Property
#End Region

    End Class
End Namespace
