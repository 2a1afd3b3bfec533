Imports System.Drawing

Namespace Models
    ''' <summary>
    ''' 共通ツリービュー。内部の TreeView のイベントを、ノード(CTreeViewNode)を渡すイベントに変換する。
    ''' F2 で選択ノードのラベル編集を始める。
    ''' </summary>
    Public Class TComTreeView
        Inherits UserControl

#Region "Declarations"
        ''' <summary>内部のツリービュー(派生クラスとそのデザイナが設定する)</summary>
        Protected Friend WithEvents trvTreeView As TreeView

        ''' <summary>
        ''' No method in this class reads these three values; they are only stored and returned by
        ''' their properties.
        ''' </summary>
        Private m_bDoNestedChk As Boolean = False
        Private m_colTextBack As Color = Color.Transparent
        Private m_sVal As String = ""

        ''' <summary>
        ''' The node is Nothing when nothing is selected or when the selected node is not a
        ''' CTreeViewNode, and the event is still raised. The same holds for KeyCtrlC and KeyCtrlV.
        ''' </summary>
        Public Event EnterClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode)
        ''' <summary>
        ''' The Canceled object is built from the node's text, and the edit is refused if its
        ''' Canceld is True after the handlers run. NodeEditAft works the same way for the finished
        ''' label.
        ''' </summary>
        Public Event NodeEditBef(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_oCanceled As Canceled)
        Public Event NodeEditAft(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_oCanceled As Canceled)
        ''' <summary>右クリック(座標はこのコントロール上の座標)</summary>
        Public Event NodeRightClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_iX As Integer, ByVal v_iY As Integer)
        Public Event NodeDoubleClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_iX As Integer, ByVal v_iY As Integer)
        Public Event KeyCtrlC(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode)
        Public Event KeyCtrlV(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode)
#End Region

        Public Sub New()
            MyBase.New()
            ' Dock Fill makes the inner tree cover the whole user control.
            trvTreeView = New TreeView
            With trvTreeView
                .Dock = DockStyle.Fill
                ' With HideSelection off, the selected node stays highlighted after focus leaves
                ' the tree, e.g. while a menu opened from NodeRightClick is showing.
                .HideSelection = False
            End With
            Me.Controls.Add(trvTreeView)
        End Sub

#Region "Property"
        ''' <summary>先頭のトップレベルノード</summary>
        Public ReadOnly Property RootNode() As CTreeViewNode
            Get
                ' An empty tree returns Nothing instead of failing on Nodes(0); a first node that
                ' is not a CTreeViewNode also gives Nothing through TryCast.
                If trvTreeView.Nodes.Count = 0 Then
                    Return Nothing
                End If
                Return TryCast(trvTreeView.Nodes(0), CTreeViewNode)
            End Get
        End Property

        ''' <summary>デザイナ設定値</summary>
        Public Property DoNestedChk() As Boolean
            Get
                Return m_bDoNestedChk
            End Get
            Set(ByVal value As Boolean)
                m_bDoNestedChk = value
            End Set
        End Property

        ''' <summary>デザイナ設定値(ツリーは透明色を持てないので保持のみ)</summary>
        Public Property TextBackColor() As Color
            Get
                Return m_colTextBack
            End Get
            Set(ByVal value As Color)
                m_colTextBack = value
            End Set
        End Property

        Public Property Val() As String
            Get
                Return m_sVal
            End Get
            Set(ByVal value As String)
                m_sVal = value
            End Set
        End Property
#End Region

