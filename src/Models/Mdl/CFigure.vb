Namespace Models.Mdl.Pos
    ''' <summary>
    ''' レコードを配置する図形(このプログラムでは生成されない).
    ''' </summary>
    Public Class CFigure
        ''' <summary>
        ''' Typed as Object, so callers cast it to CNode themselves. Nothing in this class checks
        ''' what is stored.
        ''' </summary>
        Private m_oLinkData As Object

        ''' <summary>配置しているレコード(CNode).</summary>
        Public Property LinkData() As Object
            Get
                Return m_oLinkData
            End Get
            Set(ByVal value As Object)
                m_oLinkData = value
            End Set
        End Property
    End Class
End Namespace
