Imports System.Windows.Forms

''' <summary>Options, project configuration, windows, help, the font boxes and the hidden menus.</summary>
Public Class ToolTests

    ''' <summary>
    ''' AddComp adds a component at the root with one behavior and stores the behavior's XML file
    ''' right away. Later file reads and project loads therefore see the code without a separate
    ''' save.
    ''' </summary>
    Private Function AddComp(ByVal v_sNm As String, ByVal v_sBeh As String, ByVal v_sCode As String) As CModelerTreeNode
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", v_sNm)
        Dim ndBeh As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", v_sBeh)
        CType(ndBeh.MdlInfo, CBehavior).Code = v_sCode
        ndBeh.MdlInfo.StoreToXmlFile()
        Return ndComp
    End Function

    <Fact>
    Public Sub Options_TheChoiceIsKeptAcrossStarts()
        ' Start points XDG_CONFIG_HOME at a new folder, so the option begins unset here.
        TestEnv.Start()
        Assert.False(CMainCtrl.AppConfInfo.DispOutFolder)
        ' FOption edits CMainCtrl.AppConfInfo directly, and pOkOprt is its OK action, which
        ' returns True on success.
        Using frm As New FOption(CMainCtrl.AppConfInfo)
            frm.Show()
            Ctl(Of CheckBox)(frm, "chkDispOutFolder").Checked = True
            Assert.True(frm.pOkOprt())
        End Using

        ' a new start with the same user folder reads the settings again
        MainCtrl.ApStart(TestEnv.Main)
        ' The value is True after the restart, so OK must have written the setting out to the user
        ' folder, not only held it in memory.
        Assert.True(CMainCtrl.AppConfInfo.DispOutFolder)
    End Sub

    <Fact>
    Public Sub ProjectConfiguration_NewFoldersAreWrittenToTheProjectAndUsed()
        Dim sDir As String = TestEnv.Start()
        Dim sPrjDir As String = Path.Combine(sDir, "Conf")
        Dim infPrj As PrjInfo = TestEnv.NewPrj(sPrjDir)
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")

        ' The dialog opens on the model folder tab with Gen as the generation folder. Both names
        ' are relative to the project folder, as the paths checked below show.
        Using frm As New FPrjInfo(infPrj, FPrjInfo.EViewTab.MDL_DIR)
            frm.Show()
            Assert.Equal("Gen", Ctl(Of TextBox)(frm, "txtGenDir").Text)
            Ctl(Of TextBox)(frm, "txtGenDir").Text = "Out"
            Ctl(Of TextBox)(frm, "txtMdlDir").Text = "Mdl2"
            Assert.True(frm.pOkOprt())
        End Using

        ' Reading the project file back into a separate PrjInfo shows that OK wrote both folder
        ' names to it.
        Dim infRead As PrjInfo = MainCtrl.LoadPrj(infPrj.PrjFilePath)
        Assert.Equal("Out", infRead.GenDir)
        Assert.Equal("Mdl2", infRead.MdlDir)
        ' Generation uses the new folder at once, putting Comp.java under Conf/Out.
        Assert.True(infPrj.CodeGen())
        Assert.True(File.Exists(Path.Combine(sPrjDir, "Out", "Comp.java")))
        ' the model is written to the new model folder on the next save
        MainCtrl.SavePrj()
        ' The model only moves to Mdl2 on save, with components in its Behavior subfolder.
        Assert.True(File.Exists(Path.Combine(sPrjDir, "Mdl2", "Behavior", "Comp.xml")))
    End Sub

    <Fact>
    Public Sub FontBoxes_ChangeTheFontOfTheTextControlThatLastHadTheFocusWhichStillFillsItsWindow()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "Font"))
        TestEnv.ShowMain()   ' FMain's Load (pInitWindow) fills the font name list
        TestEnv.ClickMenu(TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp"), CComWordRes.Inst.CODE_VIEW)
        Dim frmCode As FrmCodeView = TestEnv.Main.MdiChildren.OfType(Of FrmCodeView)().Single()
        Dim txtCode As TComTxtSngl = Ctl(Of TComTxtSngl)(frmCode, "m_txtCode")
        Dim txtInner As TextBox = Ctl(Of TextBox)(txtCode, "m_txtText")
        ' The inner TextBox of the code box takes the focus, and DoEvents lets the focus events
        ' run before the font boxes are used.
        Assert.True(txtInner.Focus())
        Application.DoEvents()

        Dim cmbSize As ToolStripComboBox = Ctl(Of ToolStripComboBox)(TestEnv.Main, "tmuFontSize")
        ' Selecting 20 and then 10 makes sure the size actually changes, even if 10 was already
        ' selected. The new size is applied to the font of the focused code box.
        cmbSize.SelectedItem = "20"
        cmbSize.SelectedItem = "10"
        Assert.Equal(10.0F, txtCode.GetTextFont().Size)
        ' After the font change, the inner TextBox still covers the outer control's whole client
        ' area.
        Assert.Equal(txtCode.ClientRectangle, txtInner.Bounds)

        Dim cmbFont As ToolStripComboBox = Ctl(Of ToolStripComboBox)(TestEnv.Main, "tmuFont")
        ' Any listed font other than the current one is picked. Changing the name keeps the size
        ' of 10 set earlier.
        Dim sOther As String = cmbFont.Items.Cast(Of String)().First(Function(s) s <> txtCode.GetTextFont().Name)
        cmbFont.SelectedItem = sOther
        Assert.Equal(sOther, txtCode.GetTextFont().Name)
        Assert.Equal(10.0F, txtCode.GetTextFont().Size)
    End Sub

    <Fact>
    Public Sub WindowCloseAll_LeavesOnlyTheModelerAndItsTaskBarButton()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "Win"))
        TestEnv.ShowMain()
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        ' The Edit window and the code view each open an MDI child, so with the modeler there are
        ' three.
        TestEnv.ClickMenu(ndComp, "Edit")
        TestEnv.ClickMenu(ndComp, CComWordRes.Inst.CODE_VIEW)
        Assert.Equal(3, TestEnv.Main.MdiChildren.Length)

        ' Close All leaves the modeler as the only MDI child, and the task bar keeps only the
        ' button stored in the modeler's Tag.
        Call_(TestEnv.Main, "mnuWinCloseAll_Click", Nothing, EventArgs.Empty)
        Assert.Equal({CType(MainCtrl.CurModeler, Form)}, TestEnv.Main.MdiChildren)
        Dim tspTaskBar As ToolStrip = Ctl(Of ToolStrip)(TestEnv.Main, "tspTaskBar")
        Assert.Equal({MainCtrl.CurModeler.Tag}, tspTaskBar.Items.OfType(Of TMainWinBtn)().ToArray())
    End Sub

    <Fact>
    Public Sub HelpWebsite_HandsItsAddressToTheDesktopOpener()
        Dim sDir As String = TestEnv.Start()
        Dim sOut As String = Path.Combine(sDir, "opened.txt")
        Dim sOpener As String = Path.Combine(sDir, "xdg-open")
        ' The fake xdg-open script writes its first argument to a .tmp file and then renames it to
        ' opened.txt, so the file only appears complete. The test folder goes first on PATH so
        ' this script is found, and PATH is restored even if the click throws.
        File.WriteAllText(sOpener, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & sOut & """.tmp && mv """ & sOut & ".tmp"" """ & sOut & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & sOpener).WaitForExit()
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & sPath)
        Try
            Call_(TestEnv.Main, "mnuHelp_Website_Click", Nothing, EventArgs.Empty)
        Finally
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
        ' The opener runs as a separate process, so the test polls up to 100 times at 50 ms, five
        ' seconds in all, before reading the address.
        For i As Integer = 1 To 100
            If File.Exists(sOut) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.Equal(CMainFileRes.Inst.URL_WEBSITE, TestEnv.ReadAll(sOut).Trim())
    End Sub

    <Fact>
    Public Sub ImportExport_ARecordExportedFromOneProjectImportsIntoAnother()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "From"))
        Dim ndComp As CModelerTreeNode = AddComp("Comp", "Run", "void Run() { go(); }")
        Dim sExport As String = Path.Combine(sDir, "Export.xml")
        ' ExportMdl writes the component together with its behavior to one export file outside the
        ' project.
        Assert.True(CMainCtrl.CurMdlCtrl.ExportMdl(ndComp.MdlInfo, sExport))

        Dim infTo As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "To"))
        ' The second project gets its own Comp so that the import meets a name clash. The changed
        ' flag is reset so the later check shows the import set it.
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        infTo.MdlCtrl.ResetMdlChanged()
        TestEnv.DlgPath = sExport
        ' Without arguments, ImportMdl takes the file path from DlgPath.
        Assert.True(MainCtrl.ImportMdl())

        ' the name is taken, so the imported record becomes Comp1, stored with its behaviour
        Dim recNew As CNode = CType(infTo.MdlCtrl.BehaviorRoot.ChildNodes.GetElm(1), CNode)
        ' The imported record is the second child, after the existing Comp, and is renamed Comp1.
        ' Its XML file is written under the new name with the behavior's code.
        Assert.Equal("Comp1", recNew.Nm)
        Assert.Equal("void Run() { go(); }", CType(recNew.ChildNodes.GetElm(0), CBehavior).Code)
        Assert.Contains("go();", TestEnv.ReadAll(Path.Combine(infTo.MdlDirPathBehavior, "Comp1.xml")))
        Assert.True(infTo.MdlCtrl.IsMdlChanged())

        ' a file that is not an export file is refused with a warning
        TestEnv.Msgs.Clear()
        ' The project file is not an export file, so ImportMdl refuses it and shows exactly one
        ' message, INVALID_EXPORT_FILE.
        Assert.False(MainCtrl.ImportMdl(infTo.PrjFilePath, False))
        Assert.Equal(CMainMsgRes.INVALID_EXPORT_FILE, TestEnv.Msgs.Single())
    End Sub

    <Fact>
    Public Sub MultiLanguage_DiffCountsChangedNamesAndCodeAndSynchronisingRemovesThem()
        Dim sDir As String = TestEnv.Start()
        Dim infSrc As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Jp"))
        Dim ndComp As CModelerTreeNode = AddComp("Comp", "Run", "run();")
        ' Comp gets two behaviors: Run with code and Stop without. Saving lets the source project
        ' be loaded a second time.
        TestEnv.AddRec(ndComp, "Add Behavior", "Stop")
        MainCtrl.SavePrj()
        Dim infDst As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "En"))
        ' infFr is a second, separately loaded copy of the source project; its model must be
        ' loaded before it is compared or synchronised.
        Dim infFr As PrjInfo = MainCtrl.LoadPrj(infSrc.PrjFilePath)
        infFr.LoadMdlAndGenMdl()

        ' Synchronising copies the source model into the target, so the diff count becomes 0 and
        ' the target's tree and behavior file hold the copied component and code.
        MainCtrl.SynchronusModel(infFr, infDst)
        Assert.Equal(0, infDst.MdlCtrl.ChkModelDiffForMultiLang(infFr.MdlCtrl, New CComMdlViewInfoList))
        Assert.Equal("Comp", TestEnv.Root().Nodes(0).Text)
        Dim sDstFile As String = Path.Combine(infDst.MdlDirPathBehavior, "Comp.xml")
        Assert.Contains("run();", TestEnv.ReadAll(sDstFile))

        ' in the target, rename Stop and change Run's code
        Dim recComp As CNode = CType(infDst.MdlCtrl.BehaviorRoot.ChildNodes.GetElm(0), CNode)
        ' Changing Run's code and renaming Stop to Halt produces three differences: one for the
        ' code and one each for the unmatched names Halt and Stop. Each is reported as a record
        ' path with a note.
        CType(recComp.ChildNodes.GetElm(0), CBehavior).Code = "walk();"
        CType(recComp.ChildNodes.GetElm(1), CNode).Nm = "Halt"
        Dim lstDiff As New CComMdlViewInfoList
        Assert.Equal(3, infDst.MdlCtrl.ChkModelDiffForMultiLang(infFr.MdlCtrl, lstDiff))
        Dim lstRow As New List(Of String)
        For i As Integer = 0 To lstDiff.Count - 1
            lstRow.Add(lstDiff.GetRec(i).GetPath & " " & lstDiff.GetNote(i))
        Next
        Assert.Contains("/Comp/Run Code differs", lstRow)
        Assert.Contains(lstRow, Function(s) s.StartsWith("/Comp/Halt "))
        Assert.Contains(lstRow, Function(s) s.StartsWith("/Comp/Stop "))

        ' Synchronising from infFr's model controller into infDst's undoes both changes, and Halt
        ' disappears from the target's file.
        infFr.MdlCtrl.SynchronusModel(infDst.MdlCtrl)
        Assert.Equal(0, infDst.MdlCtrl.ChkModelDiffForMultiLang(infFr.MdlCtrl, New CComMdlViewInfoList))
        Assert.DoesNotContain("Halt", TestEnv.ReadAll(sDstFile))
    End Sub

    <Fact>
    Public Sub MultiProject_StartAndOpenSucceedAndACancelledCloseKeepsTheProjectLoaded()
        Dim sDir As String = TestEnv.Start()
        Dim infJp As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Jp"))
        ' Multi-project mode starts, and OpenMultiPrj with JP opens the project file given by
        ' DlgPath, listing it once.
        Assert.True(MainCtrl.MultiPrjStart())
        TestEnv.DlgPath = infJp.PrjFilePath
        Assert.True(MainCtrl.OpenMultiPrj(CComResBase.ELang.JP))
        Assert.Equal(1, MainCtrl.MultiPrjList.Count)

        ' A pending change makes the close ask about saving. Cancel keeps the project listed with
        ' its model manager window shown, while No discards the change and closes it, emptying the
        ' list.
        MainCtrl.CurPrj.MdlCtrl.SetMdlChanged()
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.Cancel
        Assert.False(MainCtrl.ClosePrj())
        Assert.Equal(1, MainCtrl.MultiPrjList.Count)
        Assert.True(MainCtrl.CurPrj.MdlMgrFormIsDisplayed)

        TestEnv.Answer = CMsgMgr.EKindYesNoCan.No
        Assert.True(MainCtrl.ClosePrj())
        Assert.Equal(0, MainCtrl.MultiPrjList.Count)
        MainCtrl.MultiPrjEnd()
    End Sub

    <Fact>
    Public Sub SharedProject_StorePrjAndMdlWritesAProjectThatLoadsBack()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Local"))
        AddComp("Comp", "Run", "run();")
        ' BuildCmdLine is set so the stored copy can be checked to carry project settings as well
        ' as the model.
        infPrj.BuildCmdLine = "make"

        Dim sShared As String = Path.Combine(sDir, "Shared")
        ' StorePrjAndMdl writes Shared.gpj and its model into the Shared folder. A fresh PrjInfo
        ' then reads the file with LoadConf and loads the model from it.
        Assert.True(infPrj.StorePrjAndMdl(sShared, "Shared.gpj"))

        Dim infRead As New PrjInfo
        Assert.True(infRead.LoadConf(Path.Combine(sShared, "Shared.gpj")))
        Assert.Equal("make", infRead.BuildCmdLine)
        infRead.LoadMdlAndGenMdl()
        Dim recComp As CNode = CType(infRead.MdlCtrl.BehaviorRoot.ChildNodes.GetElm(0), CNode)
        Assert.Equal("Comp", recComp.Nm)
        Assert.Equal("run();", CType(recComp.ChildNodes.GetElm(0), CBehavior).Code)

        ' a shared copy that cannot be written is reported
        Dim sFile As String = Path.Combine(sDir, "file")
        ' An ordinary file stands where the shared folder would have to be created, so the store
        ' returns False.
        File.WriteAllText(sFile, "")
        infPrj.IsSharedPrj = True
        infPrj.SharedPrjPath = Path.Combine(sFile, "Shared.gpj")
        Assert.False(infPrj.StorePrjAndMdl())
    End Sub

    <Fact>
    Public Sub SharedProject_ChangeToSharedReportsSuccess()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "Local"))
        TestEnv.DlgPath = Path.Combine(sDir, "Shared")
        ' answers the modal local editor ID dialog once it is shown
        Dim hIdle As EventHandler = Sub(s, e)
                                        For Each frm As FLocalIdInput In Application.OpenForms.OfType(Of FLocalIdInput)().ToList()
                                            Ctl(Of TComTxtSngl)(frm, "m_txtId").Text = "me"
                                            frm.pOkOprt()
                                        Next
                                    End Sub
        AddHandler Application.Idle, hIdle
        Try
            Assert.True(MainCtrl.ChangeToSharedPrj())
        Finally
            RemoveHandler Application.Idle, hIdle
        End Try
        Assert.True(MainCtrl.CurPrj.IsSharedPrj)
    End Sub

    <Fact>
    Public Sub SharedProject_CancelLocalModAndGetLatestReloadTheProjectOrReportAFailure()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Local"))
        Dim ndComp As CModelerTreeNode = AddComp("Comp", "Run", "run();")
        MainCtrl.SavePrj()
        Dim mnuSave As MenuItem = Ctl(Of MenuItem)(TestEnv.Main, "mnuFileSave")

        ' a change that is discarded: the project is read again from disk
        CType(ndComp.Nodes(0), CModelerTreeNode).MdlInfo.Nm = "Walk"
        ' Renaming the behavior and setting the changed flag creates a pending change. Answering
        ' No discards it, and CancelLocalMod reads the project again from disk.
        infPrj.MdlCtrl.SetMdlChanged()
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.No
        MainCtrl.CancelLocalMod()
        Assert.NotNull(MainCtrl.CurPrj)
        ' After the reload, MainCtrl and CMainCtrl must refer to the same current project, and
        ' both the model and the tree show the saved name Run again.
        Assert.Same(MainCtrl.CurPrj, CMainCtrl.CurPrj)
        Dim recComp As CNode = CType(MainCtrl.CurPrj.MdlCtrl.BehaviorRoot.ChildNodes.GetElm(0), CNode)
        Assert.Equal("Run", CType(recComp.ChildNodes.GetElm(0), CNode).Nm)
        Assert.Equal("Run", TestEnv.Root().Nodes(0).Nodes(0).Text)
        Assert.True(mnuSave.Enabled)

        ' GetLatestInfoFromSharedPrj also reloads the project and keeps both current project
        ' references the same.
        MainCtrl.GetLatestInfoFromSharedPrj()
        Assert.Same(MainCtrl.CurPrj, CMainCtrl.CurPrj)
        Assert.Equal("Comp", TestEnv.Root().Nodes(0).Text)

        ' a project that can no longer be read is reported and leaves the project menus off
        File.WriteAllText(infPrj.PrjFilePath, "not xml")
        ' Once the project file is overwritten with text that is not XML, the reload shows
        ' FAILED_TO_READ_PRJ once, leaves no current project and disables Save.
        TestEnv.Msgs.Clear()
        MainCtrl.GetLatestInfoFromSharedPrj()
        Assert.Equal(CMainMsgRes.FAILED_TO_READ_PRJ, TestEnv.Msgs.Single())
        Assert.Null(MainCtrl.CurPrj)
        Assert.False(mnuSave.Enabled)
    End Sub

    <Fact>
    Public Sub BuildAndLoadCommands_RunInTheProjectFolderAndReportTheExitCode()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Cmd"))
        ' The command line runs through a shell in the project folder, so the redirect writes
        ' out.txt there. The exit code gives the result: false returns False and true returns
        ' True.
        infPrj.BuildCmdLine = "echo ""built"" > out.txt && true"
        Assert.True(CMainCtrl.BuildCmd())
        Assert.Equal("built", TestEnv.ReadAll(Path.Combine(infPrj.PrjDirPath, "out.txt")).Trim())

        infPrj.BuildCmdLine = "false"
        Assert.False(CMainCtrl.BuildCmd())
        infPrj.LoadCmdLine = "true"
        Assert.True(CMainCtrl.LoadCmd())
    End Sub
End Class
