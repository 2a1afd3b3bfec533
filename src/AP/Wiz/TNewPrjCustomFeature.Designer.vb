Namespace AP.Wiz
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TNewPrjCustomFeature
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
        Me.txtSysNm = New Models.TComTxtSngl
        Me.lblSysNm = New Models.TComLblDef
        Me.lblInDtCnt = New Models.TComLblDef
        Me.txtInDtCnt = New Models.TComTxtNum
        Me.txtOutDtCnt = New Models.TComTxtNum
        Me.lblOutDtCnt = New Models.TComLblDef
        Me.SuspendLayout()
        '
        'txtSysNm
        '
        Me.txtSysNm.BackColor = System.Drawing.Color.Transparent
        Me.txtSysNm.Location = New System.Drawing.Point(98, 0)
        Me.txtSysNm.Name = "txtSysNm"
        Me.txtSysNm.Size = New System.Drawing.Size(254, 20)
        Me.txtSysNm.TabIndex = 5
        Me.txtSysNm.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtSysNm.TextKind = Models.TComTxtSngl.ETextKind.SysNm
        Me.txtSysNm.Val = ""
        '
        'lblSysNm
        '
        Me.lblSysNm.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSysNm.Location = New System.Drawing.Point(0, 0)
        Me.lblSysNm.Name = "lblSysNm"
        Me.lblSysNm.Size = New System.Drawing.Size(102, 18)
        Me.lblSysNm.TabIndex = 4
        Me.lblSysNm.TabStop = False
        Me.lblSysNm.Text = "System Name"
        Me.lblSysNm.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblSysNm.Val = "System Name"
        '
        'lblInDtCnt
        '
        Me.lblInDtCnt.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInDtCnt.Location = New System.Drawing.Point(16, 25)
        Me.lblInDtCnt.Name = "lblInDtCnt"
        Me.lblInDtCnt.Size = New System.Drawing.Size(146, 18)
        Me.lblInDtCnt.TabIndex = 6
        Me.lblInDtCnt.TabStop = False
        Me.lblInDtCnt.Text = "External Input Data Count"
        Me.lblInDtCnt.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblInDtCnt.Val = "External Input Data Count"
        '
        'txtInDtCnt
        '
        Me.txtInDtCnt.Location = New System.Drawing.Point(170, 24)
        Me.txtInDtCnt.Name = "txtInDtCnt"
        Me.txtInDtCnt.NumKind = Models.TComTxtNum.ENumKind.ModulNo
        Me.txtInDtCnt.Size = New System.Drawing.Size(73, 20)
        Me.txtInDtCnt.TabIndex = 7
        Me.txtInDtCnt.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtInDtCnt.Val = ""
        '
        'txtOutDtCnt
        '
        Me.txtOutDtCnt.Location = New System.Drawing.Point(170, 48)
        Me.txtOutDtCnt.Name = "txtOutDtCnt"
        Me.txtOutDtCnt.NumKind = Models.TComTxtNum.ENumKind.ModulNo
        Me.txtOutDtCnt.Size = New System.Drawing.Size(73, 20)
        Me.txtOutDtCnt.TabIndex = 9
        Me.txtOutDtCnt.TextBackColor = System.Drawing.SystemColors.Window
        Me.txtOutDtCnt.Val = ""
        '
        'lblOutDtCnt
        '
        Me.lblOutDtCnt.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOutDtCnt.Location = New System.Drawing.Point(16, 48)
        Me.lblOutDtCnt.Name = "lblOutDtCnt"
        Me.lblOutDtCnt.Size = New System.Drawing.Size(158, 18)
        Me.lblOutDtCnt.TabIndex = 8
        Me.lblOutDtCnt.TabStop = False
        Me.lblOutDtCnt.Text = "External Output Data Count"
        Me.lblOutDtCnt.TextBackColor = System.Drawing.SystemColors.Control
        Me.lblOutDtCnt.Val = "External Output Data Count"
        '
        'TNewPrjCustomFeature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtOutDtCnt)
        Me.Controls.Add(Me.lblOutDtCnt)
        Me.Controls.Add(Me.txtInDtCnt)
        Me.Controls.Add(Me.lblInDtCnt)
        Me.Controls.Add(Me.txtSysNm)
        Me.Controls.Add(Me.lblSysNm)
        Me.Name = "TNewPrjCustomFeature"
        Me.Size = New System.Drawing.Size(357, 71)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents txtSysNm As Models.TComTxtSngl
    Private WithEvents lblSysNm As Models.TComLblDef
    Private WithEvents lblInDtCnt As Models.TComLblDef
    Private WithEvents txtInDtCnt As Models.TComTxtNum
    Private WithEvents txtOutDtCnt As Models.TComTxtNum
    Private WithEvents lblOutDtCnt As Models.TComLblDef
End Class
End Namespace
