' Fills the tree with the behaviour model. The root node is bound to the controller's behaviour
' root, that root's children are added below it, and the root and its first-level nodes are
' expanded.
Option Explicit On 
Option Strict On

#Region "Imports"
Imports Models
Imports Models.Mdl
Imports Models.Mdl.Behavior
Imports Util

#End Region

Friend Class TModelerTreeViewBehavior
    Inherits TModelerTreeView

#Region "Declarations"
    Private m_ndDfdRoot As CTreeViewNode
#End Region

#Region "Tree Operation"

    ''' <summary>
    ''' The base method runs first, so the project is set on the root before the behaviour nodes are
    ''' added.
    ''' </summary>
    Protected Overrides Sub pInitTree(ByVal v_oMdlCtrl As CCtlr)
        MyBase.pInitTree(v_oMdlCtrl)

        ' 動作ノード生成
        pMakeBehaviorNode(Me.m_tndRootNode, v_oMdlCtrl)

        ' 大本表示
        m_tndRootNode.Expand()
        With m_tndRootNode.Nodes
            Dim iCnt As Integer
            For iCnt = 0 To .Count - 1
                .Item(iCnt).Expand()
            Next
        End With
    End Sub


    Private Sub pMakeBehaviorNode(ByVal v_oRootTree As CModelerTreeNode, ByVal v_oMdlCtrl As CCtlr)
        ' The root can create children and export, and its children can be deleted, but the root
        ' itself cannot be deleted or renamed.
        With v_oRootTree
            .CanCreateNew = True
            .IsDeletable = False
            .IsEditable = False
            .CanExport = True
            .ChildrenDeletable = True

            .MdlInfo = v_oMdlCtrl.BehaviorRoot
            .NodeKind = CModelerTreeNode.ENodeKind.MDL_DATA

            .AddNodes(v_oMdlCtrl.BehaviorRoot.ChildNodes)
        End With

    End Sub
#End Region

End Class
