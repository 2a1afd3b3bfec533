Namespace AP.Wiz
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FNewPrj
    Inherits Grain.Models.FBaseEdit

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FNewPrj))
        Me.grpPrjSelect = New Grain.Models.TComGrpDef(Me.components)
        Me.grpFeature = New Grain.Models.TComGrpDef(Me.components)
        Me.pnlCustom = New Grain.AP.Wiz.TNewPrjCustom()
        Me.grpFrPrjPath = New Grain.Models.TComGrpDef(Me.components)
        Me.txtFrPrjPath = New Grain.Models.TComTxtSngl()
        Me.lblFrPrjPath = New Grain.Models.TComLblDef()
        Me.btnFrPrjPath = New Grain.Models.TComBtnS()
        Me.rdoPrjCustom = New Grain.Models.TComRdoDef()
        Me.rdoPrjFrom = New Grain.Models.TComRdoDef()
        Me.rdoPrjVoid = New Grain.Models.TComRdoDef()
        Me.txtPrjPath = New Grain.Models.TComTxtSngl()
        Me.btnPrjPath = New Grain.Models.TComBtnS()
        Me.grpPrjPath = New Grain.Models.TComGrpDef(Me.components)
        Me.lblDescription = New Grain.Models.TComLblDef()
        Me.grpPrjSelect.SuspendLayout
        Me.grpFeature.SuspendLayout
        Me.grpFrPrjPath.SuspendLayout
        Me.grpPrjPath.SuspendLayout
        Me.SuspendLayout
        '
        'bpnlOkCn
        '
        Me.bpnlOkCn.Location = New System.Drawing.Point(454, 0)
        '
        'grpPrjSelect
        '
        Me.grpPrjSelect.Controls.Add(Me.grpFeature)
        Me.grpPrjSelect.Controls.Add(Me.grpFrPrjPath)
        Me.grpPrjSelect.Controls.Add(Me.rdoPrjCustom)
        Me.grpPrjSelect.Controls.Add(Me.rdoPrjFrom)
        Me.grpPrjSelect.Controls.Add(Me.rdoPrjVoid)
        Me.grpPrjSelect.Location = New System.Drawing.Point(6, 76)
        Me.grpPrjSelect.Name = "grpPrjSelect"
        Me.grpPrjSelect.Size = New System.Drawing.Size(500, 104)
        Me.grpPrjSelect.TabIndex = 5
        Me.grpPrjSelect.TabStop = false
        Me.grpPrjSelect.Text = "Project"
        '
        'grpFeature
        '
        Me.grpFeature.Controls.Add(Me.pnlCustom)
        Me.grpFeature.Location = New System.Drawing.Point(16, 122)
        Me.grpFeature.Name = "grpFeature"
        Me.grpFeature.Size = New System.Drawing.Size(470, 208)
        Me.grpFeature.TabIndex = 13
        Me.grpFeature.TabStop = false
        Me.grpFeature.Visible = false
        '
        'pnlCustom
        '
        Me.pnlCustom.Location = New System.Drawing.Point(4, 10)
        Me.pnlCustom.Name = "pnlCustom"
        Me.pnlCustom.Size = New System.Drawing.Size(462, 194)
        Me.pnlCustom.TabIndex = 14
        Me.pnlCustom.TextBackColor = System.Drawing.SystemColors.Control
        Me.pnlCustom.Val = ""
        '
        'grpFrPrjPath
        '
        Me.grpFrPrjPath.Controls.Add(Me.txtFrPrjPath)
        Me.grpFrPrjPath.Controls.Add(Me.lblFrPrjPath)
        Me.grpFrPrjPath.Controls.Add(Me.btnFrPrjPath)
        Me.grpFrPrjPath.Location = New System.Drawing.Point(20, 62)
        Me.grpFrPrjPath.Name = "grpFrPrjPath"
        Me.grpFrPrjPath.Size = New System.Drawing.Size(464, 36)
        Me.grpFrPrjPath.TabIndex = 9
        Me.grpFrPrjPath.TabStop = false
        '
        'txtFrPrjPath
        '
        Me.txtFrPrjPath.BackColor = System.Drawing.Color.Transparent
        Me.txtFrPrjPath.Location = New System.Drawing.Point(128, 11)
        Me.txtFrPrjPath.Name = "txtFrPrjPath"
        Me.txtFrPrjPath.Size = New System.Drawing.Size(275, 20)
        Me.txtFrPrjPath.TabIndex = 11
        Me.txtFrPrjPath.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtFrPrjPath.TextKind = Grain.Models.TComTxtSngl.ETextKind.FILE_PATH
        Me.txtFrPrjPath.Val = ""
        '
        'lblFrPrjPath
        '
        Me.lblFrPrjPath.FontBold = false
        Me.lblFrPrjPath.Location = New System.Drawing.Point(10, 12)
        Me.lblFrPrjPath.Name = "lblFrPrjPath"
        Me.lblFrPrjPath.Size = New System.Drawing.Size(113, 18)
        Me.lblFrPrjPath.TabIndex = 10
        Me.lblFrPrjPath.TabStop = false
        Me.lblFrPrjPath.Text = "Source Project Path"
        Me.lblFrPrjPath.TextAlign = Grain.Models.TComLblDef.ETextAlign.Left
        Me.lblFrPrjPath.TextAlignV = Grain.Models.TComLblDef.ETextAlignV.Top
        Me.lblFrPrjPath.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblFrPrjPath.Val = "Source Project Path"
        '
        'btnFrPrjPath
        '
        Me.btnFrPrjPath.BtnKind = Grain.Models.TComBtnS.EBtnKind.BrowseFolder
        Me.btnFrPrjPath.BtnSize = Grain.Models.TComBtnDef.EBtnSize.Small
        Me.btnFrPrjPath.Location = New System.Drawing.Point(404, 10)
        Me.btnFrPrjPath.Name = "btnFrPrjPath"
        Me.btnFrPrjPath.Size = New System.Drawing.Size(41, 22)
        Me.btnFrPrjPath.TabIndex = 12
        Me.btnFrPrjPath.Text = "..."
        Me.btnFrPrjPath.TextBackColor = System.Drawing.SystemColors.Control
        Me.btnFrPrjPath.Val = "..."
        '
        'rdoPrjCustom
        '
        Me.rdoPrjCustom.AutoSize = true
        Me.rdoPrjCustom.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.rdoPrjCustom.Location = New System.Drawing.Point(12, 106)
        Me.rdoPrjCustom.Margin = New System.Windows.Forms.Padding(4)
        Me.rdoPrjCustom.Name = "rdoPrjCustom"
        Me.rdoPrjCustom.Size = New System.Drawing.Size(62, 16)
        Me.rdoPrjCustom.TabIndex = 8
        Me.rdoPrjCustom.TabStop = true
        Me.rdoPrjCustom.Text = "Custom"
        Me.rdoPrjCustom.UseVisualStyleBackColor = true
        Me.rdoPrjCustom.Visible = false
        '
        'rdoPrjFrom
        '
        Me.rdoPrjFrom.AutoSize = true
        Me.rdoPrjFrom.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.rdoPrjFrom.Location = New System.Drawing.Point(12, 45)
        Me.rdoPrjFrom.Margin = New System.Windows.Forms.Padding(4)
        Me.rdoPrjFrom.Name = "rdoPrjFrom"
        Me.rdoPrjFrom.Size = New System.Drawing.Size(118, 16)
        Me.rdoPrjFrom.TabIndex = 7
        Me.rdoPrjFrom.TabStop = true
        Me.rdoPrjFrom.Text = "From other project"
        Me.rdoPrjFrom.UseVisualStyleBackColor = true
        '
        'rdoPrjVoid
        '
        Me.rdoPrjVoid.AutoSize = true
        Me.rdoPrjVoid.Checked = true
        Me.rdoPrjVoid.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.rdoPrjVoid.Location = New System.Drawing.Point(12, 19)
        Me.rdoPrjVoid.Margin = New System.Windows.Forms.Padding(4)
        Me.rdoPrjVoid.Name = "rdoPrjVoid"
        Me.rdoPrjVoid.Size = New System.Drawing.Size(85, 16)
        Me.rdoPrjVoid.TabIndex = 6
        Me.rdoPrjVoid.TabStop = true
        Me.rdoPrjVoid.Text = "Void project"
        Me.rdoPrjVoid.UseVisualStyleBackColor = true
        '
        'txtPrjPath
        '
        Me.txtPrjPath.BackColor = System.Drawing.Color.Transparent
        Me.txtPrjPath.Location = New System.Drawing.Point(8, 18)
        Me.txtPrjPath.Name = "txtPrjPath"
        Me.txtPrjPath.Size = New System.Drawing.Size(328, 20)
        Me.txtPrjPath.TabIndex = 3
        Me.txtPrjPath.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtPrjPath.TextKind = Grain.Models.TComTxtSngl.ETextKind.PRJ_PATH
        Me.txtPrjPath.Val = ""
        '
        'btnPrjPath
        '
        Me.btnPrjPath.BtnKind = Grain.Models.TComBtnS.EBtnKind.BrowseFolder
        Me.btnPrjPath.BtnSize = Grain.Models.TComBtnDef.EBtnSize.Small
        Me.btnPrjPath.Location = New System.Drawing.Point(344, 18)
        Me.btnPrjPath.Name = "btnPrjPath"
        Me.btnPrjPath.Size = New System.Drawing.Size(41, 22)
        Me.btnPrjPath.TabIndex = 4
        Me.btnPrjPath.Text = "..."
        Me.btnPrjPath.TextBackColor = System.Drawing.SystemColors.Control
        Me.btnPrjPath.Val = "..."
        '
        'grpPrjPath
        '
        Me.grpPrjPath.Controls.Add(Me.txtPrjPath)
        Me.grpPrjPath.Controls.Add(Me.btnPrjPath)
        Me.grpPrjPath.Location = New System.Drawing.Point(6, 26)
        Me.grpPrjPath.Name = "grpPrjPath"
        Me.grpPrjPath.Size = New System.Drawing.Size(392, 44)
        Me.grpPrjPath.TabIndex = 2
        Me.grpPrjPath.TabStop = false
        Me.grpPrjPath.Text = "Project Folder"
        '
        'lblDescription
        '
        Me.lblDescription.FontBold = false
        Me.lblDescription.Location = New System.Drawing.Point(8, 6)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(436, 16)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.TabStop = false
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = Grain.Models.TComLblDef.ETextAlign.Left
        Me.lblDescription.TextAlignV = Grain.Models.TComLblDef.ETextAlignV.Top
        Me.lblDescription.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Val = "Description"
        '
        'FNewPrj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BtnMode = Grain.Models.FBaseEdit.EBtnMode.OkCn
        Me.ClientSize = New System.Drawing.Size(516, 187)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.grpPrjPath)
        Me.Controls.Add(Me.grpPrjSelect)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "FNewPrj"
        Me.Text = "NewPrj Wizard"
        Me.Controls.SetChildIndex(Me.grpPrjSelect, 0)
        Me.Controls.SetChildIndex(Me.bpnlOkCn, 0)
        Me.Controls.SetChildIndex(Me.grpPrjPath, 0)
        Me.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.grpPrjSelect.ResumeLayout(false)
        Me.grpPrjSelect.PerformLayout
        Me.grpFeature.ResumeLayout(false)
        Me.grpFrPrjPath.ResumeLayout(false)
        Me.grpPrjPath.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Private WithEvents grpPrjSelect As Models.TComGrpDef
    Private WithEvents rdoPrjCustom As Models.TComRdoDef
    Private WithEvents rdoPrjFrom As Models.TComRdoDef
    Private WithEvents rdoPrjVoid As Models.TComRdoDef
    Private WithEvents txtPrjPath As Models.TComTxtSngl
    Private WithEvents btnPrjPath As Models.TComBtnS
    Private WithEvents grpFeature As Models.TComGrpDef
    Private WithEvents pnlCustom As TNewPrjCustom
    Private WithEvents grpFrPrjPath As Models.TComGrpDef
    Private WithEvents txtFrPrjPath As Models.TComTxtSngl
    Private WithEvents lblFrPrjPath As Models.TComLblDef
    Private WithEvents btnFrPrjPath As Models.TComBtnS
    Private WithEvents grpPrjPath As Models.TComGrpDef
    Private WithEvents lblDescription As Models.TComLblDef
End Class
End Namespace
