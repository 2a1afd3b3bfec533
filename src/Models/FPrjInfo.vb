Namespace Models
    ''' <summary>
    ''' プロジェクト構成ダイアログ. OKで設定をプロジェクトファイルに書く.
    ''' </summary>
    Public Class FPrjInfo
        Inherits FBaseEdit

        ''' <summary>
        ''' The values match the order in which tab pages are added (INF = 0, MDL_DIR = 1), because
        ''' the constructor uses the value directly as SelectedIndex.
        ''' </summary>
        Public Enum EViewTab
            INF
            MDL_DIR
        End Enum

        ''' <summary>
        ''' The project information is edited in place. Only pUpdateOprt writes to it.
        ''' </summary>
        Private m_infPrj As CPrjInfo
        Private tabBase As New TabControl
        Private txtPrjNm As New TextBox
        Private txtPrjFile As New TextBox
        Private chkJavaLike As New CheckBox
        Private numEncodingId As New NumericUpDown
        Private txtMdlDir As New TextBox
        Private txtGenDir As New TextBox
        Private txtBuildCmd As New TextBox
        Private txtLoadCmd As New TextBox
        Private numBuildDely As New NumericUpDown

        Public Sub New(ByVal v_infPrj As CPrjInfo, ByVal v_eTab As EViewTab)
            MyBase.New()
            m_infPrj = v_infPrj
            Me.ClientSize = New Drawing.Size(520, 200)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            ' The tab control is 440 px wide. That leaves room on the right for the OK/Cancel
            ' panel, which FBaseEdit places at x 458 (520 − 62).
            tabBase.SetBounds(6, 6, 440, 188)
            tabBase.TabPages.Add(CMainWordRes.Inst.PRJ_INF)
            tabBase.TabPages.Add(CMainWordRes.Inst.MDL_DIRS)
            ' A NumericUpDown defaults to the range 0–100. These maxima widen it to 0–65535 for
            ' the encoding ID and 0–600000 for the build delay.
            numEncodingId.Maximum = 65535
            numBuildDely.Maximum = 600000
            ' Name and file path are shown only. pUpdateOprt never writes them back.
            txtPrjNm.ReadOnly = True
            txtPrjFile.ReadOnly = True
            pAddRow(0, 0, CMainWordRes.Inst.PRJ_NM, txtPrjNm)
            pAddRow(0, 1, CMainWordRes.Inst.PRJ_FILE, txtPrjFile)
            pAddRow(0, 2, CMainWordRes.Inst.JAVA_LIKE, chkJavaLike)
            pAddRow(0, 3, CMainWordRes.Inst.ENCODING_ID, numEncodingId)
            pAddRow(1, 0, CMainWordRes.Inst.MDL_DIR, txtMdlDir)
            pAddRow(1, 1, CMainWordRes.Inst.GEN_DIR, txtGenDir)
            pAddRow(1, 2, CMainWordRes.Inst.BUILD_CMD, txtBuildCmd)
            pAddRow(1, 3, CMainWordRes.Inst.LOAD_CMD, txtLoadCmd)
            pAddRow(1, 4, CMainWordRes.Inst.BUILD_DELY, numBuildDely)
            Me.Controls.Add(tabBase)
            tabBase.SelectedIndex = v_eTab
        End Sub

        Private Sub pAddRow(ByVal v_iTab As Integer, ByVal v_iRow As Integer, ByVal v_sLbl As String, ByVal v_ctrl As Control)
            Dim lbl As New Label
            ' Rows are 28 px apart. For example, row 4 puts its label at y 124 and its control at
            ' y 122, x 180.
            lbl.SetBounds(8, 12 + v_iRow * 28, 170, 20)
            lbl.Text = v_sLbl
            v_ctrl.SetBounds(180, 10 + v_iRow * 28, 240, 22)
            tabBase.TabPages(v_iTab).Controls.AddRange(New Control() {lbl, v_ctrl})
        End Sub

#Region "protected method form base"
        Protected Overrides Sub pLoadRes()
            MyBase.pLoadRes()
            Me.pSetFormTitle(CMainMnuRes.Inst.PRJ_CONF)
        End Sub

        Protected Overrides Sub pInitForm()
            MyBase.pInitForm()
            With m_infPrj
                txtPrjNm.Text = .PrjNm
                txtPrjFile.Text = .PrjFilePath
                chkJavaLike.Checked = .IsJavaLike
                ' Setting Value outside Minimum..Maximum throws ArgumentOutOfRangeException.
                ' EncodingId must therefore be within 0–65535 and BuildDely within 0–600000 when
                ' the form loads.
                numEncodingId.Value = .EncodingId
                txtMdlDir.Text = .MdlDir
                txtGenDir.Text = .GenDir
                txtBuildCmd.Text = .BuildCmdLine
                txtLoadCmd.Text = .LoadCmdLine
                numBuildDely.Value = .BuildDely
            End With
        End Sub

        Protected Overrides Function pUpdateOprt(ByVal v_bAsNew As Boolean) As Boolean
            With m_infPrj
                .IsJavaLike = chkJavaLike.Checked
                ' The controller's Java flag is updated together with the project's setting.
                CModelsCtlr.Inst.IsJava = .IsJavaLike
                .EncodingId = CInt(numEncodingId.Value)
                ' The path change and the model-changed mark happen only when the model folder
                ' text actually differs.
                If .MdlDir <> txtMdlDir.Text Then
                    ' モデルは次の保存で新しいモデルフォルダに書かれる
                    .MdlDir = txtMdlDir.Text
                    .ChangePath(.PrjDirPath)
                    .MdlCtrl.SetMdlChanged()
                End If
                .GenDir = txtGenDir.Text
                .BuildCmdLine = txtBuildCmd.Text
                .LoadCmdLine = txtLoadCmd.Text
                .BuildDely = CInt(numBuildDely.Value)
                ' All fields are set on the object first, then stored in a single StoreConf call.
                ' Returning True always closes the dialog.
                .StoreConf()
            End With
            Return True
        End Function
#End Region
    End Class
End Namespace
