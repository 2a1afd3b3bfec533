Namespace Models
    ''' <summary>
    ''' TComTreeView で使うノード(リンク先のオブジェクトを持つ)
    ''' </summary>
    Public Class CTreeViewNode
        Inherits TreeNode

        ''' <summary>
        ''' Holds the object this node stands for. It starts as Nothing, so a node made by the
        ''' parameterless constructor links to nothing until LinkObj is set.
        ''' </summary>
        Private m_oLinkObj As Object = Nothing
        ''' <summary>
        ''' Starts False. Only the IsRoot setter changes it, and the value is stored exactly as
        ''' given.
        ''' </summary>
        Private m_bIsRoot As Boolean = False

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>ノードが表すオブジェクト</summary>
        Public Property LinkObj() As Object
            Get
                Return m_oLinkObj
            End Get
            Set(ByVal value As Object)
                m_oLinkObj = value
            End Set
        End Property

        Public Property IsRoot() As Boolean
            Get
                Return m_bIsRoot
            End Get
            Set(ByVal value As Boolean)
                m_bIsRoot = value
            End Set
        End Property
    End Class
End Namespace
