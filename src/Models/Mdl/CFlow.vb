Namespace Models.Mdl
    ''' <summary>
    ''' データフロー要素(このプログラムでは生成されない).
    ''' </summary>
    Public Class CFlow
        ''' <summary>
        ''' Held as Object and returned exactly as stored, with no cast or check, so readers must
        ''' test its type before using it as a CNode.
        ''' </summary>
        Private m_oDtEntity As Object

        ''' <summary>フローが運ぶデータ(CNode).</summary>
        Public Property DtEntity() As Object
            Get
                Return m_oDtEntity
            End Get
            Set(ByVal value As Object)
                m_oDtEntity = value
            End Set
        End Property
    End Class
End Namespace
