Namespace Models
    ''' <summary>
    ''' 共通チェックボックス
    ''' </summary>
    Public Class TComChkDef
        Inherits TComCtrlDef

        Private m_chkCheck As CheckBox

        ''' <summary>チェック状態が変わった</summary>
        Public Event CheckedChanged(ByVal v_oChkDef As TComChkDef, ByVal e As EventArgs)

        Public Sub New()
            MyBase.New()
            m_chkCheck = New CheckBox
            ' Registered without focus reporting, so focusing the check box does not make it the
            ' main window's current text control.
            pSetInnerCtrl(m_chkCheck, False)
            AddHandler m_chkCheck.CheckedChanged, AddressOf pCheck_CheckedChanged
        End Sub

        Public Property Checked() As Boolean
            Get
                ' The state lives only in the inner CheckBox. Setting a new value fires that box's
                ' CheckedChanged, and so this control's event as well.
                Return m_chkCheck.Checked
            End Get
            Set(ByVal value As Boolean)
                m_chkCheck.Checked = value
            End Set
        End Property

        Private Sub pCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Forwards with this control as the first argument, so handlers get the wrapper rather
            ' than the inner CheckBox.
            RaiseEvent CheckedChanged(Me, e)
        End Sub
    End Class
End Namespace
