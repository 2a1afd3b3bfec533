Namespace Models
    ''' <summary>
    ''' 表示文字列クラスの基底。CMainCtrl.AppLang に応じて英語か日本語の文字列を返す。
    ''' </summary>
    Public Class CComResBase

        ''' <summary>
        ''' 表示言語。JP / EN は JPN / ENG の別名。
        ''' </summary>
        Public Enum ELang
            JPN
            ENG
            JP = JPN
            EN = ENG
        End Enum

        ''' <summary>
        ''' 現在の表示言語の文字列。
        ''' </summary>
        Protected Shared Function pGetRes(ByVal v_sEng As String, ByVal v_sJpn As String) As String
            If CMainCtrl.AppLang = ELang.JPN Then
                Return v_sJpn
            End If
            Return v_sEng
        End Function

    End Class
End Namespace
