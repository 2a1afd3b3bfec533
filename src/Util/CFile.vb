Namespace Util
    ''' <summary>
    ''' FMain の Imports Util.CFile を解決するためだけの型。機能は持たない。
    ''' </summary>
    Public Class CFile
        ''' <summary>パスの区切り文字。</summary>
        Public Shared ReadOnly SEP As String = System.IO.Path.DirectorySeparatorChar.ToString()
    End Class
End Namespace
