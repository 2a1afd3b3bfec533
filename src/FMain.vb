' Acts as the application's main MDI window: it passes menu and toolbar clicks on to MainCtrl and
' CMainCtrl, and through IMainForm it gives those controllers a status bar, a progress bar, menu
' switching and child-window hosting. Startup runs in two steps: Load calls pInitWindow, which
' starts the controller and fills the font list, and Shown then runs pAfterInitOprt and opens a
' new project if none is current. When the window closes, FormClosing first asks the controller to
' store the model, and FormClosed then ends the application. Each child window gets a taskbar
' button and a separator, linked through the Tag properties of the form and the button. Activating
' a window or selecting its button keeps one button checked and remembers it as the target for
' Save. The font boxes on the toolbar act on whichever control SetCurText last received.
Imports Util.CLogMgr
Imports Util.CFile
Imports Models
Imports Models.Mdl
Imports Models.SimMdl
Imports Util

Public Class FMain
    Implements Models.IMainForm

    '--------------------------------------------------------------------------------
    '   インスタンス変数
    '--------------------------------------------------------------------------------
    Private m_oLogger As Logger = Nothing
    ''' <summary>
    ''' Holds the five recent-project menu items in display order. pInitPastPrjMenu fills it lazily
    ''' on the first call to UpdatePastPrjMenu, and the click handler maps a clicked item back to a
    ''' path by its index in this list.
    ''' </summary>
    Private m_lstPastPrjMnu As New CList
    ''' <summary>
    ''' Becomes True only at the end of pAfterInitOprt, which runs from the Shown event, so Loaded
    ''' reports False while Load and pInitWindow are still running.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' This control receives the font chosen in the toolbar boxes; it is set by SetCurText and
    ''' dropped by the font handler once the control is disposed.
    ''' </summary>
    Private m_oCurTextCtrl As TComCtrlDef
    ''' <summary>
    ''' Holds the taskbar button last made active by pChangeActiveBtn; Save works on this button's
    ''' TargetForm.
    ''' </summary>
    Private m_btnActiveWinBtn As TMainWinBtn

    Public Function Loaded() As Boolean Implements IMainForm.Loaded
        Return m_bLoaded
    End Function

    ''' <summary>
    ''' Loads the menu texts from the resources, then disables every project-dependent command,
    ''' because no project is open at this point; ChangePrjMenu(False) does not read CurPrj.
    ''' </summary>
    Public Sub InitRes() Implements Models.IMainForm.InitRes
        pLoadRes()
        ChangePrjMenu(False)
    End Sub

    Public Function CloseChildForm() As Boolean Implements Models.IMainForm.CloseChildForm
        Return CloseChildForm(False)
    End Function
    ''' <summary>
    ''' With v_bNotMdlMgr True, windows whose exact type is FModeler stay open and every other MDI
    ''' child is closed; with False, all children are closed. The method always returns True.
    ''' </summary>
    Public Function CloseChildForm(ByVal v_bNotMdlMgr As Boolean) As Boolean Implements IMainForm.CloseChildForm
        For Each oForm As Form In MdiChildren
            If v_bNotMdlMgr Then
                If Not pIsMdlMgrForm(oForm) Then
                    oForm.Close()
                    oForm = Nothing
                End If
            Else
                oForm.Close()
                oForm = Nothing
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Asks each record-editing child to check for changes and update. Any form that is not
    ''' FModeler must be an FBase, and any form whose IsRecForm is True must be an FBaseEditRec,
    ''' otherwise a cast here throws.
    ''' </summary>
    Public Sub ModChkRecChildForm() Implements IMainForm.ModChkRecChildForm
        For Each oForm As Form In MdiChildren
            If pIsMdlRecForm(oForm) Then
                DirectCast(oForm, FBaseEditRec).ModChkAndUpdate()
            End If
        Next
    End Sub
#Region "進捗バー、ステータスバーの処理"
    '******************************************************************************
    '   機能　：　現在のステータス内容を更新する
    '   返り　：　なし
    '   機能説明：　指定されたメッセージをステータス内容に表示する
    '   備考　：　
    '******************************************************************************
    Public Sub SetStatusMsg(ByVal v_sMsg As String) Implements Models.IMainForm.SetStatusMsg
        ' Refresh repaints the strip at once, so the message shows even while the caller runs long
        ' work on the UI thread without pumping messages.
        lblStatus.Text = v_sMsg
        stsStatus.Refresh()
    End Sub

    '******************************************************************************
    '   機能　：　進捗バーを初期化する
    '   返り　：　なし
    '   機能説明：　指定されたMax値で進捗バーを初期化する
    '   備考　：　
    '******************************************************************************
    Public Sub InitProgressBar(ByVal v_iMaxVal As Integer) Implements Models.IMainForm.InitProgressBar
        ' Starts a progress run. The value goes back to 0 and the bar shows; TermProgressBar hides
        ' it again.
        With Me.pgsStatus
            .Maximum = v_iMaxVal
            .Value = 0
            .Visible = True
        End With
    End Sub

    '******************************************************************************
    '   機能　：　進捗バーを更新する
    '   返り　：　なし
    '   機能説明：　現在の進捗バーの値を指定された値に変更する
    '   備考　：　
    '******************************************************************************
    Public Sub UpdateProgressBar(ByVal v_iVal As Integer) Implements Models.IMainForm.UpdateProgressBar
        With Me.pgsStatus
            .Value = v_iVal
        End With
    End Sub
    ''' <summary>
    ''' Moves the bar forward one step. After InitProgressBar(n), no more than n calls are allowed,
    ''' because the progress bar rejects a Value above Maximum.
    ''' </summary>
    Public Sub UpdateProgressBar() Implements Models.IMainForm.UpdateProgressBar
        With Me.pgsStatus
            .Value = .Value + 1
        End With
    End Sub
    '******************************************************************************
    '   機能　：　進捗バーを終了する
    '   返り　：　なし
    '   機能説明：　進捗バーを表示しない状態にする
    '   備考　：　
    '******************************************************************************
    Public Sub TermProgressBar() Implements Models.IMainForm.TermProgressBar
        Me.pgsStatus.Visible = False
    End Sub
#End Region

#Region "メニュー及びタスクバー変更処理"
    '******************************************************************************
    '   機能　：　プロジェクトメニュー OR ツールバー　を変更する
    '   返り　：　なし
    '   機能説明：　プロジェクトの開閉時に関連するメニューを変更する
    '   備考　：　
    '******************************************************************************
    Public Sub ChangePrjMenu(ByVal v_bEnable As Boolean) Implements Models.IMainForm.ChangePrjMenu
        ' Turns the project-dependent menu items and toolbar buttons on or off together. New,
        ' Open, recent projects, Exit and Help are not touched, so they stay usable when no
        ' project is open.
        Me.mnuFileClose.Enabled = v_bEnable
        Me.mnuFileImp.Enabled = v_bEnable

        Me.mnuFileSave.Enabled = v_bEnable
        Me.mnuFileSaveAs.Enabled = v_bEnable

        Me.mnuEdit.Enabled = v_bEnable

        Me.mnuModeler.Enabled = v_bEnable

        Me.mnuGenCode.Enabled = v_bEnable

        Me.mnuToolPrjConf.Enabled = v_bEnable

        ' Only when enabling does this read MainCtrl.CurPrj to set the shared-project sub-items; a
        ' current project must exist then, because UpdateSharedPrjMenu reads its IsSharedPrj
        ' property.
        If v_bEnable Then
            Me.mnuFileSharedPrj.Enabled = True
            UpdateSharedPrjMenu(MainCtrl.CurPrj)
        Else
            Me.mnuFileSharedPrj.Enabled = False
        End If

        Me.tmuSave.Enabled = v_bEnable
        Me.tmuGenDoc.Enabled = v_bEnable

        Me.tmuGen.Enabled = v_bEnable
        Me.tmuGenBld.Enabled = v_bEnable
        Me.tmuGenBldLd.Enabled = v_bEnable

        Me.tmuMdlMgr.Enabled = v_bEnable
    End Sub

    '******************************************************************************
    '   機能　：　共有プロジェクト関連メニューを更新する
    '   返り　：　なし
    '   機能説明：　プロジェクトの開閉時に関連するメニューを変更する
    '   備考　：　
    '******************************************************************************
    Public Sub UpdateSharedPrjMenu(ByVal v_oPrjInf As CPrjInfo) Implements Models.IMainForm.UpdateSharedPrjMenu
        ' The four sub-items switch as a pair of states. A shared project can get the latest
        ' version, reflect local changes or cancel them, but it cannot be converted again; a local
        ' project can only be converted.
        If v_oPrjInf.IsSharedPrj Then
            Me.mnuFileChgToSharedPrj.Enabled = False
            Me.mnuFileGetCurPrj.Enabled = True
            Me.mnuFileReflectLocalPrj.Enabled = True
            Me.mnuFileCancelLocalPrj.Enabled = True
        Else
            Me.mnuFileChgToSharedPrj.Enabled = True
            Me.mnuFileGetCurPrj.Enabled = False
            Me.mnuFileReflectLocalPrj.Enabled = False
            Me.mnuFileCancelLocalPrj.Enabled = False
        End If
    End Sub

    '******************************************************************************
    '   機能　：　過去に開いたプロジェクトメニューを更新する
    '   返り　：　なし
    '   機能説明：　プロジェクトの開閉時に過去に開いたプロジェクトメニューを変更する
    '   備考　：　
    '******************************************************************************
    Public Sub UpdatePastPrjMenu(ByVal v_lstPastPrj As CList) _
        Implements Models.IMainForm.UpdatePastPrjMenu

        ' Fills the menu list on first use, then hides all five slots, so any slot beyond the new
        ' list's length stays hidden.
        With Me.m_lstPastPrjMnu

            If m_lstPastPrjMnu.Count = 0 Then pInitPastPrjMenu()

            '全部表示しない状態にする
            For i As Integer = 0 To m_lstPastPrjMnu.Count - 1
                CType(m_lstPastPrjMnu.Item(i), MenuItem).Visible = False
            Next

        End With

        '表示する項目設定
        For i As Integer = 0 To v_lstPastPrj.Count - 1
            ' At most five entries are shown. For example, with 7 paths only the first five
            ' appear, labelled "1. path" through "5. path"; with 2 paths, slots 3 to 5 stay
            ' hidden.
            If i >= Me.m_lstPastPrjMnu.Count Then Exit For
            With CType(Me.m_lstPastPrjMnu.Item(i), MenuItem)
                .Visible = True

                '表示項目をセットする
                .Text = (i + 1) & ". " & v_lstPastPrj.Item(i)
            End With
        Next

    End Sub
#End Region

    '******************************************************************************
    '   機能　：　多重プロジェクト上で認識されているプロジェクトを追加する
    '   返り　：　なし
    '   機能説明：　
    '   備考　：　　
    '******************************************************************************
    Public Sub AddLoadedPrj(ByVal v_infPrj As CPrjInfo) _
            Implements Models.IMainForm.AddLoadedPrj

        ' Adds one submenu entry per loaded project, labelled with its file path. The CPrjInfo
        ' goes in Tag, so that pPrjMdlMgrClick can find the project and RemoveLoadedPrj can match
        ' it.
        Dim oMnuItem As New MenuItem
        oMnuItem.Text = v_infPrj.PrjFilePath
        oMnuItem.Tag = v_infPrj
        Me.mnuFileMultiPrjMdlMgr.MenuItems.Add(oMnuItem)
        AddHandler oMnuItem.Click, AddressOf pPrjMdlMgrClick

    End Sub

    '******************************************************************************
    '   機能　：　多重プロジェクト上で認識されているプロジェクトを削除する
    '   返り　：　なし
    '   機能説明：　
    '   備考　：　　
    '******************************************************************************
    Public Sub RemoveLoadedPrj(ByVal v_infPrj As CPrjInfo) _
            Implements Models.IMainForm.RemoveLoadedPrj

        ' Searches the entries for the first one whose Tag equals the given project and removes it
        ' with its click handler. Exit For stops the loop at once after Remove, because the
        ' collection has shrunk and later indexes would run past its end. If nothing matches,
        ' nothing changes.
        With Me.mnuFileMultiPrjMdlMgr.MenuItems
            For i As Integer = 0 To .Count - 1
                Dim oMnuItem As MenuItem = DirectCast(.Item(i), MenuItem)
                If v_infPrj.Equals(oMnuItem.Tag) Then
                    '該当するメニューを削除する
                    .Remove(oMnuItem)
                    RemoveHandler oMnuItem.Click, AddressOf pPrjMdlMgrClick
                    Exit For
                End If
            Next

        End With
    End Sub

    Public Sub SetCurText(ByVal v_oCtrl As TComCtrlDef) _
            Implements IMainForm.SetCurText

        ' The control is stored before the combo boxes change, so any selection-change event
        ' raised by those changes applies the font to this new control. Passing Nothing clears the
        ' target and leaves the boxes as they are.
        Me.m_oCurTextCtrl = v_oCtrl


        If Not IsNothing(v_oCtrl) Then
            Dim oFont As Drawing.Font = v_oCtrl.GetTextFont()
            Me.SuspendLayout()
            Me.tmuFont.SelectedItem = oFont.Name
            ' CInt rounds to the nearest whole number, so a 9.75-point font selects "10". The
            ' items are strings, so the size is turned into text before it is selected.
            Dim iSize As Integer = CInt(oFont.Size)
            Me.tmuFontSize.SelectedItem = iSize & ""
            Me.ResumeLayout()
            oFont = Nothing
        End If
    End Sub

#Region "イベントハンドラ"
    '******************************************************************************
    '   機能　：　リソースのロード
    '   返り　：　なし
    '   機能説明：　言語切換え用にリソースをロードする
    '   備考　：　
    '******************************************************************************
    Private Sub pLoadRes()
        '//メニュー処理
        With CMainMnuRes.Inst
            ' Every caption comes from the menu resource singleton, so the menus follow the
            ' language those resources are loaded in; a few captions are taken from the word
            ' resources instead.
            Me.mnuFile.Text = .FILE
            Me.mnuFileNewPrj.Text = .NEW_PROJECT
            Me.mnuFileOpen.Text = .OPEN_PROJECT
            Me.mnuFileSharedPrj.Text = .SHARED_PRJ
            Me.mnuFileChgToSharedPrj.Text = .CHG_TO_SHARED_PRJ
            Me.mnuFileChgToSharedPrjNew.Text = .CHG_TO_SHARED_PRJ_NEW
            Me.mnuFileChgToSharedPrjExisting.Text = .CHG_TO_SHARED_PRJ_EXISTING
            Me.mnuFileGetCurPrj.Text = .GET_CUR_PRJ
            Me.mnuFileReflectLocalPrj.Text = .REFLECT_LOCAL_PRJ_CHANGES
            Me.mnuFileCancelLocalPrj.Text = .CANCEL_LOCAL_PRJ_CHANGES
            Me.mnuFileClose.Text = .CLOSE_PROJECT
            Me.mnuFileSave.Text = .SAVE_MODEL
            Me.mnuFileSaveAs.Text = .SAVE_AS
            Me.mnuFileImp.Text = .IMPORT_MODEL
            Me.mnuFileImpFolder.Text = .IMP_FOLDER
            Me.mnuFileImpOnline.Text = .IMP_ONLINE
            Me.mnuFilePrint.Text = .PRINT
            Me.mnuFilePView.Text = .PRINT_PREVIEW
            Me.mnuFileExitApp.Text = .EXIT_AP

            Me.mnuEdit.Text = .EDIT
            Me.mnuEditSearch.Text = .SEARCH
            Me.mnuEditReplace.Text = .REPLACE
            Me.mnuEditReplaceOne.Text = .ONE_WORD
            Me.mnuEditReplaceMulti.Text = .MULTI_WORD

            Me.mnuGen.Text = .GEN
            Me.mnuGenCode.Text = .GEN_SRC_CODE

            Me.mnuTool.Text = .TOOL

            Me.mnuToolOpt.Text = CComWordRes.Inst.OPTION_INFO()
            Me.mnuToolPrjConf.Text = .PRJ_CONF

            Me.mnuWin.Text = .WINDOW
            Me.mnuModeler.Text = CMainWordRes.Inst.MODELER
            Me.mnuWinCas.Text = .CASCADE_WINDOW()
            Me.mnuWinHori.Text = .TILE_HORIZONTAL
            Me.mnuWinVer.Text = .TILE_VERTICAL
            Me.mnuWinCloseAll.Text = .CLOSE_ALL

            Me.mnuHelp.Text = .HELP
            Me.mnuHelpVer.Text = .VER_INFO
            Me.mnuHelpConts.Text = .WEBSITE
            Me.mnuHelpOnline.Text = .HELP_ONLINE
            Me.mnuHelpChkNew.Text = .HELP_CHK_NEW
        End With

        'ツールバー
        With CMainWordRes.Inst
            Me.tmuNew.Text = .NEW_PROJECT
            Me.tmuOpen.Text = .OPEN_PROJECT
            Me.tmuSave.Text = .SAVE_MODEL
            Me.tmuPrint.Text = .PRINT
            Me.tmuHelp.Text = .HELP
        End With

        With CMainMnuRes.Inst

            Me.tmuGen.Text = .GEN_SRC_CODE
            Me.tmuGenBld.Text = .GEN_AND_BLD
            Me.tmuGenBldLd.Text = .GEN_BLD_LD
            Me.tmuGenDoc.Text = .GEN_DOC

            Me.tmuMdlMgr.Text = CMainWordRes.Inst.MODELER

        End With

    End Sub

    '******************************************************************************
    '   機能　：　過去に開いたプロジェクトメニューを初期化する
    '   返り　：　なし
    '   機能説明：　メニューを配列に格納する
    '   備考　：　
    '******************************************************************************
    Private Sub pInitPastPrjMenu()
        ' The order of adding sets the index mapping: index 0 is mnuPastPrj1, and the click
        ' handler reads the path at that same index.
        With Me.m_lstPastPrjMnu
            .Add(Me.mnuPastPrj1)
            .Add(Me.mnuPastPrj2)
            .Add(Me.mnuPastPrj3)
            .Add(Me.mnuPastPrj4)
            .Add(Me.mnuPastPrj5)
        End With
    End Sub
    '******************************************************************************
    '   機能　：　モデル出力ファイルを取得する
    '   返り　：　なし
    '   機能説明：　
    '   備考　：　
    '******************************************************************************
    Private Function pGetImpExpMdlFileByDlg(ByVal v_bIsPfReg As Boolean, ByVal v_bIsOpenFile As Boolean) As String
        ' Chooses the dialog title and the default file name depending on whether the CPU register
        ' model or the interface model is wanted; the dialog itself is shown by CComAp.
        Dim sTitle As String = ""
        Dim sDefFileName As String = ""
        If v_bIsPfReg Then
            sTitle = CWordRes.Inst.PF_REG_MODEL()
            sDefFileName = "MdlPfCpuInfo.xml"
        Else
            sTitle = CWordRes.Inst.PF_IF_MODEL()
            sDefFileName = "MdlPfConfMain.xml"
        End If

        Return CComAp.GetImpExpMdlFileByDlg(v_bIsOpenFile, sTitle, sDefFileName)
    End Function
#End Region


#Region "イベントハンドラ"
    Private Sub FMainApp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pTermWindow()
    End Sub

    Private Sub FMainApp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The close is stopped only when no other handler has already cancelled it and ReqMdlStore
        ' returns False. In every other case ApClosing is set to True.
        If Not e.Cancel AndAlso Not MainCtrl.ReqMdlStore() Then
            e.Cancel = True
        Else
            CMainCtrl.ApClosing = True
        End If
    End Sub
    Private Sub FMainApp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pInitWindow()
    End Sub

    '******************************************************************************
    '   機能　：　ファイル／終了クリック
    '   返り　：　なし
    '   機能説明：　終了する
    '   備考　：　
    '******************************************************************************
    Private Sub mdiFile_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExitApp.Click
        ' MainCtrl.TermApp runs from FormClosed once the close goes ahead.
        Me.Close()
    End Sub

    '******************************************************************************
    '   機能　：　ツール／プロジェクト構成クリック
    '   返り　：　なし
    '   機能説明：　プロジェクト構成設定の編集を行う
    '   備考　：　
    '******************************************************************************
    Private Sub mnuTool_PrjConf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolPrjConf.Click
        ' Opens the project configuration editor on its model-directory tab.
        CMainCtrl.ViewPrjConfEdit(FPrjInfo.EViewTab.MDL_DIR)
    End Sub

    ''' <summary>
    ''' One handler serves all three layout items; the sender decides between cascade, horizontal
    ''' tiling and vertical tiling.
    ''' </summary>
    Private Sub mdiWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWinCas.Click, mnuWinHori.Click, mnuWinVer.Click
        If sender.Equals(Me.mnuWinCas) Then
            Me.LayoutMdi(MdiLayout.Cascade)
        ElseIf sender.Equals(Me.mnuWinHori) Then
            Me.LayoutMdi(MdiLayout.TileHorizontal)
        ElseIf sender.Equals(Me.mnuWinVer) Then
            Me.LayoutMdi(MdiLayout.TileVertical)
        End If
    End Sub

    Private Sub mnuWinCloseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWinCloseAll.Click
        ' Closes all children except windows of type FModeler.
        CloseChildForm(True)
    End Sub
#End Region

#Region "処理要求関数"
    '******************************************************************************
    '   機能　：　ウィンドウの初期化処理
    '   返り　：　なし
    '   機能説明：　
    '   備考　：　
    '******************************************************************************
    Private Sub pInitWindow()
        ' ApStart gets this form before the logger is fetched and before the font list is filled.
        ' The window is maximised last, after the font box holds every installed family name.
        Me.Text = MainDef.AP_TITLE

        MainCtrl.ApStart(Me)
        m_oLogger = CMainCtrl.GetLogger("Main.Frm")

        'フォントリストを作成する
        Dim oFamilies() As System.Drawing.FontFamily = CCommon.GetFontFamilies()

        With Me.tmuFont.Items
            For Each oFamily As System.Drawing.FontFamily In oFamilies
                .Add(oFamily.Name)
            Next
        End With

        '画面の表示
        Me.WindowState = FormWindowState.Maximized

    End Sub

    ''' <summary>
    ''' Adds a taskbar button for the child and links them both ways: the form's Tag holds the
    ''' button, and the button's Tag holds the separator that follows it. pChildWinClosed uses both
    ''' links to remove the pair. The form must have an Icon, because its bitmap becomes the button
    ''' image. The new button becomes the active one.
    ''' </summary>
    Public Function AddNewWin(ByVal v_frmForm As Form) As TMainWinBtn Implements IMainForm.AddNewWin
        Dim oBtn As New TMainWinBtn
        oBtn.Init(v_frmForm, v_frmForm.Icon.ToBitmap())
        oBtn.Title = v_frmForm.Text
        Me.tspTaskBar.Items.Add(oBtn)

        v_frmForm.Tag = oBtn

        oBtn.Tag = New System.Windows.Forms.ToolStripSeparator()
        Me.tspTaskBar.Items.Add(oBtn.Tag)

        AddHandler v_frmForm.FormClosed, AddressOf pChildWinClosed
        AddHandler v_frmForm.Activated, AddressOf pChildFormActivated
        AddHandler oBtn.BtnSelected, AddressOf pWinBtnSelected

        pChangeActiveBtn(oBtn)
        Return oBtn
    End Function

    ''' <summary>
    ''' Model windows get the normal taskbar handling plus title tracking. They end up with two
    ''' FormClosed handlers: pChildWinClosed removes the button pair, and pChildMdlWinClosed removes
    ''' the model-specific handlers.
    ''' </summary>
    Public Function AddNewMdlWin(ByVal v_frmForm As FBase) As TMainWinBtn Implements IMainForm.AddNewMdlWin
        Dim oBtn As TMainWinBtn = AddNewWin(v_frmForm)
        AddHandler v_frmForm.TitleChanged, AddressOf pChildWinTitleChanged
        AddHandler v_frmForm.FormClosed, AddressOf pChildMdlWinClosed

        Return oBtn
    End Function

    Private Sub pChildWinTitleChanged(ByVal v_frmSender As FBase)
        ' Relies on AddNewWin having put the button in the form's Tag, so renaming the window
        ' renames its button.
        CType(v_frmSender.Tag, TMainWinBtn).Title = v_frmSender.Text
    End Sub

    Private Sub pChildWinClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Unhooks the form and the button before removing the separator and the button from the
        ' strip, so a closed window leaves no handlers or taskbar items behind.
        Dim oForm As Form = CType(sender, Form)
        Dim oBtn As TMainWinBtn = CType(oForm.Tag, TMainWinBtn)

        RemoveHandler oForm.FormClosed, AddressOf pChildWinClosed
        RemoveHandler oForm.Activated, AddressOf pChildFormActivated
        RemoveHandler oBtn.BtnSelected, AddressOf pWinBtnSelected

        Me.tspTaskBar.Items.Remove(oBtn.Tag)
        Me.tspTaskBar.Items.Remove(oBtn)
    End Sub

    Private Sub pChildMdlWinClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim oMdlWin As FBase = CType(sender, FBase)
        RemoveHandler oMdlWin.TitleChanged, AddressOf pChildWinTitleChanged
        RemoveHandler oMdlWin.FormClosed, AddressOf pChildMdlWinClosed
    End Sub

    ''' <summary>
    ''' Selecting a button brings its form to the top and checks the button.
    ''' </summary>
    Private Sub pWinBtnSelected(ByVal v_oWinBtn As TMainWinBtn)
        CMainCtrl.ViewFormToTop(v_oWinBtn.TargetForm)
        pChangeActiveBtn(v_oWinBtn)
    End Sub

    Private Sub pChildFormActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oBtn As TMainWinBtn = CType(CType(sender, Form).Tag, TMainWinBtn)
        pChangeActiveBtn(oBtn)
    End Sub

    ''' <summary>
    ''' Only window buttons carry a non-null Tag (their separator); separators are created with no
    ''' Tag. The Tag test therefore picks out the buttons, which are unchecked before the chosen one
    ''' is checked.
    ''' </summary>
    Private Sub pChangeActiveBtn(ByVal v_oWinBtn As TMainWinBtn)
        For Each oBtn As ToolStripItem In Me.tspTaskBar.Items
            If Not IsNothing(oBtn.Tag()) Then
                CType(oBtn, TMainWinBtn).CheckState = CheckState.Unchecked
            End If
        Next
        v_oWinBtn.CheckState = CheckState.Checked

        Me.m_btnActiveWinBtn = v_oWinBtn

    End Sub
    '******************************************************************************
    '   機能　：　初期化後処理を行う
    '   返り　：　なし
    '   機能説明：　前のアプリケーションの終了に異常があった場合などは，エラーメッセージを表示する
    '   備考　：　
    '******************************************************************************
    Private Sub pAfterInitOprt()
        ' A non-empty LastError from the controller is shown once at startup.
        If CMainCtrl.LastError.Length > 0 Then
            '前回の異常終了に対するメッセージを表示する
            CMsgMgr.ViewErr(CMainCtrl.LastError, "", "", "")
        End If

        '起動とともにプロジェクトが開かれている場合
        If Not IsNothing(CMainCtrl.CurPrj) Then
            '旧バージョンのモデルを変換する
            CMainMdlConvert.ConverIfOldMdl(CMainCtrl.CurPrj)
        End If

        m_bLoaded = True
    End Sub

    '******************************************************************************
    '   機能　：　ウィンドウの終了直前処理
    '   返り　：　なし
    '   機能説明：　　
    '   備考　：　
    '******************************************************************************
    Private Sub pTermWindow()
        MainCtrl.TermApp()
    End Sub

    Private Function pIsMdlMgrForm(ByVal oForm As Form) As Boolean
        ' Compares exact types, so a subclass of FModeler does not count as the model manager
        ' form.
        If oForm.GetType.Equals(GetType(FModeler)) Then
            Return True
        End If

        Return False
    End Function

    Private Function pIsMdlRecForm(ByVal oForm As Form) As Boolean
        If Not pIsMdlMgrForm(oForm) Then
            ' Assumes every MDI child that is not FModeler is an FBase; any other form would make
            ' this cast throw.
            If CType(oForm, FBase).IsRecForm Then
                Return True
            End If
        End If

        Return False
    End Function