#Region "Public method"
        ''' <summary>ノードをすべて削除する</summary>
        Public Overridable Sub Term()
            ' Only the nodes are removed; the inner TreeView and its event handlers stay in place,
            ' so the tree can be filled again.
            trvTreeView.Nodes.Clear()
        End Sub
#End Region

#Region "Event handle"
        Private Sub trvTreeView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles trvTreeView.KeyDown
            ' The selected node is read once for every key, before the key is tested.
            Dim oNode As CTreeViewNode = TryCast(trvTreeView.SelectedNode, CTreeViewNode)
            ' The keys are tested in order, so Enter and F2 are handled before any Ctrl
            ' combination. Ctrl+C and Ctrl+V only check that Control is held, so Shift or Alt may
            ' also be down.
            If e.KeyCode = Keys.Enter Then
                ' Marks Enter as handled so the tree view does not process it further.
                e.Handled = True
                RaiseEvent EnterClick(Me, oNode)
            ElseIf e.KeyCode = Keys.F2 Then
                ' Editing starts only when a CTreeViewNode is selected and label editing is turned
                ' on for the tree.
                If oNode IsNot Nothing AndAlso trvTreeView.LabelEdit Then
                    oNode.BeginEdit()
                End If
            ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
                RaiseEvent KeyCtrlC(Me, oNode)
            ElseIf e.Control AndAlso e.KeyCode = Keys.V Then
                RaiseEvent KeyCtrlV(Me, oNode)
            End If
        End Sub

        Private Sub trvTreeView_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles trvTreeView.BeforeLabelEdit
            ' Handlers receive the node through TryCast, so a node that is not a CTreeViewNode
            ' arrives as Nothing.
            Dim oCanceled As New Canceled(e.Node.Text)
            RaiseEvent NodeEditBef(Me, TryCast(e.Node, CTreeViewNode), oCanceled)
            If oCanceled.Canceld Then
                e.CancelEdit = True
            End If
        End Sub

        Private Sub trvTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles trvTreeView.AfterLabelEdit
            ' 変更がないとき(Label が Nothing)は元のテキスト
            Dim sText As String = e.Label
            If sText Is Nothing Then
                sText = e.Node.Text
            End If
            ' Handlers always see the text the node would end up with; e.g. when the user leaves
            ' the label unchanged, they see the old text.
            Dim oCanceled As New Canceled(sText)
            RaiseEvent NodeEditAft(Me, TryCast(e.Node, CTreeViewNode), oCanceled)
            If oCanceled.Canceld Then
                ' 取り消したときは同じノードのラベル編集を続ける
                e.CancelEdit = True
                ' Because CancelEdit keeps the node's previous text, editing restarts from the old
                ' label, not from the rejected one.
                e.Node.BeginEdit()
            End If
        End Sub

        Private Sub trvTreeView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles trvTreeView.MouseUp
            ' Only the release of the right button is handled.
            If e.Button <> MouseButtons.Right Then
                Return
            End If
            Dim oNode As CTreeViewNode = TryCast(trvTreeView.GetNodeAt(e.X, e.Y), CTreeViewNode)
            ' A right-click on empty space, or on a node that is not a CTreeViewNode, raises
            ' nothing and leaves the selection unchanged.
            If oNode Is Nothing Then
                Return
            End If
            ' 先に選択してからメニューを出させる
            trvTreeView.SelectedNode = oNode
            ' The point goes from tree coordinates to screen coordinates and then to this
            ' control's client coordinates, so handlers can pass it straight to a menu shown with
            ' this control as its owner.
            Dim ptPos As Point = Me.PointToClient(trvTreeView.PointToScreen(e.Location))
            RaiseEvent NodeRightClick(Me, oNode, ptPos.X, ptPos.Y)
        End Sub

        Private Sub trvTreeView_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles trvTreeView.NodeMouseDoubleClick
            Dim oNode As CTreeViewNode = TryCast(e.Node, CTreeViewNode)
            ' Double-clicks with any other button are ignored.
            If oNode Is Nothing OrElse e.Button <> MouseButtons.Left Then
                Return
            End If
            ' Converted the same way as for a right-click, so both events report positions in this
            ' control's coordinates.
            Dim ptPos As Point = Me.PointToClient(trvTreeView.PointToScreen(e.Location))
            RaiseEvent NodeDoubleClick(Me, oNode, ptPos.X, ptPos.Y)
        End Sub
#End Region
    End Class
End Namespace
