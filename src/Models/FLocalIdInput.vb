Namespace Models
    ''' <summary>
    ''' 共有プロジェクトのローカル編集者 ID を入力させる
    ''' </summary>
    Public Class FLocalIdInput
        Inherits FBaseEdit

        Private m_txtId As TComTxtSngl
        ''' <summary>
        ''' Starts True. Only the OK path sets it to False, so closing with Cancel, Escape or the
        ''' close box leaves it True.
        ''' </summary>
        Private m_bCanceled As Boolean = True

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(330, 70)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = CMainWordRes.Inst.LOCAL_ID

            Dim lblId As New Label
            lblId.Text = CMainWordRes.Inst.LOCAL_EDITOR_ID
            lblId.Location = New System.Drawing.Point(8, 10)
            lblId.Size = New System.Drawing.Size(250, 18)
            m_txtId = New TComTxtSngl
            m_txtId.Location = New System.Drawing.Point(8, 30)
            m_txtId.Size = New System.Drawing.Size(250, 20)
            Me.Controls.Add(lblId)
            Me.Controls.Add(m_txtId)
            ' Docked right, so FBaseEdit's OnLoad leaves it in place. In the 330 px wide form it
            ' takes the right 62 px beside the 250 px text box at x 8.
            bpnlOkCn.Dock = DockStyle.Right
        End Sub

        ''' <summary>OK で閉じなかったら True</summary>
        Public Function Canceled() As Boolean
            ' Callers should check this before trusting LocalId.
            Return m_bCanceled
        End Function

        Public ReadOnly Property LocalId() As String
            Get
                ' Reads the text box directly, so a value is returned after the dialog closes
                ' whatever the outcome.
                Return m_txtId.Text
            End Get
        End Property

        Protected Overrides Function pUpdateOprt(ByVal v_bAsNew As Boolean) As Boolean
            ' No check is made on the ID, so an empty ID is accepted. Returning True lets the
            ' dialog close with OK.
            m_bCanceled = False
            Return True
        End Function
    End Class
End Namespace
