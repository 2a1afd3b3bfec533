Namespace Models.SimMdl
    ''' <summary>
    ''' シミュレーションモデル用の名前空間の置き場所(このプログラムでは使われない).
    ''' </summary>
    Public Class CSimMdl
    End Class
End Namespace
