' Static controller that owns the open project, the main window and a list of projects loaded side
' by side, and routes every project lifecycle action through them. ApStart runs Init, reads the
' command line and calls OpenApp, which loads either the command-line project or the last-used
' path. A successful open goes LoadPrj, then LoadCurPrj, then PrjOpenedOprt. ClosePrj offers to
' save, tears down child windows and clears ms_infCurPrj. Several actions that replace the project
' call ClosePrj first and stop when the user cancels, and the status and progress methods forward
' to the main form, so ApStart must have set ms_frmAppMain before they run.
Imports Models
Imports Models.Mdl
Imports Util

Public Class MainCtrl
    ''' <summary>
    ''' Current project, or Nothing when none is open. LoadCurPrj and CreatePrj copy it into
    ''' CMainCtrl.CurPrj, which ClosePrj does not clear, so the two can differ after a close.
    ''' </summary>
    Private Shared ms_infCurPrj As PrjInfo
    ''' <summary>
    ''' Main window assigned in ApStart. Every menu, status and progress call in this class
    ''' dereferences it without a check.
    ''' </summary>
    Private Shared ms_frmAppMain As IMainForm

    '表示中のモデル差分一覧をクリアするためにリストを保持
    Private Shared ms_lstDiffInfoList As CComMdlViewInfoList
#Region "プロパティ"
    '==============================================================================
    Public Shared Property CurPrj() As PrjInfo
        Get
            Return ms_infCurPrj
        End Get

        Set(ByVal value As PrjInfo)
            ms_infCurPrj = value
        End Set
    End Property
    Public Shared ReadOnly Property CurModeler() As FModeler
        Get
            ' Reads through ms_infCurPrj without a Nothing check, so it may only be used while a
            ' project is open.
            Return ms_infCurPrj.MdlMgrForm
        End Get
    End Property
    Public Shared ReadOnly Property MainFrm() As IMainForm
        Get
            Return ms_frmAppMain
        End Get
    End Property

    '多言語化モードか
    '==============================================================================
    Private Shared ms_bMultiLangMode As Boolean = False
    Public Shared ReadOnly Property MultiLangMode() As Boolean
        Get
            Return ms_bMultiLangMode
        End Get
    End Property

    'プロジェクトリスト
    '==============================================================================
    Private Shared ms_lstMultiPrjList As New CList
    ''' <summary>
    ''' Holds the projects added by OpenMultiPrj. MultiPrjChkAndRemove matches entries by exact
    ''' project file path.
    ''' </summary>
    Public Shared ReadOnly Property MultiPrjList() As CList
        Get
            Return ms_lstMultiPrjList
        End Get
    End Property

    '多言語間差分チェック中か
    '==============================================================================
    Private Shared ms_bMultiLangDiffChk As Boolean = False
    ''' <summary>
    ''' True only while the first ChkModelDiffForMultiLang overload runs, so code it calls can tell
    ''' that a cross-project diff is in progress.
    ''' </summary>
    Public Shared ReadOnly Property MultiLangDiffChk() As Boolean
        Get
            Return ms_bMultiLangDiffChk
        End Get
    End Property

    '多言語間での差分チェック時にノーコードへの変更も監視するかどうか
    '==============================================================================
    Private Shared ms_bNoCodeDiffChk As Boolean = False
    ''' <summary>
    ''' Copied from v_bNoCodeCheck by either ChkModelDiffForMultiLang overload and kept until the
    ''' next call.
    ''' </summary>
    Public Shared ReadOnly Property NoCodeDiffChk() As Boolean
        Get
            Return ms_bNoCodeDiffChk
        End Get
    End Property

    'モデル差分一覧リスト
    '==============================================================================
    Public Shared ReadOnly Property DiffInfoList() As CComMdlViewInfoList
        Get
            ' Nothing until the first diff check. After that it is a fresh list built by each
            ' ChkModelDiffForMultiLang run.
            Return ms_lstDiffInfoList
        End Get
    End Property


#End Region

