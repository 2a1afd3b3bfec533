Namespace Models
    ''' <summary>
    ''' メイン画面のタスクバーに置く子ウィンドウのボタン
    ''' </summary>
    Public Class TMainWinBtn
        Inherits ToolStripButton

        ''' <summary>
        ''' Set by Init; until then it is Nothing, so TargetForm returns Nothing for a button that
        ''' has not been set up.
        ''' </summary>
        Private m_frmTarget As Form = Nothing

        ''' <summary>クリックされた</summary>
        Public Event BtnSelected(ByVal v_oWinBtn As TMainWinBtn)

        ''' <summary>
        ''' Links the form and the icon and switches the button to show both image and text; Title
        ''' sets the text separately.
        ''' </summary>
        Public Sub Init(ByVal v_frmForm As Form, ByVal v_imgIcon As System.Drawing.Image)
            m_frmTarget = v_frmForm
            Me.Image = v_imgIcon
            Me.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End Sub

        ''' <summary>ボタンの表示名</summary>
        Public Property Title() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                ' The tooltip is always kept equal to the title.
                Me.Text = value
                Me.ToolTipText = value
            End Set
        End Property

        ''' <summary>ボタンが表すフォーム</summary>
        Public ReadOnly Property TargetForm() As FBase
            Get
                ' TryCast returns Nothing when the stored form is not an FBase.
                Return TryCast(m_frmTarget, FBase)
            End Get
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            ' The base click handling runs first, so ordinary Click subscribers are notified
            ' before BtnSelected.
            MyBase.OnClick(e)
            RaiseEvent BtnSelected(Me)
        End Sub
    End Class
End Namespace
