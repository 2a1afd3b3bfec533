' Two nested controls back the custom page of the project-creation wizard. The outer control holds
' the feature, platform, platform-import and framework check boxes plus an import path, and it
' wraps the feature panel that holds a system name and input/output counts. Init sets the
' defaults, resets the panel, and then calls pImportCtrl so that the enabled states match the new
' check values. ChkValid checks only the parts the user switched on. pLoadRes sets the captions
' from the resource singletons and passes the resource load on to the panel.
Imports Models

Namespace AP.Wiz

''' <summary>
''' プロジェクト作成ウィザード(カスタム)用カスタムコントロール
''' </summary>
Partial Public Class TNewPrjCustom
    Inherits TComCtrlDef

    'Public Property
    Public ReadOnly Property Feature() As Boolean
        Get
            Return Me.chkFeature.Checked
        End Get
    End Property

    Public ReadOnly Property Pf() As Boolean
        Get
            Return Me.chkPf.Checked
        End Get
    End Property

    Public ReadOnly Property Framework() As Boolean
        Get
            Return Me.chkFramework.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the nested panel itself, so callers read SysNm, InDtCnt and OutDtCnt through it.
    ''' </summary>
    Public ReadOnly Property FeatureInfo() As TNewPrjCustomFeature
        Get
            Return Me.pnlFeature
        End Get
    End Property

    ''' <summary>
    ''' The raw check state is kept even while chkPf is unchecked, so callers should combine this
    ''' with Pf.
    ''' </summary>
    Public ReadOnly Property PfImport() As Boolean
        Get
            Return Me.chkPfImport.Checked
        End Get
    End Property

    Public ReadOnly Property PfMdlPath() As String
        Get
            Return Me.txtPfImport.Text
        End Get
    End Property

    '// Public Method
    Public Overrides Sub Init()

        MyBase.Init()

        Me.chkFeature.Checked = True
        Me.chkPf.Checked = True
        Me.chkPfImport.Checked = False
        Me.chkFramework.Checked = True
        ' The panel is reset along with the outer control, so its name and counts go back to their
        ' defaults.
        Me.pnlFeature.Init()
        ' Runs after the check values are set so that the import box, path and button enable
        ' states agree with them.
        Me.pImportCtrl()

    End Sub
    '// Protected Method
    Protected Overrides Sub pLoadRes()

        MyBase.pLoadRes()

        With CMainWordRes.Inst

            Me.chkFeature.Text = .PRJ_CREATE_FEATURE
            Me.chkPf.Text = .PRJ_USE_PF
            Me.chkPfImport.Text = .PRJ_IMPORT
            Me.chkFramework.Text = .PRJ_USE_FRAMEWORK

            Me.lblFrameworkDscn.Text = CMainMsgRes.PRJ_WIZ_FRAMEWORK_DSCN

        End With

        Me.pnlFeature.LoadCtlRes()

    End Sub
    '// Public Method
    Public Overrides Function ChkValid() As Boolean

        ' When the feature box is off, the panel's contents are neither validated nor cleared.
        If Me.chkFeature.Checked Then
            If Not Me.pnlFeature.ChkValid() Then Return False
        End If

        ' A path is required only when both platform and import are checked, for example platform
        ' on, import on and an empty path: highlight, warn, return False.
        If Me.chkPf.Checked AndAlso Me.chkPfImport.Checked Then
            If Me.txtPfImport.Text.Length = 0 Then
                'E00006=[%1]が入力されていません。
                Me.txtPfImport.HighlightAndFocus()
                Util.CMsgMgr.ViewWarn(CComMsgRes.NOT_INPUT, CMainWordRes.Inst.PRJ_IMPORT_MDL, "", "")
                Return False
            End If
        End If

        Return True

    End Function
    '// Private Method
    Private Sub pImportCtrl()

        ' The import check box is usable only with platform on, and the path and browse button
        ' only when both boxes are on.
        Me.chkPfImport.Enabled = Me.chkPf.Checked
        If Me.chkPf.Checked Then
            Dim bVal As Boolean = Me.chkPfImport.Checked
            Me.txtPfImport.Enabled = bVal
            Me.btnPfImport.Enabled = bVal
        Else
            Me.txtPfImport.Enabled = False
            Me.btnPfImport.Enabled = False
        End If

    End Sub

