Namespace Models
    ''' <summary>
    ''' バージョン情報を表示する
    ''' </summary>
    Public Class FMainVerInfo
        Inherits FBase

        ''' <summary>
        ''' This form has its own button because it derives from FBase, not FBaseEdit, and so has no
        ''' OK/Cancel panel.
        ''' </summary>
        Private m_btnOk As Button

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(280, 100)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            ' The title bar and the centered label both show the full application title.
            Me.Text = MainDef.AP_FULL_TITLE

            Dim lblTitle As New Label
            lblTitle.Text = MainDef.AP_FULL_TITLE
            lblTitle.Location = New System.Drawing.Point(12, 20)
            lblTitle.Size = New System.Drawing.Size(256, 20)
            lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            m_btnOk = New Button
            ' Placed at x 100 with a width of 80, the button is centered in the 280 px client
            ' width.
            m_btnOk.Location = New System.Drawing.Point(100, 60)
            m_btnOk.Size = New System.Drawing.Size(80, 23)
            ' Because the button has a DialogResult, clicking it closes the modal dialog without a
            ' click handler.
            m_btnOk.DialogResult = DialogResult.OK
            Me.Controls.Add(lblTitle)
            Me.Controls.Add(m_btnOk)
            Me.AcceptButton = m_btnOk
            ' The same button serves as accept and cancel, so both Enter and Escape close the
            ' dialog.
            Me.CancelButton = m_btnOk
        End Sub

        Protected Overrides Sub pLoadRes()
            MyBase.pLoadRes()
            ' The button caption is set at load time from the shared word resource.
            m_btnOk.Text = CComWordRes.Inst.OK
        End Sub
    End Class
End Namespace
