Option Explicit On 
Option Strict On

Imports Models
Imports Models.Mdl
Imports Models.Mdl.Pos


''' <summary>
''' Builds no nodes; only the root from Init is shown.
''' </summary>
Friend Class TModelerTreeViewTiming
    Inherits TModelerTreeView

#Region "Tree Operation"

    '
    ' method to initialize the tree
    '
    Protected Overrides Sub pInitTree(ByVal v_oMdlCtrl As CCtlr)

    End Sub

    '
    ' method to create a node
    '
    Protected Overrides Function pMakeDtTree(ByVal v_recData As CNode, _
                                            ByVal v_oParentNode As CModelerTreeNode) As CModelerTreeNode
        ' Callers get Nothing here and no node is added.
        Return Nothing
    End Function

    '
    ' method to create a node from a position
    '
    Protected Overrides Function pMakeDtTreeForPos(ByVal v_recPos As CFigure, _
                                                ByVal v_oParentNode As CModelerTreeNode) As CModelerTreeNode
        ' Same for positions: no node is created.
        Return Nothing
    End Function

#End Region

End Class
