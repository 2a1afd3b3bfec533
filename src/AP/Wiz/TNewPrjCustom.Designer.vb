Namespace AP.Wiz
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TNewPrjCustom
    Inherits Models.TComCtrlDef

    'Control は、Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkFeature = New Models.TComChkDef
        Me.chkPf = New Models.TComChkDef
        Me.chkFramework = New Models.TComChkDef
        Me.pnlFeature = New TNewPrjCustomFeature
        Me.chkPfImport = New Models.TComChkDef
        Me.btnPfImport = New Models.TComBtnS
        Me.txtPfImport = New Models.TComTxtSngl
        Me.lblFrameworkDscn = New Models.TComLblDef
        Me.SuspendLayout()
        '
        'chkFeature
        '
        Me.chkFeature.Checked = False
        Me.chkFeature.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkFeature.Location = New System.Drawing.Point(0, 0)
        Me.chkFeature.Name = "chkFeature"
        Me.chkFeature.Size = New System.Drawing.Size(306, 18)
        Me.chkFeature.TabIndex = 1
        Me.chkFeature.Text = "Feature"
        Me.chkFeature.TextBackColor = System.Drawing.SystemColors.Control
        Me.chkFeature.Val = "0"
        '
        'chkPf
        '
        Me.chkPf.Checked = False
        Me.chkPf.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkPf.Location = New System.Drawing.Point(0, 98)
        Me.chkPf.Name = "chkPf"
        Me.chkPf.Size = New System.Drawing.Size(306, 18)
        Me.chkPf.TabIndex = 3
        Me.chkPf.Text = "Platform Model"
        Me.chkPf.TextBackColor = System.Drawing.SystemColors.Control
        Me.chkPf.Val = "0"
        '
        'chkFramework
        '
        Me.chkFramework.Checked = False
        Me.chkFramework.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkFramework.Location = New System.Drawing.Point(0, 146)
        Me.chkFramework.Name = "chkFramework"
        Me.chkFramework.Size = New System.Drawing.Size(306, 18)
        Me.chkFramework.TabIndex = 7
        Me.chkFramework.Text = "Framework"
        Me.chkFramework.TextBackColor = System.Drawing.SystemColors.Control
        Me.chkFramework.Val = "0"
        '
        'pnlFeature
        '
        Me.pnlFeature.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlFeature.Location = New System.Drawing.Point(16, 22)
        Me.pnlFeature.Name = "pnlFeature"
        Me.pnlFeature.Size = New System.Drawing.Size(418, 72)
        Me.pnlFeature.TabIndex = 2
        Me.pnlFeature.TextBackColor = System.Drawing.SystemColors.Control
        Me.pnlFeature.Val = ""
        '
        'chkPfImport
        '
        Me.chkPfImport.Checked = False
        Me.chkPfImport.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkPfImport.Location = New System.Drawing.Point(16, 120)
        Me.chkPfImport.Name = "chkPfImport"
        Me.chkPfImport.Size = New System.Drawing.Size(104, 18)
        Me.chkPfImport.TabIndex = 4
        Me.chkPfImport.Text = "Import Model"
        Me.chkPfImport.TextBackColor = System.Drawing.SystemColors.Control
        Me.chkPfImport.Val = "0"
        '
        'btnPfImport
        '
        Me.btnPfImport.BtnKind = Models.TComBtnS.EBtnKind.Dlg
        Me.btnPfImport.BtnSize = Models.TComBtnDef.EBtnSize.Small
        Me.btnPfImport.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPfImport.Location = New System.Drawing.Point(354, 120)
        Me.btnPfImport.Name = "btnPfImport"
        Me.btnPfImport.Size = New System.Drawing.Size(41, 19)
        Me.btnPfImport.TabIndex = 6
        Me.btnPfImport.Text = "..."
        Me.btnPfImport.TextBackColor = System.Drawing.SystemColors.Control
        Me.btnPfImport.Val = "..."
        '
        'txtPfImport
        '
        Me.txtPfImport.BackColor = System.Drawing.Color.Transparent
        Me.txtPfImport.Location = New System.Drawing.Point(128, 120)
        Me.txtPfImport.Name = "txtPfImport"
        Me.txtPfImport.Size = New System.Drawing.Size(222, 20)
        Me.txtPfImport.TabIndex = 5
        Me.txtPfImport.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtPfImport.TextKind = Models.TComTxtSngl.ETextKind.PrjPfMdl
        Me.txtPfImport.Val = ""
        '
        'lblFrameworkDscn
        '
        Me.lblFrameworkDscn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFrameworkDscn.Location = New System.Drawing.Point(14, 170)
        Me.lblFrameworkDscn.Name = "lblFrameworkDscn"
        Me.lblFrameworkDscn.Size = New System.Drawing.Size(422, 18)
        Me.lblFrameworkDscn.TabIndex = 8
        Me.lblFrameworkDscn.TabStop = False
        Me.lblFrameworkDscn.Text = "Name"
        Me.lblFrameworkDscn.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblFrameworkDscn.Val = "Name"
        '
        'TNewPrjCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblFrameworkDscn)
        Me.Controls.Add(Me.btnPfImport)
        Me.Controls.Add(Me.txtPfImport)
        Me.Controls.Add(Me.chkPfImport)
        Me.Controls.Add(Me.pnlFeature)
        Me.Controls.Add(Me.chkFramework)
        Me.Controls.Add(Me.chkPf)
        Me.Controls.Add(Me.chkFeature)
        Me.Name = "TNewPrjCustom"
        Me.Size = New System.Drawing.Size(442, 193)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents chkFeature As Models.TComChkDef
    Private WithEvents chkPf As Models.TComChkDef
    Private WithEvents chkFramework As Models.TComChkDef
    Private WithEvents pnlFeature As TNewPrjCustomFeature
    Private WithEvents chkPfImport As Models.TComChkDef
    Private WithEvents btnPfImport As Models.TComBtnS
    Private WithEvents txtPfImport As Models.TComTxtSngl
    Private WithEvents lblFrameworkDscn As Models.TComLblDef
End Class
End Namespace
