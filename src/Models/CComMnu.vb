Namespace Models
    ''' <summary>
    ''' レコード用のポップアップメニュー。HasEdit / HasCopyPaste で共通項目(編集、コピー、貼り付け、削除)を
    ''' 追加し、そのクリックは MenuClick、AddMenu で追加した項目のクリックは AddedMenuClick で通知する。
    ''' </summary>
    Public Class CComMnu
        Inherits CMnu

#Region "Declarations"
        ''' <summary>
        ''' Member names become part of the menu keys through pKey, and pRaiseClickEvent parses them
        ''' back, so both sides follow any renaming.
        ''' </summary>
        Public Enum EMenu
            EDIT_RECORD
            COPY
            PASTE
            DEL
        End Enum

        ''' <summary>共通項目のキーの接頭辞(AddMenu のキーと区別する)。</summary>
        Private Const KEY_PREFIX As String = "CComMnu."

        Public Event MenuClick(ByVal v_eMenuKey As EMenu)
        Public Event AddedMenuClick(ByVal v_sMenuKey As String, ByVal v_oTag As Object)

        ''' <summary>
        ''' Track what is currently added so the setters add or remove items only on a real change.
        ''' </summary>
        Private m_bHasEdit As Boolean = False
        Private m_bHasCopyPaste As Boolean = False
#End Region

#Region "Property"
        ''' <summary>
        ''' True にすると「編集」項目を追加する。
        ''' </summary>
        Public Property HasEdit() As Boolean
            Get
                Return m_bHasEdit
            End Get
            Set(ByVal value As Boolean)
                ' Stops a second True from adding a duplicate item and a False from removing an
                ' item that was never added.
                If value = m_bHasEdit Then
                    Return
                End If
                m_bHasEdit = value
                pSetOwnMenu(EMenu.EDIT_RECORD, CComWordRes.Inst.EDIT, value)
            End Set
        End Property

        ''' <summary>
        ''' True にすると「コピー」「貼り付け」「削除」項目を追加する。
        ''' </summary>
        Public Property HasCopyPaste() As Boolean
            Get
                Return m_bHasCopyPaste
            End Get
            Set(ByVal value As Boolean)
                If value = m_bHasCopyPaste Then
                    Return
                End If
                m_bHasCopyPaste = value
                ' Copy, paste and delete are always added or removed together, in this order.
                pSetOwnMenu(EMenu.COPY, CComWordRes.Inst.COPY, value)
                pSetOwnMenu(EMenu.PASTE, CComWordRes.Inst.PASTE, value)
                pSetOwnMenu(EMenu.DEL, CComWordRes.Inst.DELETE, value)
            End Set
        End Property

        ''' <summary>
        ''' 共通項目の有効/無効。
        ''' </summary>
        Public Overloads Property MenuEnable(ByVal v_eMenu As EMenu) As Boolean
            Get
                ' Maps the enum to the prefixed key, so the base class sees the same key that was
                ' used when the item was added.
                Return MyBase.MenuEnable(pKey(v_eMenu))
            End Get
            Set(ByVal value As Boolean)
                MyBase.MenuEnable(pKey(v_eMenu)) = value
            End Set
        End Property
#End Region

#Region "Protected Method"
        Protected Overrides Sub pRaiseClickEvent(ByVal v_sMenuKey As String, ByVal v_oTag As Object)
            ' Example: "CComMnu.PASTE" is stripped to "PASTE" and parsed to EMenu.PASTE; any key
            ' without the prefix came from AddMenu and is passed on with its tag.
            If v_sMenuKey.StartsWith(KEY_PREFIX) Then
                RaiseEvent MenuClick(CType([Enum].Parse(GetType(EMenu), v_sMenuKey.Substring(KEY_PREFIX.Length)), EMenu))
            Else
                RaiseEvent AddedMenuClick(v_sMenuKey, v_oTag)
            End If
        End Sub
#End Region

#Region "Private Method"
        Private Function pKey(ByVal v_eMenu As EMenu) As String
            ' Example: EMenu.DEL gives "CComMnu.DEL".
            Return KEY_PREFIX & v_eMenu.ToString()
        End Function

        Private Sub pSetOwnMenu(ByVal v_eMenu As EMenu, ByVal v_sText As String, ByVal v_bAdd As Boolean)
            If v_bAdd Then
                AddMenu(v_sText, pKey(v_eMenu))
            Else
                ' Removes the item from whichever strip owns it.
                Dim mnuItem As ToolStripMenuItem = pFindItem(pKey(v_eMenu))
                mnuItem.Owner.Items.Remove(mnuItem)
            End If
        End Sub
#End Region

    End Class
End Namespace
