Imports System.IO

Namespace Models
    ''' <summary>
    ''' フレームワーク側のアプリケーション状態（共有）.
    ''' 現プロジェクト、メインフォーム、アプリケーション設定を保持し、子ウィンドウの表示を受け持つ.
    ''' </summary>
    Public Class CMainCtrl

#Region "Enum, Event"
        ''' <summary>
        ''' Passed to the FSearch constructor by ViewSearchForm.
        ''' </summary>
        Public Enum ESrchMode
            SEARCH
            ONE_REPLACE
            MULTI_REPLACE
        End Enum

        ''' <summary>多数のレコードのタイトルが一度に変わった.</summary>
        Public Shared Event TitleChanged()
#End Region

#Region "共有変数"
        ''' <summary>
        ''' These shared fields are process-wide state; Init puts every one of them back to its
        ''' default.
        ''' </summary>
        Public Shared ApTitle As String = ""
        ''' <summary>
        ''' Used both as the folder name under the application data folder and as the log file's
        ''' base name, so it must be set before InitApp.
        ''' </summary>
        Public Shared UsrDirNm As String = ""
        ''' <summary>
        ''' Read by CComResBase.pGetRes on every text lookup, so changing it switches all texts read
        ''' afterwards.
        ''' </summary>
        Public Shared AppLang As CComResBase.ELang = CComResBase.ELang.ENG
        ''' <summary>
        ''' InitApp puts the message here when the user folder cannot be created.
        ''' </summary>
        Public Shared LastError As String = ""
        Public Shared ApClosing As Boolean = False
        Public Shared PrjClosing As Boolean = False
        ''' <summary>
        ''' Members below use CurPrj without a Nothing check, so a project must be open before
        ''' searching, replacing, building or opening project settings.
        ''' </summary>
        Public Shared CurPrj As CPrjInfo

        Private Shared ms_frmMain As IMainForm
        ''' <summary>
        ''' Init replaces this object, so a reference taken earlier through AppConfInfo keeps the
        ''' old settings.
        ''' </summary>
        Private Shared ms_infAppConf As New CAppConf
        Private Shared ms_infCopy As New CComElmCopy
        ''' <summary>
        ''' Only one list window and one search window are tracked; opening a new one closes the
        ''' previous one first.
        ''' </summary>
        Private Shared ms_frmList As FComListView
        Private Shared ms_frmSearch As FSearch
#End Region

#Region "プロパティ"
        Public Shared ReadOnly Property MainFrm() As IMainForm
            Get
                Return ms_frmMain
            End Get
        End Property

        Public Shared ReadOnly Property AppConfInfo() As CAppConf
            Get
                Return ms_infAppConf
            End Get
        End Property

        Public Shared ReadOnly Property MdlCopyInfo() As CComElmCopy
            Get
                Return ms_infCopy
            End Get
        End Property

        Public Shared ReadOnly Property CurMdlCtrl() As CCtlr
            Get
                ' Throws when no project is open, because CurPrj is then Nothing.
                Return CurPrj.MdlCtrl()
            End Get
        End Property
#End Region

#Region "アプリケーション"
        ''' <summary>共有状態を既定値に戻す.</summary>
        Public Shared Sub Init()
            ApTitle = ""
            UsrDirNm = ""
            AppLang = CComResBase.ELang.ENG
            LastError = ""
            ApClosing = False
            PrjClosing = False
            CurPrj = Nothing
            ' Fresh objects, so settings loaded earlier and any copied record are dropped.
            ms_infAppConf = New CAppConf
            ms_infCopy = New CComElmCopy
        End Sub

        ''' <summary>
        ''' ユーザーフォルダを作り、そこのアプリケーション設定を読み込んでメインフォームを初期化する.
        ''' ユーザーフォルダが使えない場合のみFalse.
        ''' </summary>
        Public Shared Function InitApp(ByVal v_frmMain As Form) As Boolean
            ' The folder must exist before the log and settings files inside it are used, hence
            ' creation comes first and failure stops here.
            Dim sUsrDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), UsrDirNm)
            Try
                Directory.CreateDirectory(sUsrDir)
            Catch ex As Exception
                LastError = ex.Message
                Return False
            End Try

            CLogMgr.Init(Path.Combine(sUsrDir, UsrDirNm & ".log"))
            ' A missing AppConf.xml keeps the defaults; the path is remembered, so StoreApConf
            ' writes back to the same file.
            ms_infAppConf.Load(Path.Combine(sUsrDir, "AppConf.xml"))

            ' The form must implement IMainForm, or CType throws; the past-project menu is filled
            ' only after Load, so it shows the saved list.
            ms_frmMain = CType(v_frmMain, IMainForm)
            ms_frmMain.InitRes()
            ms_frmMain.UpdatePastPrjMenu(ms_infAppConf.PastPrjPathList)
            Return True
        End Function

        Public Shared Sub StoreApConf()
            ' Writes nothing unless InitApp has run, since Store needs the path that Load
            ' remembered.
            ms_infAppConf.Store()
        End Sub

        Public Shared Function GetLogger(ByVal v_sNm As String) As CLogMgr.Logger
            Return CLogMgr.GetLogger(v_sNm)
        End Function

        Public Shared Sub SetStatusMsg(ByVal v_sMsg As String)
            ' Needs the main form set by InitApp.
            ms_frmMain.SetStatusMsg(v_sMsg)
        End Sub

        Public Shared Sub ViewWebsite()
            CCommon.OpenDoc(CMainFileRes.Inst.URL_WEBSITE)
        End Sub

        Public Shared Sub ViewHelp()
            CCommon.OpenDoc(CMainFileRes.Inst.URL_HELP)
        End Sub
