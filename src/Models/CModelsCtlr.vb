Namespace Models
    ''' <summary>
    ''' モデル全体の設定(現在のプロジェクトの言語モード).
    ''' </summary>
    Public Class CModelsCtlr
        ''' <summary>
        ''' This is the one shared instance that Inst returns; the field is not ReadOnly, but
        ''' nothing here reassigns it.
        ''' </summary>
        Private Shared ms_oInst As New CModelsCtlr
        ''' <summary>
        ''' It starts as True; CPrjInfo.CodeGen overwrites it with the project's IsJavaLike before
        ''' generating.
        ''' </summary>
        Private m_bIsJava As Boolean = True

        Public Shared Function Inst() As CModelsCtlr
            Return ms_oInst
        End Function

        ''' <summary>Javaとしてコードを扱う場合True(それ以外はC/C++).</summary>
        Public Property IsJava() As Boolean
            Get
                Return m_bIsJava
            End Get
            Set(ByVal value As Boolean)
                m_bIsJava = value
            End Set
        End Property
    End Class
End Namespace
