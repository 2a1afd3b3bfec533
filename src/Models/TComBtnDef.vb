Namespace Models
    ''' <summary>
    ''' 共通ボタン(クリックで BtnClick を発生する)
    ''' </summary>
    Public Class TComBtnDef
        Inherits TComCtrlDef

        Public Enum EBtnSize
            Normal
            Small
        End Enum

        ''' <summary>
        ''' Created in the constructor and registered as the only inner control, so Text, font and
        ''' text back colour go to this button.
        ''' </summary>
        Private m_btnBtn As Button
        ''' <summary>
        ''' Defaults to Normal until the designer or code sets another size.
        ''' </summary>
        Private m_eBtnSize As EBtnSize = EBtnSize.Normal

        Public Event BtnClick(ByVal sender As Object)

        Public Sub New()
            MyBase.New()
            m_btnBtn = New Button
            pSetInnerCtrl(m_btnBtn, False)
            ' Click is forwarded as BtnClick with this control as the sender, not the inner
            ' Button.
            AddHandler m_btnBtn.Click, AddressOf pBtn_Click
        End Sub

        ''' <summary>ボタンの大きさの種類(デザイナ設定値)</summary>
        Public Property BtnSize() As EBtnSize
            Get
                Return m_eBtnSize
            End Get
            Set(ByVal value As EBtnSize)
                m_eBtnSize = value
            End Set
        End Property

        Private Sub pBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent BtnClick(Me)
        End Sub
    End Class
End Namespace