#End Region

#Region "子ウィンドウ"
        ''' <summary>データをフォームに渡し、タスクバーボタン付きのMDI子ウィンドウとして表示する.</summary>
        Public Shared Sub ViewForm(ByVal v_frmForm As Form, ByVal v_oData As Object)
            ' The form must derive from FBase; it gets its data before it is shown, and record
            ' edit forms are registered through AddNewMdlWin, all others through AddNewWin.
            CType(v_frmForm, FBase).SetData(v_oData)
            ms_frmMain.ShowInChild(v_frmForm)
            If TypeOf v_frmForm Is FBaseEditRec Then
                ms_frmMain.AddNewMdlWin(CType(v_frmForm, FBase))
            Else
                ms_frmMain.AddNewWin(v_frmForm)
            End If
        End Sub

        Public Shared Sub ViewFormToTop(ByVal v_frmForm As Form)
            ' Restores a minimized window first so that Activate brings up a visible one.
            If v_frmForm.WindowState = FormWindowState.Minimized Then
                v_frmForm.WindowState = FormWindowState.Normal
            End If
            v_frmForm.Activate()
        End Sub

        ''' <summary>モデラー以外の子ウィンドウを閉じる.</summary>
        Public Shared Sub ClosePfLinkForm()
            ms_frmMain.CloseChildForm(True)
        End Sub

        Public Shared Sub ViewMdlInfoListForm(ByVal v_lstInfo As CComMdlViewInfoList, ByVal v_eMode As FComListView.EViewMode, ByVal v_sMsg As String)
            ' Closes any earlier list window; an empty message keeps the form's own title.
            ClearMdlInfoListForm()
            ms_frmList = New FComListView
            If v_sMsg.Length > 0 Then ms_frmList.Text = v_sMsg
            ViewForm(ms_frmList, v_lstInfo)
        End Sub

        Public Shared Sub ClearMdlInfoListForm()
            ' A window the user already closed is disposed, so only a live one is closed here.
            If ms_frmList IsNot Nothing AndAlso Not ms_frmList.IsDisposed Then
                ms_frmList.Close()
            End If
            ms_frmList = Nothing
        End Sub

        Public Shared Sub ViewPrjConfEdit(ByVal v_eTab As FPrjInfo.EViewTab)
            Dim frm As New FPrjInfo(CurPrj, v_eTab)
            frm.ViewModal()
        End Sub

        ''' <summary>
        ''' メッセージとフォルダを表示する. v_bShowCheckのときは「フォルダを開く」チェックを
        ''' v_bOpenFolderの状態で出し、その状態を返す. 返り値がTrueならフォルダを開く.
        ''' </summary>
        Public Shared Function ViewMsg(ByVal v_sMsg As String, ByVal v_sFolder As String, ByVal v_bOpenFolder As Boolean, _
                                       ByVal v_bShowCheck As Boolean, ByVal v_bReserved As Boolean) As Boolean
            Dim bOpen As Boolean = v_bOpenFolder
            Dim sText As String = v_sMsg & vbCrLf & v_sFolder
            ' With the test hook set, no window appears: the answer Yes opens the folder only when
            ' the check is shown; otherwise v_bOpenFolder is kept.
            If Not IsNothing(CMsgMgr.TestAnswer) Then
                Dim eAns As CMsgMgr.EKindYesNoCan = CMsgMgr.TestAnswer(sText)
                If v_bShowCheck Then bOpen = (eAns = CMsgMgr.EKindYesNoCan.Yes)
            ElseIf v_bShowCheck Then
                ' Builds a small fixed dialog in code with the text, a check box preset to
                ' v_bOpenFolder and an OK button; the check state is read however the dialog is
                ' closed.
                Using frm As New Form, lbl As New Label, chk As New CheckBox, btn As New Button
                    frm.Text = ApTitle
                    frm.FormBorderStyle = FormBorderStyle.FixedDialog
                    frm.StartPosition = FormStartPosition.CenterParent
                    frm.ClientSize = New Drawing.Size(420, 130)
                    lbl.SetBounds(12, 12, 396, 50)
                    lbl.Text = sText
                    chk.SetBounds(12, 66, 396, 24)
                    chk.Text = CComWordRes.Inst.OPEN_FOLDER
                    chk.Checked = v_bOpenFolder
                    btn.SetBounds(330, 96, 78, 26)
                    btn.Text = CComWordRes.Inst.OK
                    btn.DialogResult = DialogResult.OK
                    frm.AcceptButton = btn
                    frm.Controls.AddRange(New Control() {lbl, chk, btn})
                    frm.ShowDialog()
                    bOpen = chk.Checked
                End Using
            Else
                ' Without the check box, a plain information message is shown and bOpen stays
                ' v_bOpenFolder.
                CMsgMgr.ViewInfo(sText, "", "", "")
            End If
            ' The folder is opened here, so callers only need the returned flag.
            If bOpen Then CCommon.OpenDoc(v_sFolder)
            Return bOpen
        End Function