#Region "アプリケーション関連操作"

    ''' <summary>
    ''' Returns the project path given on the command line, or an empty string. Entry 0 of
    ''' GetCommandLineArgs is the program itself, so fewer than two entries means no arguments.
    ''' Otherwise each -Lang= option sets CMainCtrl.AppLang and each -Prj= option overwrites the
    ''' result, so the last one wins. Example: -Lang=JPN -Prj=a.gpj -Prj=b.gpj selects Japanese and
    ''' returns b.gpj.
    ''' </summary>
    Public Shared Function GetCommandParam() As String
        Dim sCmd As String = ""
        Dim sParams() As String
        Dim sLastPrjPath As String = ""
        sParams = System.Environment.GetCommandLineArgs()
        If sParams.Length < 2 Then
            Return ""
        End If

        '指定がGPJファイル１つであった旧仕様への対応
        If sParams.Length = 2 AndAlso sParams(1).ToLower.EndsWith(MainDef.PRJ_FILE_EXT) = True AndAlso sParams(1).StartsWith("-") = False Then
            Return sParams(1)
        End If

        For i As Integer = 1 To sParams.Length - 1
            Dim sParam As String = sParams(i)

            If sParam.StartsWith("-Lang=") Then
                Dim sDefLng As String() = sParam.Split(New Char() {"="})
                ' The comparison is case-sensitive, and values other than JPN or ENG leave AppLang
                ' as it was.
                If sDefLng(1) = "JPN" Then
                    CMainCtrl.AppLang = CComResBase.ELang.JPN
                ElseIf sDefLng(1) = "ENG" Then
                    CMainCtrl.AppLang = CComResBase.ELang.ENG
                End If
            ElseIf sParam.StartsWith("-Prj=") Then
                Dim sPrjInfo As String() = sParam.Split(New Char() {"="})
                ' Only the text between the first and any second '=' is kept as the path.
                sLastPrjPath = sPrjInfo(1)
            End If
        Next
        Return sLastPrjPath
    End Function

    '==============================================================================
    Public Shared Sub Init()
        ' Pushes this application's constants from MainDef into CMainCtrl and CPrjInfo.
        ' pNewPrjPathChk and ChangeToSharedPrj later build file patterns and names from
        ' CPrjInfo.PRJ_FILE_EXT.
        CMainCtrl.Init()
        CMainCtrl.ApTitle = MainDef.TOOL_NAME
        CMainCtrl.UsrDirNm = MainDef.AP_USR_DIR_NM
        CMainCtrl.AppLang = MainDef.APP_LANG

        CPrjInfo.PRJ_FILE_EXT = MainDef.PRJ_FILE_EXT
    End Sub
    '==============================================================================
    Public Shared Function ApStart(ByVal v_frmMain As System.Windows.Forms.Form) As Boolean
        ' Init runs before GetCommandParam, so a -Lang option overrides the APP_LANG default
        ' assigned in Init.
        Init()
        ms_frmAppMain = v_frmMain

        Dim sLastPrjPath As String = GetCommandParam()
        ' The command line is read before CMainCtrl.InitApp. If InitApp fails, no project is
        ' opened, yet ApStart still returns True.
        If CMainCtrl.InitApp(v_frmMain) = False Then
            Return True
        End If

        OpenApp(sLastPrjPath)

        Return True
    End Function

    '===============================================================================
    '名称        :ViewCurMdlMgrForm
    '内容        :アクティブなモデラーフォームを表示する
    '===============================================================================
    Public Shared Sub ViewCurMdlMgrForm()
        ' Does nothing when no project is open.
        If IsNothing(CurPrj) = True Then
            Return
        End If

        With CurPrj
            ' An already displayed modeler is only brought to the front, so it is never shown
            ' twice.
            If .MdlMgrFormIsDisplayed = True Then
                .MdlMgrForm.BringToFront()
            Else
                ViewMdlMgrForm(.MdlMgrForm)
            End If
        End With

    End Sub

    '==============================================================================
    Public Shared Sub ViewMdlMgrForm(ByVal v_frmMdlMgr As FModeler)
        With v_frmMdlMgr
            ' In multi-language mode the start position is left as the form has it. Otherwise it
            ' is forced to Manual.
            If MultiLangMode = False Then
                .StartPosition = Windows.Forms.FormStartPosition.Manual
            End If
            ' The modeler becomes an MDI child of the main form before it is shown, and it is then
            ' registered through CMainCtrl.MainFrm.AddNewWin.
            .MdiParent = MainFrm
            .Show()
        End With

        CMainCtrl.MainFrm.AddNewWin(v_frmMdlMgr)
    End Sub
    '==============================================================================
    Public Shared Sub ResetMdlMgrForm()
        If IsNothing(CurPrj) = True Then
            Exit Sub
        End If

        ' Requires an open project. Rebuilding the modeler is delegated to the project through
        ' ReviewMdlMgrForm.
        CurPrj.ReviewMdlMgrForm()
    End Sub

    '==============================================================================
    Public Shared Function OpenApp(ByVal v_sPrjPath As String) As Boolean
        Dim sLastPrjPath As String

        ' A non-empty argument path wins over AppConfInfo.LastPrjPath. When both are empty, or
        ' loading fails, the current project is cleared and False is returned without a message.
        sLastPrjPath = CMainCtrl.AppConfInfo.LastPrjPath

        If v_sPrjPath.Length > 0 Then sLastPrjPath = v_sPrjPath

        If sLastPrjPath.Length > 0 Then
            If pOpenPrjSub(sLastPrjPath) = False Then
                ms_infCurPrj = Nothing
                Return False
            End If
            ViewCurMdlMgrForm()
            ' Project menus are enabled only after the modeler has been shown.
            ms_frmAppMain.ChangePrjMenu(True)
        Else
            ms_infCurPrj = Nothing
            Return False
        End If

        Return True
    End Function

    '===================================================================
    Public Shared Sub TermApp()
        ' Application settings are stored before logging is shut down.
        CMainCtrl.StoreApConf()
        CLogMgr.Term()
    End Sub

#End Region

#Region "プロジェクト操作"

    '==============================================================================
    ''' <summary>
    ''' 現在のプロジェクトを開き直す（未保存の変更を破棄する）
    ''' </summary>
    Public Shared Sub CancelLocalMod()
        ' Requires an open project. The path is captured first because ClosePrj sets ms_infCurPrj
        ' to Nothing. ClosePrj may prompt to save a changed model, and cancelling there abandons
        ' the reload.
        Dim sPrjPath As String = ms_infCurPrj.PrjFilePath
        'プロジェクトを閉じる
        If ClosePrj() = False Then
            Return
        End If

        'モデルを再ロードする
        If LoadCurPrj(sPrjPath) = False Then
            CMsgMgr.ViewErr(CMainMsgRes.FAILED_TO_READ_PRJ, "", "", "")
            Return
        End If

        '再表示
        ResetMdlMgrForm()
        ms_frmAppMain.ChangePrjMenu(True)
    End Sub
    '==============================================================================
    ''' <summary>
    ''' 共有リポジトリ上のプロジェクトを読み込む
    ''' </summary>
    Public Shared Sub LoadFromSharedPrj()
        'ローカルプロジェクト配置先フォルダの入力
        Dim sSharedPrjPath As String
        ' An empty result from either the folder prompt or the local ID prompt means the user
        ' cancelled, and nothing changes.
        sSharedPrjPath = CComAp.InputPrjPath(True, CMainWordRes.Inst.SELECT_SHARED_PRJ, "")
        If sSharedPrjPath.Length = 0 Then
            Exit Sub
        End If

        'ローカルIDの入力
        Dim sLocalId As String
        sLocalId = pInputLocalIdForShared()
        If sLocalId.Length = 0 Then
            Exit Sub
        End If

        Dim infPrjBk As CPrjInfo

        ' ClosePrj sets ms_infCurPrj to Nothing, so the reference is saved and restored. The
        ' closed project object is then reused and re-stored at the shared location.
        infPrjBk = ms_infCurPrj
        'プロジェクトを閉じる
        If ClosePrj() = False Then
            Exit Sub
        End If

        ms_infCurPrj = infPrjBk


        ' Works on CMainCtrl.CurPrj, which ClosePrj leaves set, after ClosePrj has already closed
        ' its model.
        With CMainCtrl.CurPrj
            .IsSharedPrj = True
            .SharedPrjPath = sSharedPrjPath
            .LocalEditorNm = sLocalId

            '指定された位置に共有プロジェクトを再構築する。
            If .StorePrjAndMdl() = False Then
                ' If the store fails, the method exits before the modeler and menus are refreshed.
                Exit Sub
            End If
        End With

        '再表示
        ResetMdlMgrForm()
        ms_frmAppMain.UpdateSharedPrjMenu(ms_infCurPrj)

        ms_frmAppMain.ChangePrjMenu(True)
    End Sub

    '==============================================================================
    Public Shared Sub GetLatestInfoFromSharedPrj()


        ''プロジェクトを閉じる
        If ClosePrj() = False Then
            Exit Sub
        End If

        '最新のプロジェクトを再ロード（共有プロジェクトの情報がリロードされる）
        If LoadCurPrj(CMainCtrl.AppConfInfo.LastPrjPath) = False Then
            CMsgMgr.ViewErr(CMainMsgRes.FAILED_TO_READ_PRJ, "", "", "")
            Exit Sub
        End If

        '再表示
        ResetMdlMgrForm()
        ms_frmAppMain.ChangePrjMenu(True)

    End Sub


    '===============================================================================
    '概要        :現モデルのインポート
    '===============================================================================
    Public Shared Function ImportMdl() As Boolean
        ' Returns False when the file dialog is cancelled. Otherwise it closes the form opened
        ' through CMainCtrl.ClosePfLinkForm and imports with messages enabled.
        Dim sDirTitle As String
        Dim sPath As String

        sDirTitle = CWordRes.Inst.MODEL_DATA()

        sPath = CComAp.GetImpExpMdlFileByDlg(True, sDirTitle, "")
        If sPath.Length = 0 Then
            Return False
        End If

        'フォームを閉じる
        CMainCtrl.ClosePfLinkForm()

        Return ImportMdl(sPath, True)
    End Function

    '===============================================================================
    '概要        :現モデルのインポート
    '===============================================================================
    Public Shared Function ImportMdl(ByVal v_sImportPath As String, ByVal v_bWithMsg As Boolean) As Boolean
        ' The file is read as XML and must have a root named Exported. If not, a warning is shown
        ' and False is returned before any window is touched. Child windows are closed before the
        ' model changes. A Main child whose TargetKind is Pf replaces the Pf model, and anything
        ' else imports the Sub child into the current model. Once the root check passes, the
        ' result is True.
        Dim xmlWork As New CXml
        Dim nd As CXml.NodeTree
        Dim ndMain As CXml.NodeGroup
        Dim ndSub As CXml.NodeTree

        'XMLファイル読み込み
        nd = xmlWork.LoadData(v_sImportPath)

        'エクスポートファイルかどうかの確認
        If nd.Nm <> "Exported" Then
            CMsgMgr.ViewWarn(CMainMsgRes.INVALID_EXPORT_FILE, "", "", "")
            Return False
        End If

        'フォームを閉じる
        CMainCtrl.MainFrm.CloseChildForm(True)

        CMainCtrl.SetStatusMsg(CMainMsgRes.IMPORTING_MODEL)

        'モデル本体の取得
        ndMain = nd.GetChild("Main")

        'モデルの復元
        If ndMain.GetAttr("TargetKind") = "Pf" Then
            Dim bMakeNew As Boolean = True

            ' Only when the export has PF_REG and lacks PF_CONF is the user asked. A Yes answer
            ' passes bMakeNew = False to ExchangePfMdl, and any other answer keeps True.
            If ndMain.ChildExists("PF_REG") = True And ndMain.ChildExists("PF_CONF") = False Then
                If CMsgMgr.ViewConfirmYesNo(CMainMsgRes.RESET_PFIF, False) = CMsgMgr.EKindYesNoCan.Yes Then
                    bMakeNew = False
                End If
            End If

            With CMainCtrl.CurPrj
                ' Clears NoPf so the project carries the imported Pf model.
                If .NoPf = True Then
                    .NoPf = False
                End If
            End With

            CMainCtrl.CurMdlCtrl.ExchangePfMdl(ndMain, bMakeNew, v_bWithMsg)

            ' The modeler window is rebuilt only on the Pf path.
            ResetMdlMgrForm()

        Else
            ndSub = nd.GetChild("Sub")
            CMainCtrl.CurMdlCtrl.ImportMdl(ndSub)
        End If

        ' Clears the status message.
        CMainCtrl.SetStatusMsg("")

        Return True
    End Function

    '==============================================================================
    Public Shared Function ExportMdl(ByVal v_recIMdl As IRecAcsCom) As Boolean
        Dim sDirTitle As String
        Dim sPath As String
        Dim bRes As Boolean

        sDirTitle = CWordRes.Inst.MODEL_DATA()

        sPath = CComAp.GetImpExpMdlFileByDlg(False, sDirTitle, "")
        If sPath.Length = 0 Then
            Return False
        End If

        bRes = v_recIMdl.MyCtrl.ExportMdl(v_recIMdl, sPath)
        If bRes = True Then
            CMainCtrl.ViewMsg(CMainMsgRes.EXPORT_SUCCESS, CFileIo.Inst.ParentDir(sPath), True, False, False)
        Else
            CMsgMgr.ViewErr(CMainMsgRes.EXPORT_FAIL, "", "", "")
        End If

        Return bRes
    End Function

    ' プロジェクトをオープンした後の処理をまとめる
    '=========================================================================================
    Public Shared Sub PrjOpenedOprt()
        ' Shared follow-up for pOpenPrjSub, OpenMultiPrj and SavePrjAs, and it requires
        ' ms_infCurPrj to be set. The project path goes into the recent list, the settings are
        ' stored immediately, and the recent-projects menu is redrawn from that list.
        ms_frmAppMain.ChangePrjMenu(True)

        '過去に使用したプロジェクトのリストに追加
        CMainCtrl.AppConfInfo.AddPastPrjPath(ms_infCurPrj.PrjFilePath)
        CMainCtrl.StoreApConf()
        ms_frmAppMain.UpdatePastPrjMenu(CMainCtrl.AppConfInfo.PastPrjPathList)

        '現在開いているプロジェクトの言語モードをセットする
        CModelsCtlr.Inst.IsJava = CurPrj.IsJavaLike

        ViewCurMdlMgrForm()
    End Sub

    '==============================================================================
    Public Shared Function OpenMultiPrj(ByVal v_eLang As CComResBase.ELang) As Boolean
        ' Loads an additional project for language v_eLang into MultiPrjList and makes it current
        ' without calling ClosePrj. If the same path is already listed, that entry is removed and
        ' its model closed first, so reopening replaces it instead of duplicating it.
        Dim sPath As String
        Dim infPrj As PrjInfo

        sPath = CComAp.InputPrjPath(True, "Project", "")
        If sPath.Length = 0 Then
            Return False
        End If

        infPrj = MultiPrjChkAndRemove(sPath)
        If IsNothing(infPrj) = False Then
            infPrj.CloseMdl()
        End If

        infPrj = LoadPrj(sPath)
        If IsNothing(infPrj) = True Then
            CMsgMgr.ViewErr(CMainMsgRes.FAILED_TO_READ_PRJ, "", "", "")
            Return False
        End If

        '言語種別の設定
        infPrj.Lang = v_eLang

        'プロジェクトリストに追加
        ms_lstMultiPrjList.Add(infPrj)

        'オープン済プロジェクト一覧へ追加
        MainFrm.AddLoadedPrj(infPrj)

        ' From here on the newly loaded project is current. Its model is loaded only when
        ' NeedConvert is False.
        ms_infCurPrj = infPrj

        With ms_infCurPrj
            'コンバート
            If .NeedConvert = False Then
                'モデルの読み込み
                .LoadMdlAndGenMdl()
            End If
        End With

        ' PrjOpenedOprt refreshes the menus and recent list and shows the modeler for the new
        ' project.
        PrjOpenedOprt()
        Return True
    End Function

    '==============================================================================
    Public Shared Function SavePrjAs() As Boolean
        ' Requires an open project. The project is moved to a folder accepted by GetNewPrjPath and
        ' recorded as the last path. PrjOpenedOprt then refreshes the menus and recent list before
        ' the save writes to the new location.
        Dim sPrjPath As String

        sPrjPath = GetNewPrjPath()
        If sPrjPath.Length = 0 Then
            Return False
        End If
        ms_infCurPrj.ChangePath(sPrjPath)
        CurModeler.UpdateRootNm()

        CMainCtrl.AppConfInfo.LastPrjPath = ms_infCurPrj.PrjFilePath

        PrjOpenedOprt()
        SavePrj()

        Return True
    End Function

    '===============================================================================
    '名称        :pOpenPrjSub
    '内容        :プロジェクトのオープン後の処理のうちプロジェクトクラスに
    '             依存するものを行う
    '===============================================================================
    Private Shared Function pOpenPrjSub(ByVal v_sPrjPath As String) As Boolean
        ' Sets the status message while loading. If LoadCurPrj fails it has already cleared the
        ' status message and LastPrjPath.
        SetStatusMsg(CMainMsgRes.LOAD_PRJ)

        If LoadCurPrj(v_sPrjPath) = False Then
            Return False
        End If

        PrjOpenedOprt()
        ClearStatusMsg()

        ' Old-model conversion is attempted only when CMainCtrl.MainFrm.Loaded() returns True.
        If CMainCtrl.MainFrm.Loaded() = True Then
            CMainMdlConvert.ConverIfOldMdl(CMainCtrl.CurPrj)
        End If

        Return True
    End Function

    '==============================================================================
    Public Shared Function OpenPrj(ByVal v_sPrjPath As String) As Boolean
        ' The current project is closed first. If loading then fails, no project remains open and
        ' an error is shown.
        If ClosePrj() = False Then
            Return False
        End If

        If pOpenPrjSub(v_sPrjPath) = False Then
            CMsgMgr.ViewErr(CMainMsgRes.FAILED_TO_READ_PRJ, "", "", "")
            Return False
        End If

        Return True
    End Function

    '==============================================================================
    Public Shared Function OpenPrj() As Boolean
        Dim sPrjPath As String

        ' An empty path means the dialog was cancelled, and False is returned.
        sPrjPath = CComAp.InputPrjPath(True, CMainWordRes.Inst.OPEN_PROJECT, "")
        If sPrjPath.Length = 0 Then
            Return False
        End If

        If OpenPrj(sPrjPath) = False Then
            Return False
        End If

        Return True
    End Function

    '==============================================================================
    Public Shared Function CreatePrjFromPrj(ByVal v_sPrjPath As String, ByVal v_sBasePrjPath As String) As Boolean
        ' Opens the base project, then ResetInfo(v_sPrjPath, False) retargets it to the new path
        ' and the modeler root name is refreshed. CurPrj on the following line is MainCtrl's own
        ' property, so that assignment copies ms_infCurPrj into CMainCtrl.
        If OpenPrj(v_sBasePrjPath) = False Then
            Return False
        End If

        ms_infCurPrj.ResetInfo(v_sPrjPath, False)
        CurModeler.UpdateRootNm()

        '現在開いているプロジェクトを設定する
        CMainCtrl.CurPrj = CurPrj

        Return True
    End Function

    '==============================================================================
    Public Shared Function LoadCurPrj(ByVal v_sPrjPath As String) As Boolean
        ' Overwrites ms_infCurPrj with the result of LoadPrj, so a failure leaves it Nothing.
        ' LastPrjPath is also emptied, so OpenApp will not fall back to that path.
        ms_infCurPrj = LoadPrj(v_sPrjPath)
        If IsNothing(ms_infCurPrj) = True Then
            CMainCtrl.AppConfInfo.LastPrjPath = ""
            ClearStatusMsg()
            Return False
        End If

        With ms_infCurPrj
            'コンバート
            If .NeedConvert = False Then
                'モデルの読み込み
                .LoadMdlAndGenMdl()
            End If
        End With

        ' The shared-project menu is refreshed before CMainCtrl.CurPrj is assigned.
        ms_frmAppMain.UpdateSharedPrjMenu(ms_infCurPrj)

        '現在開いているプロジェクトを設定する
        CMainCtrl.CurPrj = ms_infCurPrj

        Return True
    End Function

    '===============================================================================
    '名称        :LoadPrj
    '内容        :プロジェクトの読み込み
    '===============================================================================
    Public Shared Function LoadPrj(ByVal v_sPrjPath As String) As PrjInfo
        ' Returns Nothing when the file is missing or LoadConf fails. It never touches
        ' ms_infCurPrj, so OpenMultiPrj can load a project without replacing the current one
        ' first.
        Dim infPrj As PrjInfo

        If New CFileIo().FileExists(v_sPrjPath) = False Then
            Return Nothing
        End If


        infPrj = New PrjInfo

        'プロジェクト情報の読み込み
        If infPrj.LoadConf(v_sPrjPath) = False Then
            Return Nothing
        End If

        Return infPrj
    End Function

    '==============================================================================
    Public Shared Sub SavePrj()
        '開かれているすべてのウィンドウのデータを現モデルに反映
        MainFrm.ModChkRecChildForm()

        '処理メッセージの追加
        CMainCtrl.SetStatusMsg(CMainMsgRes.STORE_PRJ)

        ' The changed flag and status message are cleared only when Save succeeds. After a failed
        ' save, ReqMdlStore keeps prompting and the STORE_PRJ message stays visible.
        If CurPrj.Save() = True Then
            '現モデルの変更状態を保存された状態としてクリアする
            CurPrj.MdlCtrl.ResetMdlChanged()
            CMainCtrl.SetStatusMsg("")
        End If
    End Sub

    '==============================================================================
    Public Shared Function ClosePrj() As Boolean

        ' Returns True when nothing is open. The save prompt comes first, and Cancel returns False
        ' with everything left open. The project is then dropped from MultiPrjList and its changed
        ' flag reset so closing windows raises no change events. PrjClosing stays True while the
        ' windows and the model are torn down, and ms_infCurPrj is cleared last.
        If IsNothing(ms_infCurPrj) = True Then
            Return True
        End If

        If ReqMdlStore() = False Then
            Return False
        End If

        '多言語管理中のプロジェクト一覧からも削除（ユーザー画面上で忘れ去られていることもあるので）
        MultiPrjChkAndRemove(ms_infCurPrj.PrjFilePath)

        '現モデルの変更状態をクリア
        '（ウィンドウ破棄時に不要なイベントが投げられるのを防ぐため）
        ms_infCurPrj.MdlCtrl.ResetMdlChanged()

        '閉じるメッセージを送出
        CMainCtrl.PrjClosing = True

        '開かれているすべてのウィンドウを破棄
        ms_frmAppMain.CloseChildForm()

        'メニュー内容の変更
        ms_frmAppMain.ChangePrjMenu(False)

        'モデル管理フォームを閉じる
        CurPrj.CloseMdl()

        '閉じるメッセージを消去
        CMainCtrl.PrjClosing = False

        ms_infCurPrj = Nothing

        Return True
    End Function

    '==============================================================================
    Public Shared Function NewPrj() As Boolean
        ' Shows the new-project wizard modally, centred on the screen.
        Dim frmWz As New AP.Wiz.FNewPrj

        With frmWz
            .StartPosition = FormStartPosition.CenterScreen
            .ViewModal()
        End With

    End Function

    '===============================================================================
    '概要        :指定されたパスでプロジェクトを作成する
    '===============================================================================
    Public Shared Function CreatePrj(ByVal v_sPrjPath As String) As Boolean
        'プロジェクトを閉じる
        If ClosePrj() = False Then
            ' After closing the current project, pMakeNewPrjConf replaces ms_infCurPrj with a new
            ' project whose configuration is written for v_sPrjPath. LoadConf reads it back before
            ' the default model is loaded and InitPrj runs.
            Return False
        End If

        'プロジェクト構成ファイルの作成
        pMakeNewPrjConf(v_sPrjPath)


        'コンフィグファイルの読み込み
        If ms_infCurPrj.LoadConf() = False Then
            CMsgMgr.ViewErr(CMainMsgRes.FAILED_TO_READ_PRJ, "", "", "")
            Return False
        End If

        '参照プロジェクトをコピー後、または、デフォルトのモデルの読み込み
        ms_infCurPrj.LoadDefMdl()

        '初期処理
        ms_infCurPrj.InitPrj()

        '現在開いているプロジェクトを設定する
        CMainCtrl.CurPrj = CurPrj

        Return True
    End Function

#End Region

#Region "多言語化モード用"

    '==============================================================================
    Public Shared Function MultiPrjStart() As Boolean
        '一旦プロジェクトを閉じる
        If ClosePrj() = False Then
            ' The multi-language flag is set only after the current project has been closed
            ' successfully.
            Return False
        End If

        ms_bMultiLangMode = True
        Return True
    End Function

    '==============================================================================
    Public Shared Sub MultiPrjEnd()

        ' Only clears the flag. Projects already in MultiPrjList stay loaded.
        ms_bMultiLangMode = False
    End Sub


    '==============================================================================
    Public Shared Function MultiPrjChkAndRemove(ByVal v_sPrjPath As String) As CPrjInfo
        ' Linear search with exact, case-sensitive path matching. The first match has its modeler
        ' form closed, is removed from the list and from the main form's loaded-project list, and
        ' is returned. Returning inside the loop means no index is visited after Remove shifts the
        ' later entries. If no entry matches, the result is Nothing.
        Dim infPrj As PrjInfo = Nothing
        With MultiPrjList
            For i As Integer = 0 To .Count - 1
                infPrj = .Item(i)
                If infPrj.PrjFilePath.Equals(v_sPrjPath) = True Then
                    infPrj.CloseMdlMgrForm()
                    .Remove(i)

                    '開いているプロジェクト一覧から削除
                    CMainCtrl.MainFrm.RemoveLoadedPrj(infPrj)

                    Return infPrj
                End If
            Next
        End With

        Return Nothing
    End Function
#End Region

#Region "共有プロジェクト操作用"

    '==============================================================================
    Public Shared Function ChangeToSharedPrj() As Boolean
        Dim sNewPrjPath As String
        ' An empty path from the folder dialog, or an empty local ID, aborts the conversion with
        ' False.
        sNewPrjPath = GetNewPrjPath()
        If sNewPrjPath.Length = 0 Then
            Return False
        End If

        'ローカルIDの入力
        Dim sLocalId As String
        sLocalId = pInputLocalIdForShared()
        If sLocalId.Length = 0 Then
            Return False
        End If

        Dim sPrjFileNm As String
        ' The project file name is GetFileNm of the chosen folder, plus a dot and
        ' CPrjInfo.PRJ_FILE_EXT. SharedPrjPath is that folder joined with this file name.
        sPrjFileNm = CFileIo.Inst.GetFileNm(sNewPrjPath)
        sPrjFileNm = sPrjFileNm & "." & CPrjInfo.PRJ_FILE_EXT


        With CMainCtrl.CurPrj
            .IsSharedPrj = True
            .SharedPrjPath = sNewPrjPath & "\" & sPrjFileNm
            .LocalEditorNm = sLocalId

            ''更新日付を更新
            .UpdateTime = CCommon.GetDateTime()
            ' The project and its model are stamped with the same update time before anything is
            ' stored.
            .MdlCtrl.ResetUpdateTime(.UpdateTime)

            ' Stored first into the new shared folder under the built file name, then once more
            ' through the parameterless overload. InitSharedEditingFile runs only after both
            ' succeed.
            If .StorePrjAndMdl(sNewPrjPath, sPrjFileNm) = False Then
                Return False
            End If

            If .StorePrjAndMdl() = False Then
                Return False
            End If

            .InitSharedEditingFile()
        End With

        CurModeler.UpdateRootNm()

        '画面表示の更新
        ms_frmAppMain.UpdateSharedPrjMenu(ms_infCurPrj)
        Return True
    End Function

    ' ローカルプロジェクト内のモデルの変更内容を共有プロジェクトに未コミット状態でコピーする
    '==============================================================================
    Public Shared Sub ReflectLocalModToSharedPrj()
        ' The Boolean result of StorePrjAndMdl is not checked here.
        CMainCtrl.CurPrj.StorePrjAndMdl()
    End Sub

#End Region

#Region "内部処理（一般用)"

    '===============================================================================
    '概要        :現在開かれているプロジェクトのモデルが変更されている場合に
    '             その対応を行う
    '返り値      :OK/キャンセルされた
    '===============================================================================
    Public Shared Function ReqMdlStore() As Boolean

        ' Returns True to let the caller continue and False only on Cancel. A Yes answer saves and
        ' then continues whether or not the save succeeded, and No continues without saving.
        If IsNothing(CMainCtrl.CurPrj) = True Then
            Return True
        End If

        If CMainCtrl.CurPrj.MdlCtrl.IsMdlChanged() = True Then
            Select Case CMsgMgr.ViewConfirmYesNo(CMainMsgRes.MODEL_CHANGED, True)
                Case CMsgMgr.EKindYesNoCan.Yes
                    SavePrj()
                Case CMsgMgr.EKindYesNoCan.No
                    Return True
                Case CMsgMgr.EKindYesNoCan.Cancel
                    Return False
                Case Else
                    Exit Function
            End Select
        End If

        Return True
    End Function

#Region "共有プロジェクト関連用"

    '==============================================================================
    Private Shared Function pInputLocalIdForShared() As String
        ' Returns an empty string when the dialog is cancelled. Callers treat any empty ID as an
        ' abort.
        Dim frmLi As New FLocalIdInput

        frmLi.ViewModal()

        If frmLi.Canceled() = True Then
            Return ""
        End If

        Return frmLi.LocalId
    End Function
#End Region

    '===============================================================================
    '名称        :pMakeNewPrjConf
    '内容        :新規プロジェクト用の構成ファイルの作成
    '===============================================================================
    Private Shared Sub pMakeNewPrjConf(ByVal v_sPath As String)

        ' Replaces ms_infCurPrj without closing it, which is why CreatePrj calls ClosePrj first.
        ms_infCurPrj = New PrjInfo

        With ms_infCurPrj
            .ResetInfo(v_sPath, True)
            .StoreConf()
        End With
    End Sub

#End Region

#Region "多言語化用"

    '==============================================================================
    Public Shared Sub ChkModelDiffForMultiLang(ByVal v_infPrjFr As CPrjInfo, _
                                              ByVal v_infPrjTo As CPrjInfo, ByVal v_bNoCodeCheck As Boolean)
        Dim lstDiffList As CComMdlViewInfoList
        Dim iRes As Integer
        Dim sMsg As String
        Dim ctlr As Mdl.CCtlr

        ' The target project's controller compares itself with the source's. Results go into a
        ' fresh list that is published as DiffInfoList before the comparison starts.
        ms_bMultiLangDiffChk = True

        ms_bNoCodeDiffChk = v_bNoCodeCheck

        ctlr = v_infPrjTo.MdlCtrl

        lstDiffList = New CComMdlViewInfoList()
        ms_lstDiffInfoList = lstDiffList

        iRes = ctlr.ChkModelDiffForMultiLang(v_infPrjFr.MdlCtrl, lstDiffList)

        ' A count above zero opens the list in PLAIN mode and then reports the count. Zero shows
        ' the no-difference message.
        If iRes > 0 Then
            sMsg = ""
            CMainCtrl.ViewMdlInfoListForm(lstDiffList, FComListView.EViewMode.PLAIN, sMsg)
            CMsgMgr.ViewInfo(CMainMsgRes.DIFF_COUNT, iRes, "", "")
        Else
            CMsgMgr.ViewInfo(CMainMsgRes.NO_DIFF, "", "", "")
        End If

        ms_bMultiLangDiffChk = False
    End Sub


    '==============================================================================
    Public Shared Sub ChkModelDiffForMultiLang(ByVal v_infPrjFr As CPrjInfo, _
                                               ByVal v_infPrjTo As CPrjInfo, ByVal v_recData As CNode, ByVal v_bNoCodeCheck As Boolean)

        ms_bMultiLangDiffChk = True

        ms_bNoCodeDiffChk = v_bNoCodeCheck

        Throw New Exception("未対応")
    End Sub

    '==============================================================================
    Public Shared Function GetNewPrjPath() As String
        ' Repeats the folder dialog, starting from the current project's folder when one is open.
        ' It stops when pNewPrjPathChk accepts the folder, and returns an empty string if the user
        ' cancels.
        Dim sPath As String
        Dim sMsg As String

        sPath = ""
        If IsNothing(ms_infCurPrj) = False Then
            sPath = ms_infCurPrj.PrjDirPath
        End If

        Do
            sPath = CComAp.GetDirPathByDlg(CMainMsgRes.SPECIFY_PRJ_DIR, sPath)
            If sPath.Length = 0 Then
                Return ""
            End If

            If pNewPrjPathChk(sPath) = True Then
                Exit Do
            End If

            sMsg = CMainMsgRes.OTHER_PRJ_EXISTS
            CMsgMgr.ViewErr(sMsg, "", "", "")
        Loop

        Return sPath

    End Function

    '===============================================================================
    '概要        :新規プロジェクトパスのチェック
    '===============================================================================
    Private Shared Function pNewPrjPathChk(ByVal v_sDirPath As String) As Boolean
        ' A folder is acceptable if it does not exist yet or contains no file with the project
        ' extension. Example: a folder already holding a.gpj returns False, while an empty or
        ' missing folder returns True.
        Dim oFileIo As CFileIo

        oFileIo = CFileIo.Inst
        If oFileIo.DirExists(v_sDirPath) = False Then
            Return True
        End If

        If oFileIo.FileExists(v_sDirPath, "*." & CPrjInfo.PRJ_FILE_EXT) = True Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "ステータスバー用"

    '==============================================================================
    Public Shared Sub SetStatusMsg(ByVal v_sMsg As String)
        ' All status-bar and progress calls forward directly to the main form, so they require
        ' ApStart to have run.
        ms_frmAppMain.SetStatusMsg(v_sMsg)
    End Sub

    'プログレスバーの初期処理
    '==============================================================================
    Public Shared Sub InitProgressBar(ByVal v_iMaxVal As Integer)
        ms_frmAppMain.InitProgressBar(v_iMaxVal)
    End Sub

    '==============================================================================
    Public Shared Sub UpdateProgressBar(ByVal v_iVal As Integer)
        ms_frmAppMain.UpdateProgressBar(v_iVal)
    End Sub

    '==============================================================================
    Public Shared Sub UpdateProgressBar()
        ms_frmAppMain.UpdateProgressBar()
    End Sub

    'プログレスバーの終了処理
    '==============================================================================
    Public Shared Sub TermProgressBar()
        ms_frmAppMain.TermProgressBar()
    End Sub

    '==============================================================================
    Public Shared Sub ClearStatusMsg()
        ' Same effect as SetStatusMsg("").
        ms_frmAppMain.SetStatusMsg("")
    End Sub

#End Region

#Region "遅延多言語用"
    Public Shared Sub SynchronusModel(ByVal v_infPrjFr As PrjInfo, ByVal v_infPrjTo As PrjInfo)
        With v_infPrjTo
            ' The source project's controller pushes its model into the target's controller. The
            ' target then reloads, after the confirmation message has been shown.
            v_infPrjFr.MdlCtrl.SynchronusModel(.MdlCtrl)
            CMsgMgr.ViewInfo("Model Synchronus Done!!", "", "", "")
            .ReloadMdl()
        End With

    End Sub

    Public Shared Sub CopyThroughPrj(ByVal v_infPrjFr As PrjInfo, _
                                           ByVal v_infPrjTo As PrjInfo, ByVal v_recData As CNode)

        MsgBox("未対応:CMainCtrl.CopyThroughPrj")
        v_infPrjTo.ReloadMdl()
    End Sub

#End Region

    '===============================================================================
    '概要        :コード生成
    '===============================================================================
    Public Shared Function CodeGen(ByVal v_bFinishMsg As Boolean) As Boolean
        ' Clears the list form shown through CMainCtrl and sets the generating status message. The
        ' status is cleared whether or not generation succeeds.
        CMainCtrl.ClearMdlInfoListForm()
        SetStatusMsg(CMainMsgRes.GEN_SRC)

        Dim bGenRes As Boolean = CurPrj.CodeGen()
        SetStatusMsg("")

        If bGenRes = False Then
            CMsgMgr.ViewErr(CMainMsgRes.GEN_SRC_FAIL, "", "", "")
            Return False
        Else
            If v_bFinishMsg = True Then
                ' The success message is shown only when v_bFinishMsg is True. It receives the
                ' absolute output folder and the current DispOutFolder setting, and whatever
                ' ViewMsg returns is written back into that setting.
                CMainCtrl.AppConfInfo.DispOutFolder = CMainCtrl.ViewMsg(CMainMsgRes.GEN_SRC_SUCCESS, _
                                                                        CurPrj.GenDirPathAbs, CMainCtrl.AppConfInfo.DispOutFolder, True, False)
            End If
        End If

        Return True
    End Function

End Class
