Imports System.Drawing

Namespace Util
    ''' <summary>
    ''' 共通の小さな処理(日時、フォント、文書を開く、待つ)。
    ''' </summary>
    Public Class CCommon

        ''' <summary>
        ''' 現在日時("yyyy/MM/dd HH:mm:ss")。
        ''' </summary>
        Public Shared Function GetDateTime() As String
            ' InvariantCulture keeps '/' and ':' literal; under the current culture, a culture
            ' whose date separator is '.' would print dots instead.
            Return DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' インストールされているフォントファミリ。
        ''' </summary>
        Public Shared Function GetFontFamilies() As FontFamily()
            Return FontFamily.Families
        End Function

        Public Shared Function GetFont(ByVal v_sNm As String, ByVal v_iSize As Integer) As Font
            ' The size is in points, the default unit of this Font constructor.
            Return New Font(v_sNm, v_iSize)
        End Function

        ''' <summary>
        ''' アドレスまたはファイルを既定のアプリケーションで開く。
        ''' </summary>
        Public Shared Sub OpenDoc(ByVal v_sUrlOrPath As String)
            Dim psi As Diagnostics.ProcessStartInfo
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Monoのシェル起動はアドレスやフォルダをデスクトップのオープナーに渡さない
                psi = New Diagnostics.ProcessStartInfo("xdg-open", """" & v_sUrlOrPath & """")
                ' The path or address is wrapped in double quotes so that a value containing
                ' spaces reaches xdg-open as one argument. xdg-open is then started directly as a
                ' program.
                psi.UseShellExecute = False
            Else
                ' On other platforms the shell passes the file, folder or address to its default
                ' application.
                psi = New Diagnostics.ProcessStartInfo(v_sUrlOrPath)
                psi.UseShellExecute = True
            End If
            Diagnostics.Process.Start(psi)
        End Sub

        ''' <summary>
        ''' 指定ミリ秒待つ(その間も画面の処理を続ける)。
        ''' </summary>
        Public Shared Sub Wait(ByVal v_iMsec As Integer)
            ' Waits until the end time, handling pending window messages about every 10 ms; e.g.
            ' Wait(500) runs about 50 rounds. Zero or a negative value returns at once. Events
            ' handled inside DoEvents can call back into the caller while it waits.
            Dim dtEnd As DateTime = DateTime.Now.AddMilliseconds(v_iMsec)
            Do While DateTime.Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub

    End Class
End Namespace
