Imports System.Drawing

Namespace Util
    ''' <summary>
    ''' ポップアップメニュー(ContextMenuStrip)。項目はキー(文字列)で扱う。
    ''' クリックされた項目は pRaiseClickEvent(キー, タグ) に渡される。
    ''' </summary>
    Public Class CMnu

#Region "Declarations"
        ''' <summary>
        ''' Each key is stored in the item's Name; lookups return the first match in depth-first
        ''' order, so with duplicate keys the later items cannot be reached by key.
        ''' </summary>
        Private m_cmsMenu As New ContextMenuStrip
#End Region

#Region "Property"
        ''' <summary>
        ''' 最上位の項目数。
        ''' </summary>
        Public ReadOnly Property MenuCnt() As Integer
            Get
                Return m_cmsMenu.Items.Count
            End Get
        End Property

        ''' <summary>
        ''' キーの項目の有効/無効。
        ''' </summary>
        Public Property MenuEnable(ByVal v_sKey As String) As Boolean
            Get
                ' pFindItem returns Nothing for an unknown key, and then this getter, like the
                ' setter, throws NullReferenceException.
                Return pFindItem(v_sKey).Enabled
            End Get
            Set(ByVal value As Boolean)
                pFindItem(v_sKey).Enabled = value
            End Set
        End Property
#End Region

#Region "Public Method"
        ''' <summary>
        ''' 最上位にクリックできる項目を追加する。
        ''' </summary>
        Public Sub AddMenu(ByVal v_sText As String, ByVal v_sKey As String)
            ' Adds the item at the top level with no tag.
            AddMenu("", v_sText, v_sKey, Nothing)
        End Sub

        ''' <summary>
        ''' キー v_sParentKey の項目の下(""なら最上位)にクリックできる項目を追加する。
        ''' </summary>
        Public Sub AddMenu(ByVal v_sParentKey As String, ByVal v_sText As String, ByVal v_sKey As String, ByVal v_oTag As Object)
            ' The tag stays on the item and is handed back together with the key when the item is
            ' clicked.
            Dim mnuItem As ToolStripMenuItem = pAddItem(v_sParentKey, v_sText, v_sKey)
            mnuItem.Tag = v_oTag
            ' Only items added through this method get the click handler; items from
            ' AddNoEventMenu never reach pRaiseClickEvent.
            AddHandler mnuItem.Click, AddressOf pMenuItem_Click
        End Sub

        ''' <summary>
        ''' クリックしても何も起こさない項目(サブメニューの親など)を追加する。
        ''' </summary>
        Public Sub AddNoEventMenu(ByVal v_sParentKey As String, ByVal v_sText As String, ByVal v_sKey As String)
            pAddItem(v_sParentKey, v_sText, v_sKey)
        End Sub

        Public Sub ClearMenu()
            m_cmsMenu.Items.Clear()
        End Sub

        ''' <summary>
        ''' v_oOwner のクライアント座標 (x, y) にメニューを表示する。
        ''' </summary>
        Public Sub ShowMenu(ByVal v_oOwner As Control, ByVal v_iX As Integer, ByVal v_iY As Integer)
            ' The point is relative to v_oOwner, e.g. the x and y from TComTreeView.NodeRightClick
            ' with that control as the owner.
            m_cmsMenu.Show(v_oOwner, New Point(v_iX, v_iY))
        End Sub
#End Region

#Region "Protected Method"
        ''' <summary>
        ''' 項目のクリックを通知する。派生クラスがイベントに変える。
        ''' </summary>
        Protected Overridable Sub pRaiseClickEvent(ByVal v_sMenuKey As String, ByVal v_oTag As Object)
        End Sub

        ''' <summary>
        ''' キーの項目(全階層から探す、無ければ Nothing)。
        ''' </summary>
        Protected Function pFindItem(ByVal v_sKey As String) As ToolStripMenuItem
            ' Searches every level, starting from the top-level items.
            Return pFindItemIn(m_cmsMenu.Items, v_sKey)
        End Function
#End Region

#Region "Private Method"
        Private Function pAddItem(ByVal v_sParentKey As String, ByVal v_sText As String, ByVal v_sKey As String) As ToolStripMenuItem
            Dim mnuItem As New ToolStripMenuItem(v_sText)
            mnuItem.Name = v_sKey
            ' An empty parent key means the top level. A parent key that is not found makes
            ' pFindItem return Nothing and the Add throws, so a parent must be added before its
            ' children.
            If v_sParentKey = "" Then
                m_cmsMenu.Items.Add(mnuItem)
            Else
                pFindItem(v_sParentKey).DropDownItems.Add(mnuItem)
            End If
            Return mnuItem
        End Function

        Private Function pFindItemIn(ByVal v_oItems As ToolStripItemCollection, ByVal v_sKey As String) As ToolStripMenuItem
            ' Depth-first search: each item is checked, then its submenu, before the next sibling;
            ' e.g. with File containing Open, followed by Edit, the key 'Open' is found inside
            ' File before Edit is visited.
            For Each oItem As ToolStripItem In v_oItems
                Dim mnuItem As ToolStripMenuItem = TryCast(oItem, ToolStripMenuItem)
                ' Separators and other items that are not menu items are skipped.
                If mnuItem Is Nothing Then
                    Continue For
                End If
                If mnuItem.Name = v_sKey Then
                    Return mnuItem
                End If
                Dim mnuSub As ToolStripMenuItem = pFindItemIn(mnuItem.DropDownItems, v_sKey)
                If mnuSub IsNot Nothing Then
                    Return mnuSub
                End If
            Next
            Return Nothing
        End Function

        Private Sub pMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' DirectCast holds because AddMenu attaches this handler only to ToolStripMenuItem
            ' objects.
            Dim mnuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            ' The key comes from Name, set in pAddItem. The base pRaiseClickEvent is empty, so a
            ' click has an effect only when a derived class overrides it.
            pRaiseClickEvent(mnuItem.Name, mnuItem.Tag)
        End Sub
#End Region

    End Class
End Namespace
