Namespace Models
    ''' <summary>
    ''' オプション設定ダイアログ.
    ''' </summary>
    Public Class FOption
        Inherits FBaseEdit

        ''' <summary>
        ''' The configuration object is shared with the caller. Settings are written straight into
        ''' it on OK.
        ''' </summary>
        Private m_infConf As CAppConf
        Private chkDispOutFolder As New CheckBox

        Public Sub New(ByVal v_infConf As CAppConf)
            MyBase.New()
            m_infConf = v_infConf
            Me.ClientSize = New Drawing.Size(420, 80)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            chkDispOutFolder.SetBounds(12, 12, 330, 24)
            Me.Controls.Add(chkDispOutFolder)
        End Sub

#Region "protected method form base"
        Protected Overrides Sub pLoadRes()
            MyBase.pLoadRes()
            ' Uses pSetFormTitle, so TitleChanged is raised as well.
            Me.pSetFormTitle(CComWordRes.Inst.OPTION_INFO)
            chkDispOutFolder.Text = CComWordRes.Inst.OPEN_FOLDER
        End Sub

        Protected Overrides Sub pInitForm()
            MyBase.pInitForm()
            ' Runs on every load, so the checkbox always starts from the current configuration
            ' value.
            chkDispOutFolder.Checked = m_infConf.DispOutFolder
        End Sub

        Protected Overrides Function pUpdateOprt(ByVal v_bAsNew As Boolean) As Boolean
            ' The value is copied into the configuration and then persisted with Store. Because
            ' the function answers True, the dialog always closes.
            m_infConf.DispOutFolder = chkDispOutFolder.Checked
            m_infConf.Store()
            Return True
        End Function
#End Region
    End Class
End Namespace