#Region "コントロールイベント"
    Private Sub chkFeature_CheckedChanged( _
                ByVal v_oChkDef As Models.TComChkDef, _
                ByVal e As EventArgs) _
            Handles chkFeature.CheckedChanged

        ' Disabling the panel keeps the values the user already typed into it.
        Me.pnlFeature.Enabled = Me.chkFeature.Checked

    End Sub
    Private Sub chkPf_CheckedChanged( _
                ByVal v_oChkDef As Models.TComChkDef, _
                ByVal e As EventArgs) _
            Handles chkPf.CheckedChanged

        Me.pImportCtrl()

    End Sub
    Private Sub chkPfImport_CheckedChanged( _
                ByVal v_oChkDef As Models.TComChkDef, _
                ByVal e As EventArgs) _
            Handles chkPfImport.CheckedChanged

        Me.pImportCtrl()

    End Sub
    Private Sub btnPfImport_BtnClick(ByVal sender As Object) _
            Handles btnPfImport.BtnClick

        Dim sDlgTitle As String = CMainMsgRes.SPECIFY_PF_MDL_PATH
        Dim sImpPath As String = CComAp.GetImpExpMdlFileByDlg(True, sDlgTitle, "")
        ' An empty result from the dialog leaves any existing path unchanged.
        If sImpPath.Length > 0 Then
            Me.txtPfImport.Text = sImpPath
        End If

    End Sub
#End Region

End Class

''' <summary>
''' プロジェクト作成ウィザード(カスタム)用カスタムコントロール(機能)
''' </summary>
Partial Public Class TNewPrjCustomFeature
    Inherits TComCtrlDef

    'Public Property
    Public ReadOnly Property SysNm() As String
        Get
            Return Me.txtSysNm.Text
        End Get
    End Property

    Public ReadOnly Property InDtCnt() As Integer
        Get
            With Me.txtInDtCnt
                ' Empty text counts as 0; otherwise the text goes through CInt, so "3" gives 3.
                If .Text.Length > 0 Then
                    Return CInt(.Text)
                Else
                    Return 0
                End If
            End With
        End Get
    End Property

    Public ReadOnly Property OutDtCnt() As Integer
        Get
            With Me.txtOutDtCnt
                ' Same rule as InDtCnt: empty gives 0, otherwise CInt of the text.
                If .Text.Length > 0 Then
                    Return CInt(.Text)
                Else
                    Return 0
                End If
            End With
        End Get
    End Property

    '// Protected Method
    Protected Overrides Sub pLoadRes()

        MyBase.pLoadRes()

        With CMainWordRes.Inst

            Me.lblSysNm.Text = .SYS_NM
            Me.lblInDtCnt.Text = .DT_CNT_IN
            Me.lblOutDtCnt.Text = .DT_CNT_OUT

        End With

    End Sub
    '// Public Method
    Public Overrides Sub Init()

        MyBase.Init()

        With Me.txtSysNm
            ' Default name and counts used for a fresh wizard page.
            .Text = "System"
        End With
        With Me.txtInDtCnt
            .Text = "1"
        End With
        With Me.txtOutDtCnt
            .Text = "1"
        End With

    End Sub
    Public Overrides Function ChkValid() As Boolean

        ' Only the system name is checked here; the count fields are not validated.
        If Me.txtSysNm.Text.Length = 0 Then
            Me.txtSysNm.HighlightAndFocus()
            'E00006=[%1]が入力されていません。
            Util.CMsgMgr.ViewWarn(CComMsgRes.NOT_INPUT, CMainWordRes.Inst.SYS_NM, "", "")
            Return False
        End If

        Return True

    End Function
End Class
End Namespace
