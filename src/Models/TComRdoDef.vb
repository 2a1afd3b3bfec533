Namespace Models
    ''' <summary>
    ''' 共通ラジオボタン
    ''' </summary>
    Public Class TComRdoDef
        Inherits RadioButton
    End Class
End Namespace