#End Region

#Region "検索・置換"
        ''' <summary>検索フォームは1つだけ表示する.</summary>
        Public Shared Sub ViewSearchForm(ByVal v_eMode As ESrchMode)
            ' Same one-window rule as the list form: an open search form is closed before a new
            ' one is made.
            If ms_frmSearch IsNot Nothing AndAlso Not ms_frmSearch.IsDisposed Then
                ms_frmSearch.Close()
            End If
            ms_frmSearch = New FSearch(v_eMode)
            ViewForm(ms_frmSearch, Nothing)
        End Sub

        ''' <summary>現プロジェクトのレコード名とふるまいのコードから文字列を探し、一覧を表示する.</summary>
        Public Shared Sub SearchString(ByVal v_sText As String)
            Dim lstHit As New CComMdlViewInfoList
            ' Starts at the behavior root; pSearch tests only the root's descendants, not the root
            ' itself.
            pSearch(CurMdlCtrl.BehaviorRoot, v_sText, lstHit)
            ViewMdlInfoListForm(lstHit, FComListView.EViewMode.PLAIN, CMainMnuRes.Inst.SEARCH & " : " & v_sText)
        End Sub

        Private Shared Sub pSearch(ByVal v_recParent As CNode, ByVal v_sText As String, ByVal v_lstHit As CComMdlViewInfoList)
            For Each rec As CNode In v_recParent.ChildNodes
                ' Case-sensitive substring match; a record that matches in both name and code is
                ' listed twice, with different notes.
                If rec.Nm.Contains(v_sText) Then
                    v_lstHit.Add(rec, CComWordRes.Inst.NAME)
                End If
                If TypeOf rec Is CBehavior AndAlso CType(rec, CBehavior).Code.Contains(v_sText) Then
                    v_lstHit.Add(rec, CComWordRes.Inst.CODE)
                End If
                ' Depth-first, so a parent is listed before its children.
                pSearch(rec, v_sText, v_lstHit)
            Next
        End Sub

        ''' <summary>
        ''' 語の組を順にレコード名とふるまいのコードで置換し、変わったレコードを保存する.
        ''' 変わったレコードの一覧を返す.
        ''' </summary>
        Public Shared Function ReplaceString(ByVal v_sFrom() As String, ByVal v_sTo() As String) As CComMdlViewInfoList
            Dim lstHit As New CComMdlViewInfoList
            pReplace(CurMdlCtrl.BehaviorRoot, v_sFrom, v_sTo, lstHit)
            ' One event for the whole batch rather than one per record.
            If lstHit.Count > 0 Then RaiseEvent TitleChanged()
            Return lstHit
        End Function

        Private Shared Sub pReplace(ByVal v_recParent As CNode, ByVal v_sFrom() As String, ByVal v_sTo() As String, ByVal v_lstHit As CComMdlViewInfoList)
            For Each rec As CNode In v_recParent.ChildNodes
                Dim sNm As String = rec.Nm
                Dim sCode As String = ""
                If TypeOf rec Is CBehavior Then sCode = CType(rec, CBehavior).Code
                Dim sNewCode As String = sCode
                ' Hit count before this record, compared later to tell whether this record
                ' changed.
                Dim iHit As Integer = v_lstHit.Count
                ' Pairs apply in order, each to the previous result, so "a"→"b" then "b"→"c" turns
                ' "a" into "c"; a missing To entry deletes the text, and an empty From entry is
                ' skipped, since String.Replace rejects an empty search string.
                For i As Integer = 0 To v_sFrom.Length - 1
                    Dim sTo As String = If(i < v_sTo.Length, v_sTo(i), "")
                    If v_sFrom(i).Length > 0 Then
                        sNm = sNm.Replace(v_sFrom(i), sTo)
                        sNewCode = sNewCode.Replace(v_sFrom(i), sTo)
                    End If
                Next

                If sNm <> rec.Nm Then
                    ' 名前が変わったら格納先も移す
                    Dim sOldPath As String = rec.ContsPath
                    rec.Nm = sNm
                    ' The description is overwritten with the new name as well.
                    rec.Dscn = sNm
                    rec.ResetContsPath(CurPrj.MdlDirPathBehavior)
                    rec.ResetContsPathToChild(CurPrj.MdlDirPathBehavior)
                    ' The file or folder on disk is renamed only when the contents are not held
                    ' inside the element.
                    If Not rec.IsElementConts Then CFileIo.Inst.Rename(sOldPath, rec.ContsPath)
                    v_lstHit.Add(rec, CComWordRes.Inst.NAME)
                End If
                If sNewCode <> sCode Then
                    CType(rec, CBehavior).Code = sNewCode
                    v_lstHit.Add(rec, CComWordRes.Inst.CODE)
                End If
                ' Saved and committed once per record, even when both name and code changed.
                If v_lstHit.Count > iHit Then
                    rec.StoreToXmlFile()
                    rec.Commit()
                End If
                ' Children are handled after this record's paths, and those of its children, have
                ' been reset.
                pReplace(rec, v_sFrom, v_sTo, v_lstHit)
            Next
        End Sub
