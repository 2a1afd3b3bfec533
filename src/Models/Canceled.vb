Namespace Models
    ''' <summary>
    ''' ラベル編集の結果(ModText)と、編集を取り消す指示(Canceld)をイベントハンドラに渡す
    ''' </summary>
    Public Class Canceled
        Private m_sModText As String
        ''' <summary>
        ''' Starts False, so a handler that never sets Canceld lets the edit stand.
        ''' </summary>
        Private m_bCanceld As Boolean = False

        ''' <summary>
        ''' The text is fixed when the object is built. ModText has no setter, so a handler can
        ''' cancel the edit but cannot change the text through this object.
        ''' </summary>
        Public Sub New(ByVal v_sModText As String)
            m_sModText = v_sModText
        End Sub

        ''' <summary>編集後のテキスト(変更がないときは元のテキスト)</summary>
        Public ReadOnly Property ModText() As String
            Get
                Return m_sModText
            End Get
        End Property

        ''' <summary>True にすると編集を取り消す</summary>
        Public Property Canceld() As Boolean
            Get
                Return m_bCanceld
            End Get
            Set(ByVal value As Boolean)
                m_bCanceld = value
            End Set
        End Property
    End Class
End Namespace
