' Fills the tree with the field model. Fields are added under a root that cannot be edited or
' create new nodes, in name order, and the whole tree is expanded.
Option Explicit On 
Option Strict On

Imports Models
Imports Models.Mdl


Friend Class TModelerTreeViewField
    Inherits TModelerTreeView

#Region "Tree Operation"

    Protected Overrides Sub pInitTree(ByVal v_oMdlCtrl As CCtlr)

        With m_tndRootNode
            .SetTreeView(Me)

            ' Not editable
            .IsEditable = False

            ' No new elements
            .CanCreateNew = False
        End With
        pMakeDtAcsTree(v_oMdlCtrl.FieldRoot.ChildNodes, m_tndRootNode)

        ' 大本表示
        trvTreeView.ExpandAll()

    End Sub
#End Region

End Class