#End Region

    Private Sub mnuFile_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click, mnuFileNewPrj.Click, tmuOpen.Click, tmuNew.Click
        ' Menu items and toolbar buttons share this handler: Open and New each map to the matching
        ' controller call.
        If sender.Equals(Me.mnuFileOpen) Or sender.Equals(tmuOpen) Then
            MainCtrl.OpenPrj()
        ElseIf sender.Equals(Me.mnuFileNewPrj) Or sender.Equals(tmuNew) Then
            MainCtrl.NewPrj()
        End If
    End Sub

    Private Sub mnuFile_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click, tmuSave.Click
        ' Save does nothing until some child window has become active; otherwise it asks the
        ' active window's form to update its information.
        If Not Me.m_btnActiveWinBtn Is Nothing Then
            Me.m_btnActiveWinBtn.TargetForm.UpdateInfo()
        End If
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        MainCtrl.SavePrjAs()
    End Sub
    ''' <summary>
    ''' The two sub-items of the shared-project conversion menu: one makes a new shared project, the
    ''' other loads an existing one.
    ''' </summary>
    Private Sub mnuFileChgToSharedPrjNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileChgToSharedPrjNew.Click
        MainCtrl.ChangeToSharedPrj()
    End Sub

    Private Sub mnuFileChgToSharedPrjExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileChgToSharedPrjExisting.Click
        MainCtrl.LoadFromSharedPrj()
    End Sub

    Private Sub mnuFileGetCurPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileGetCurPrj.Click
        MainCtrl.GetLatestInfoFromSharedPrj()
    End Sub

    Private Sub mnuFileReflectLocalPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileReflectLocalPrj.Click
        MainCtrl.ReflectLocalModToSharedPrj()
    End Sub

    Private Sub mnuFileCancelLocalPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCancelLocalPrj.Click
        MainCtrl.CancelLocalMod()
    End Sub
    Private Sub mnuFile_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
        MainCtrl.ClosePrj()
    End Sub

    Private Sub mnuHelp_Website_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpConts.Click
        CMainCtrl.ViewWebsite()
    End Sub

    Private Sub mnuHelp_Ver_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpVer.Click
        ' The version dialog is modal, so this handler returns only after the dialog is closed.
        Dim oViewer As FMainVerInfo = New FMainVerInfo()
        oViewer.ViewModal()
    End Sub

    Private Sub FMainApp_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        CMainCtrl.ViewHelp()
    End Sub

    Private Sub FMainApp_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate

    End Sub
    Private Sub mnuPastPrj1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPastPrj1.Click, mnuPastPrj2.Click, mnuPastPrj3.Click, mnuPastPrj4.Click, mnuPastPrj5.Click
        ' The clicked item's index in m_lstPastPrjMnu selects the path at the same index in
        ' AppConfInfo.PastPrjPathList, so both lists must be in the same order as the labels
        ' UpdatePastPrjMenu wrote.
        Dim sPrjPath As String = ""
        With Me.m_lstPastPrjMnu
            For i As Integer = 0 To .Count - 1
                If sender.Equals(.Item(i)) Then
                    sPrjPath = CStr(CMainCtrl.AppConfInfo.PastPrjPathList.Item(i))
                    Exit For
                End If
            Next
        End With

        MainCtrl.OpenPrj(sPrjPath)
    End Sub

    Private Sub FMainApp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' pAfterInitOprt runs first, so m_bLoaded is True before a new project is created when
        ' none is open.
        pAfterInitOprt()
        Me.BringToFront()

        '初回起動時
        If IsNothing(MainCtrl.CurPrj) Then
            MainCtrl.NewPrj()
        End If
    End Sub

    Private Sub mnuFileImpFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileImpFolder.Click
        MainCtrl.ImportMdl()
    End Sub

    Private Sub mnuHelpChkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpChkNew.Click

        ' Opens the download address held in the file resources with the system's default handler.
        CCommon.OpenDoc(CMainFileRes.Inst.URL_BE_DL())

    End Sub

    Private Sub mnuHelpOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpOnline.Click, tmuHelp.Click
        CMainCtrl.ViewHelp()
    End Sub

    Private Sub mnuViewSimulator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Trace by sender. mnuGenCode and tmuGen call CodeGen(True) and stop there. tmuGenBld calls
    ''' CodeGen(False), waits BuildDely if it is above 0, runs the build and reports it. tmuGenBldLd
    ''' does the same and then runs the load, reporting success. A False result from code generation
    ''' or the build ends the chain at that step.
    ''' </summary>
    Private Sub mnuGenBldLdBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGenCode.Click, tmuGen.Click, tmuGenBld.Click, tmuGenBldLd.Click
        Dim bGenerated As Boolean = False
        If sender.Equals(mnuGenCode) Or sender.Equals(tmuGen) Or sender.Equals(tmuGenBld) Or sender.Equals(tmuGenBldLd) Then
            Dim bGenOnly As Boolean = True
            If Not sender.Equals(mnuGenCode) And Not sender.Equals(tmuGen) Then
                bGenOnly = False
            End If
            If Not MainCtrl.CodeGen(bGenOnly) Then
                Exit Sub
            End If
            bGenerated = True
        End If

        If sender.Equals(tmuGenBld) Or sender.Equals(tmuGenBldLd) Then
            ' The wait runs only after code generation succeeded in this same click and only when
            ' the project's BuildDely is positive.
            If bGenerated AndAlso CMainCtrl.CurPrj.BuildDely > 0 Then
                CCommon.Wait(CMainCtrl.CurPrj.BuildDely)
            End If
            If Not CMainCtrl.BuildCmd() Then
                Exit Sub
            End If
            CMsgMgr.ViewInfo(CMainMsgRes.BUILD_CMD_FINISHED, "", "", "")
        End If

        If sender.Equals(tmuGenBldLd) Then
            If CMainCtrl.LoadCmd() Then
                CMsgMgr.ViewInfo(CMainMsgRes.LOAD_CMD_FINISHED, "", "", "")
            End If
        End If
    End Sub

    Private Sub mnuGenDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmuGenDoc.Click
    End Sub

    Private Sub mnuFileMultiPrjLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileMultiPrjLoadJp.Click, mnuFileMultiPrjLoadEn.Click
        ' The Japanese item opens the multi-project in Japanese; every other sender, which here
        ' means the English item, opens it in English.
        If sender.Equals(mnuFileMultiPrjLoadJp) Then
            MainCtrl.OpenMultiPrj(CComResBase.ELang.JP)
        Else
            MainCtrl.OpenMultiPrj(CComResBase.ELang.EN)
        End If
    End Sub

    Private Sub mnuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditSearch.Click, mnuEditReplaceOne.Click, mnuEditReplaceMulti.Click
        If sender.Equals(mnuEditSearch) Then
            ' Each of the three Edit items opens the same search form in its own mode: search,
            ' single-word replace or multi-word replace.
            CMainCtrl.ViewSearchForm(CMainCtrl.ESrchMode.SEARCH)
        ElseIf sender.Equals(mnuEditReplaceOne) Then
            CMainCtrl.ViewSearchForm(CMainCtrl.ESrchMode.ONE_REPLACE)
        ElseIf sender.Equals(mnuEditReplaceMulti) Then
            CMainCtrl.ViewSearchForm(CMainCtrl.ESrchMode.MULTI_REPLACE)
        End If
    End Sub

    '******************************************************************************
    '   機能　：　プロジェクトメニューアイテムクリック
    '   返り　：　なし
    '   機能説明：　モデルマネージャーを表示する
    '   備考　：　
    '******************************************************************************
    Private Sub pPrjMdlMgrClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag of the clicked entry holds the project object that AddLoadedPrj stored; its
        ' model manager window is shown again.
        CType(CType(sender, MenuItem).Tag, PrjInfo).ReviewMdlMgrForm()
    End Sub

    Private Sub mnuFileMultiPrjStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileMultiPrjStart.Click
        ' The check mark holds the mode. Turning it off hides the submenus, unhooks every project
        ' entry before clearing them, and tells the controller the mode has ended. Turning it on
        ' shows the submenus and starts the mode.
        If Me.mnuFileMultiPrjStart.Checked Then
            '多重プロジェクト無効
            '表示制御
            Me.mnuFileMultiPrjLoad.Visible = False
            Me.mnuFileMultiPrjMdlMgr.Visible = False
            Me.mnuFileMultiPrjStart.Checked = False
            '認識中のプロジェクトクリア
            With Me.mnuFileMultiPrjMdlMgr.MenuItems
                For i As Integer = 0 To .Count - 1
                    RemoveHandler .Item(i).Click, AddressOf pPrjMdlMgrClick
                Next
            End With
            Me.mnuFileMultiPrjMdlMgr.MenuItems.Clear()

            MainCtrl.MultiPrjEnd()
        Else
            '多重プロジェクト有効 
            '表示制御
            Me.mnuFileMultiPrjLoad.Visible = True
            Me.mnuFileMultiPrjMdlMgr.Visible = True
            Me.mnuFileMultiPrjStart.Checked = True

            MainCtrl.MultiPrjStart()
        End If

    End Sub

    Private Sub tmuFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmuFont.SelectedIndexChanged, tmuFontSize.SelectedIndexChanged
        ' Does nothing when no text control is targeted or no font name is selected.
        If IsNothing(Me.m_oCurTextCtrl) Then Exit Sub

        If Me.tmuFont.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim sName As String = CStr(Me.tmuFont.SelectedItem)
        ' CInt of a missing selection gives 0, so with no size chosen the size falls back to 9 and
        ' the box shows "9".
        Dim iSize As Integer = CInt(Me.tmuFontSize.SelectedItem)
        If iSize <= 0 Then
            iSize = 9
            Me.tmuFontSize.SelectedItem = iSize & ""
        End If

        Dim oFont As Drawing.Font = CCommon.GetFont(sName, iSize)
        ' A disposed target is dropped without receiving the font, so later changes are ignored
        ' until SetCurText supplies a new control.
        If Me.m_oCurTextCtrl.IsDisposed Then
            '無効オブジェクトの場合は参照を破棄する
            Me.m_oCurTextCtrl = Nothing
        Else
            Me.m_oCurTextCtrl.SetTextFont(oFont)
        End If

    End Sub

    Private Sub mnuToolOpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolOpt.Click
        ' Opens the edit form for the application configuration.
        CMainCtrl.AppConfInfo.ViewEditForm()
    End Sub


#Region "　IMainFormの実装"
    Public Sub ShowInChild(ByVal v_frmForm As Form) Implements IMainForm.ShowInChild
        ' Makes the form an MDI child of this window before showing it, so it opens inside the
        ' main window.
        v_frmForm.MdiParent = Me
        v_frmForm.Show()
    End Sub

    Public Sub ShowFront() Implements IMainForm.ShowFront
        Me.BringToFront()
    End Sub

    Private Sub mnuModeler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModeler.Click
        ' The menu item and the toolbar button both show the current project's model manager
        ' window.
        MainCtrl.ViewCurMdlMgrForm()
    End Sub

    Private Sub tmuMdlMgr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmuMdlMgr.Click
        MainCtrl.ViewCurMdlMgrForm()
    End Sub
#End Region


End Class
