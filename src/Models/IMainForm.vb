Namespace Models
    ''' <summary>
    ''' メインフォームが実装するインターフェース
    ''' </summary>
    Public Interface IMainForm
        ''' <summary>
        ''' Members are only declared here. What each one does is decided by the implementing main
        ''' form.
        ''' </summary>
        Sub InitRes()
        Function Loaded() As Boolean
        Function CloseChildForm() As Boolean
        ''' <summary>
        ''' Overloads of CloseChildForm: one takes a flag and one does not, and both return a
        ''' Boolean.
        ''' </summary>
        Function CloseChildForm(ByVal v_bNotMdlMgr As Boolean) As Boolean
        Sub ModChkRecChildForm()
        Sub SetStatusMsg(ByVal v_sMsg As String)
        Sub InitProgressBar(ByVal v_iMaxVal As Integer)
        Sub UpdateProgressBar(ByVal v_iVal As Integer)
        ''' <summary>
        ''' Overloads of UpdateProgressBar: one takes a value and one does not.
        ''' </summary>
        Sub UpdateProgressBar()
        Sub TermProgressBar()
        Sub ChangePrjMenu(ByVal v_bEnable As Boolean)
        Sub UpdateSharedPrjMenu(ByVal v_oPrjInf As CPrjInfo)
        Sub UpdatePastPrjMenu(ByVal v_lstPastPrj As Util.CList)
        Sub AddLoadedPrj(ByVal v_infPrj As CPrjInfo)
        Sub RemoveLoadedPrj(ByVal v_infPrj As CPrjInfo)
        Sub SetCurText(ByVal v_oCtrl As TComCtrlDef)
        ''' <summary>
        ''' AddNewWin accepts any Form, while AddNewMdlWin requires an FBase, whose TitleChanged
        ''' event the implementation can handle. Both return a TMainWinBtn.
        ''' </summary>
        Function AddNewWin(ByVal v_frmForm As Form) As TMainWinBtn
        Function AddNewMdlWin(ByVal v_frmForm As FBase) As TMainWinBtn
        Sub ShowInChild(ByVal v_frmForm As Form)
        Sub ShowFront()
    End Interface
End Namespace
