Namespace Models.Mdl
    ''' <summary>
    ''' レコードの生成メモ(自由記述テキスト). レコードのXMLに保存される.
    ''' </summary>
    Public Class CEffector
        ''' <summary>
        ''' Starts empty, so a new record, or one loaded without an Effector element, reads back as
        ''' "" rather than Nothing.
        ''' </summary>
        Private m_sText As String = ""
        Private m_recOwner As CNode

        ''' <summary>
        ''' The owner is fixed at construction. CNode.InitOprt replaces a record's effector with a
        ''' new one rather than rebinding this one.
        ''' </summary>
        Public Sub New(ByVal v_recOwner As CNode)
            m_recOwner = v_recOwner
        End Sub

        ''' <summary>テキスト.</summary>
        Public Property Text() As String
            Get
                Return m_sText
            End Get
            Set(ByVal value As String)
                m_sText = value
            End Set
        End Property

        ''' <summary>持ち主のレコード.</summary>
        Public ReadOnly Property Rec() As CNode
            Get
                Return m_recOwner
            End Get
        End Property
    End Class
End Namespace
