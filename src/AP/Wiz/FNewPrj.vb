' Implements a wizard form for creating a new project in one of three ways chosen by radio
' buttons: empty, copied from an existing project, or customised. The selected button decides
' which input groups are enabled, and the browse buttons fill the path text boxes. pUpdateOprt
' runs pDtChk first, then creates the project through MainCtrl, and saves and opens it only if
' creation succeeds.
Imports Grain.Models
Imports Grain.Util

Namespace AP.Wiz
Partial Public Class FNewPrj
    Inherits FBaseEdit
    Public Sub New()
        MyBase.New
        Me.InitializeComponent
        'Add any initialization after the InitializeComponent() call.
    End Sub
#Region "protected,private method form base"
    ''' <summary>
    ''' Starts with the empty-project option selected and calls pInputCtrl directly, so the enabled
    ''' groups match that default before any radio button is clicked.
    ''' </summary>
    Protected Overrides Sub pInitForm()
        MyBase.pInitForm
        rdoPrjVoid.Checked = True
        rdoPrjFrom.Checked = False
        rdoPrjCustom.Checked = False
        pInputCtrl(rdoPrjVoid)
        pnlCustom.Init
    End Sub

    Protected Overrides Sub pLoadRes()
        MyBase.pLoadRes
        With CMainWordRes.Inst
            Me.pSetFormTitle(.NEW_PROJECT)

            lblDescription.Text = CMainMsgRes.PRJ_WIZ_DSCN
            grpPrjPath.Text = .PRJ_PATH
            grpPrjSelect.Text = .PRJ_SELECT
            rdoPrjVoid.Text = .PRJ_CREATE_VOID
            rdoPrjFrom.Text = .PRJ_CREATE_FROM
            rdoPrjCustom.Text = .PRJ_CREATE_CUSTOM
            lblFrPrjPath.Text = .FROM_PRJ_FILE_PATH
            pnlCustom.LoadCtlRes
        End With
    End Sub

    ''' <summary>
    ''' Each failure returns False before SavePrj, so a failed check or a failed creation leaves
    ''' nothing saved or opened.
    ''' </summary>
    Protected Overrides Function pUpdateOprt(v_bAsNew As Boolean) As Boolean
        If Me.pDtChk = False Then
            Return False
        End If
        If rdoPrjFrom.Checked = True Then
            If MainCtrl.CreatePrjFromPrj(txtPrjPath.Text, txtFrPrjPath.Text) = False Then
                Return False
            End If
        ElseIf rdoPrjVoid.Checked = True Then
            If MainCtrl.CreatePrj(txtPrjPath.Text) = False Then
                Return False
            End If
        Else
            If MainCtrl.CreatePrj(txtPrjPath.Text) = False Then
                Return False
            End If
            pCustomizePrjByFormInfo
        End If
        
        MainCtrl.SavePrj
        MainCtrl.PrjOpenedOprt()
        Return True
    End Function

    ''' <summary>
    ''' A project path is required in every mode. Beyond that, the empty option needs nothing more,
    ''' the copy option needs a source path, and the custom option relies on pnlCustom.ChkValid. For
    ''' example, choosing the copy option with an empty source box highlights that box, shows a
    ''' warning and returns False.
    ''' </summary>
    Protected Overrides Function pDtChk() As Boolean
        If txtPrjPath.Text.Length = 0 Then
            txtPrjPath.HighlightAndFocus
            CMsgMgr.ViewWarn(CComMsgRes.NOT_INPUT, CMainWordRes.Inst.PRJ_FILE_PATH, "", "")
            Return False
        End If
        If rdoPrjVoid.Checked = True Then
            Return True
        End If
        If rdoPrjFrom.Checked = True Then
            If txtFrPrjPath.Text.Length = 0 Then
                txtFrPrjPath.HighlightAndFocus
                CMsgMgr.ViewWarn(CComMsgRes.NOT_INPUT, CMainWordRes.Inst.FROM_PRJ_FILE_PATH, "", "")
                Return False
            End If
        Else
            If pnlCustom.ChkValid = False Then
                Return False
            End If
        End If
        Return True
    End Function
#End Region

#Region "private method"
    Private Sub pCustomizePrjByFormInfo()
        CMainCtrl.CurPrj.MdlCtrl()
        Throw New Exception("–¢‘Î‰ž")
    End Sub

    ''' <summary>
    ''' Enables at most one of the two groups, the one that belongs to the checked button. A button
    ''' that matches none of the three leaves both groups as they were.
    ''' </summary>
    Private Sub pInputCtrl(ByVal v_oCheckedRdo As TComRdoDef)
        If v_oCheckedRdo.Equals(rdoPrjVoid) Then
            grpFrPrjPath.Enabled = False
            grpFeature.Enabled = False
        ElseIf v_oCheckedRdo.Equals(rdoPrjFrom) Then
            grpFrPrjPath.Enabled = True
            grpFeature.Enabled = False
        ElseIf v_oCheckedRdo.Equals(rdoPrjCustom) Then
            grpFrPrjPath.Enabled = False
            grpFeature.Enabled = True
        End If
    End Sub
#End Region

#Region "event handle"
    ''' <summary>
    ''' All three radio buttons share this handler, and the sender tells it which one was clicked.
    ''' </summary>
    Private Sub rdoPrjVoid_Click(sender As Object, e As EventArgs) _
        Handles rdoPrjVoid.Click, rdoPrjFrom.Click, _
                rdoPrjCustom.Click
        Me.pInputCtrl(CType(sender, TComRdoDef))
    End Sub

    Private Sub btnPrjPath_BtnClick(sender As Object) Handles btnPrjPath.BtnClick
        Dim sPath As String = MainCtrl.GetNewPrjPath
        ' An empty result leaves the current path text unchanged.
        If sPath.Length > 0 Then
            txtPrjPath.Text = sPath
        End If
    End Sub

    Private Sub btnFrPrjPath_BtnClick(sender As Object) Handles btnFrPrjPath.BtnClick
        Dim sPath As String = CComAp.InputPrjPath(True, CMainWordRes.Inst.PRJ_FROM, "")
        ' As with the project path, an empty result keeps the existing source path.
        If sPath.Length > 0 Then
            txtFrPrjPath.Text = sPath
        End If
    End Sub
#End Region
End Class
End Namespace
