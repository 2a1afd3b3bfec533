Namespace Models.Mdl
    ''' <summary>
    ''' モデル要素の基底(名称をもつ).
    ''' </summary>
    Public Class CBaseElm
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so Nm reads as empty until it is set.
        ''' </summary>
        Private m_sNm As String = ""

        ''' <summary>名称.</summary>
        Public Overridable Property Nm() As String
            Get
                Return m_sNm
            End Get
            Set(ByVal value As String)
                ' Stored as given; CCtlr builds directory and .xml file names directly from this
                ' value.
                m_sNm = value
            End Set
        End Property
    End Class
End Namespace
