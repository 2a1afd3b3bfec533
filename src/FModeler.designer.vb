<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FModeler
    Inherits Models.FBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FModeler))
        Me.tabBase = New System.Windows.Forms.TabControl
        Me.tabBehavior = New System.Windows.Forms.TabPage
        Me.trvBehavior = New Grain.TModelerTreeViewBehavior
        Me.tabWorker = New System.Windows.Forms.TabPage
        Me.trvWorker = New Grain.TModelerTreeViewField
        Me.tabBase.SuspendLayout()
        Me.tabBehavior.SuspendLayout()
        Me.tabWorker.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabBase
        '
        Me.tabBase.Controls.Add(Me.tabBehavior)
        Me.tabBase.Controls.Add(Me.tabWorker)
        Me.tabBase.Location = New System.Drawing.Point(12, 12)
        Me.tabBase.Name = "tabBase"
        Me.tabBase.SelectedIndex = 0
        Me.tabBase.Size = New System.Drawing.Size(280, 459)
        Me.tabBase.TabIndex = 1
        '
        'tabBehavior
        '
        Me.tabBehavior.Controls.Add(Me.trvBehavior)
        Me.tabBehavior.Location = New System.Drawing.Point(4, 22)
        Me.tabBehavior.Name = "tabBehavior"
        Me.tabBehavior.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBehavior.Size = New System.Drawing.Size(272, 433)
        Me.tabBehavior.TabIndex = 0
        Me.tabBehavior.Text = "main"
        Me.tabBehavior.UseVisualStyleBackColor = True
        '
        'trvBehavior
        '
        Me.trvBehavior.DoNestedChk = False
        Me.trvBehavior.Location = New System.Drawing.Point(6, 6)
        Me.trvBehavior.Name = "trvBehavior"
        Me.trvBehavior.Size = New System.Drawing.Size(260, 413)
        Me.trvBehavior.TabIndex = 0
        Me.trvBehavior.TextBackColor = System.Drawing.Color.Transparent
        Me.trvBehavior.Val = ""
        '
        'tabWorker
        '
        Me.tabWorker.Controls.Add(Me.trvWorker)
        Me.tabWorker.Location = New System.Drawing.Point(4, 22)
        Me.tabWorker.Name = "tabWorker"
        Me.tabWorker.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWorker.Size = New System.Drawing.Size(272, 433)
        Me.tabWorker.TabIndex = 1
        Me.tabWorker.Text = "Worker"
        Me.tabWorker.UseVisualStyleBackColor = True
        '
        'trvWorker
        '
        Me.trvWorker.DoNestedChk = False
        Me.trvWorker.Location = New System.Drawing.Point(6, 6)
        Me.trvWorker.Name = "trvWorker"
        Me.trvWorker.Size = New System.Drawing.Size(248, 413)
        Me.trvWorker.TabIndex = 1
        Me.trvWorker.TextBackColor = System.Drawing.Color.Transparent
        Me.trvWorker.Val = ""
        '
        'FMainMdlMgr
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(302, 484)
        Me.Controls.Add(Me.tabBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(310, 34)
        Me.Name = "FMainMdlMgr"
        Me.Text = "Controler"
        Me.tabBase.ResumeLayout(False)
        Me.tabBehavior.ResumeLayout(False)
        Me.tabWorker.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents trvBehavior As TModelerTreeViewBehavior
    Private WithEvents tabBase As System.Windows.Forms.TabControl
    Private WithEvents tabBehavior As System.Windows.Forms.TabPage
    Private WithEvents tabWorker As System.Windows.Forms.TabPage
    Private WithEvents trvWorker As TModelerTreeViewField
End Class