#End Region

#Region "ビルド・ロード"
        Public Shared Function BuildCmd() As Boolean
            Return pRunCmd(CurPrj.BuildCmdLine)
        End Function

        Public Shared Function LoadCmd() As Boolean
            Return pRunCmd(CurPrj.LoadCmdLine)
        End Function

        ''' <summary>コマンド行をプロジェクトフォルダでシェルに渡し、終了コード0ならTrue.</summary>
        Private Shared Function pRunCmd(ByVal v_sCmd As String) As Boolean
            Dim oInfo As New Diagnostics.ProcessStartInfo
            ' A backslash separator selects cmd /c; otherwise /bin/sh -c gets the command in
            ' double quotes with inner quotes escaped, e.g. echo "hi" becomes -c "echo \"hi\"".
            If Path.DirectorySeparatorChar = "\"c Then
                oInfo.FileName = "cmd.exe"
                oInfo.Arguments = "/c " & v_sCmd
            Else
                oInfo.FileName = "/bin/sh"
                oInfo.Arguments = "-c """ & v_sCmd.Replace("""", "\""") & """"
            End If
            oInfo.WorkingDirectory = CurPrj.PrjDirPath
            oInfo.UseShellExecute = False
            Using oProc As Diagnostics.Process = Diagnostics.Process.Start(oInfo)
                ' Waits with no timeout, so the caller is blocked until the command ends.
                oProc.WaitForExit()
                Return oProc.ExitCode = 0
            End Using
        End Function
#End Region

    End Class
End Namespace
