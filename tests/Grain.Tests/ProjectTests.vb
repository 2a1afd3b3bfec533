Imports System.Windows.Forms

''' <summary>Start, new, open, recent, close, save, save as, exit.</summary>
Public Class ProjectTests

    <Fact>
    Public Sub Start_ReopensTheLastProjectWithMenusInTheChosenLanguage()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Last"))
        ' Closed first, so a new FMain has to reopen the project from the stored settings.
        MainCtrl.ClosePrj()

        ' a new start of the window opens the last project again
        Dim frm As New FMain
        frm.Show()
        Assert.Equal("Grain 1.2", frm.Text.Trim())
        Assert.Equal(infPrj.PrjFilePath, MainCtrl.CurPrj.PrjFilePath)
        Assert.Equal("Last", TestEnv.Root().Text)
        Dim lstMenu As New List(Of String)
        ' Counts only visible top menus, and takes out the & access-key marks.
        For Each mnu As MenuItem In frm.Menu.MenuItems
            If mnu.Visible Then lstMenu.Add(mnu.Text.Replace("&", ""))
        Next
        Assert.Equal({"File", "Edit", "Tool", "Window", "Help"}, lstMenu.ToArray())

        ' The language is switched to Japanese and InitRes relabels the menus. AppLang is set
        ' through the class, so it is put back to English before the test ends.
        CMainCtrl.AppLang = CComResBase.ELang.JPN
        frm.InitRes()
        Assert.NotEqual("File", frm.Menu.MenuItems(0).Text.Replace("&", ""))
        CMainCtrl.AppLang = CComResBase.ELang.ENG
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub NewProject_CreatesTheProjectFilesAndListsItAsRecent()
        Dim sDir As String = TestEnv.Start()
        Dim sPrjDir As String = Path.Combine(sDir, "Alpha")
        Dim infPrj As PrjInfo = TestEnv.NewPrj(sPrjDir)

        ' The project file is named after its folder with .gpj, and Model/Behavior is created
        ' beside it.
        Assert.True(File.Exists(Path.Combine(sPrjDir, "Alpha.gpj")))
        Assert.True(Directory.Exists(Path.Combine(sPrjDir, "Model", "Behavior")))
        Assert.Same(infPrj, CMainCtrl.CurPrj)
        Assert.Equal("Alpha", TestEnv.Root().Text)
        ' The new project heads the recent list, and the first recent menu entry shows it numbered
        ' "1. ".
        Assert.Equal(infPrj.PrjFilePath, CMainCtrl.AppConfInfo.PastPrjPathList.Item(0))
        Assert.Equal("1. " & infPrj.PrjFilePath, Ctl(Of MenuItem)(TestEnv.Main, "mnuPastPrj1").Text)
    End Sub

    <Fact>
    Public Sub NewProject_WithoutFolderWarnsAndKeepsTheWizardOpen()
        TestEnv.Start()
        Using frm As New AP.Wiz.FNewPrj
            frm.Show()
            ' With no folder entered, pOkOprt refuses, the wizard stays open, one message is shown
            ' and no project is made.
            Assert.False(frm.pOkOprt())
            Assert.True(frm.Visible)
        End Using
        Assert.Single(TestEnv.Msgs)
        Assert.Null(MainCtrl.CurPrj)
    End Sub

    <Fact>
    Public Sub NewProject_BrowseRefusesAFolderThatHoldsAProject()
        Dim sDir As String = TestEnv.Start()
        Dim sUsed As String = Path.Combine(sDir, "Used")
        TestEnv.NewPrj(sUsed)
        Dim iAsked As Integer = 0
        ' Stands in for the folder browse: the first answer is a folder that already holds a
        ' project, and the second is "".
        CComAp.TestPath = Function(s)
                              iAsked += 1
                              Return If(iAsked = 1, sUsed, "")
                          End Function
        ' The used folder is refused with OTHER_PRJ_EXISTS and the browse is asked again; the ""
        ' answer then ends it with "".
        Assert.Equal("", MainCtrl.GetNewPrjPath())
        Assert.Equal(2, iAsked)
        Assert.Equal(CMainMsgRes.OTHER_PRJ_EXISTS, TestEnv.Msgs.Last())
    End Sub

    <Fact>
    Public Sub NewProjectFromAnother_CopiesTheModelAndLeavesTheSourceUntouched()
        Dim sDir As String = TestEnv.Start()
        Dim infSrc As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Src"))
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        ' Saved so the source file is on disk and its text can be compared at the end.
        MainCtrl.SavePrj()
        Dim sSrcFile As String = Path.Combine(infSrc.MdlDirPathBehavior, "Comp.xml")
        Dim sSrcText As String = TestEnv.ReadAll(sSrcFile)

        Dim sNewDir As String = Path.Combine(sDir, "Copy")
        Using frm As New AP.Wiz.FNewPrj
            frm.Show()
            Ctl(Of Control)(frm, "txtPrjPath").Text = sNewDir
            Ctl(Of RadioButton)(frm, "rdoPrjFrom").Checked = True
            ' Choosing to start from another project without giving its path is refused.
            Assert.False(frm.pOkOprt())
            Ctl(Of Control)(frm, "txtFrPrjPath").Text = infSrc.PrjFilePath
            Assert.True(frm.pOkOprt())
        End Using
        Assert.Equal("Copy", TestEnv.Root().Text)
        Dim ndComp As CModelerTreeNode = CType(TestEnv.Root().Nodes(0), CModelerTreeNode)
        ' An edit in the copy writes only under the new folder; the source file's text stays the
        ' same.
        TestEnv.AddRec(ndComp, "Add Behavior", "Run")

        Assert.Contains("Run", TestEnv.ReadAll(Path.Combine(sNewDir, "Model", "Behavior", "Comp.xml")))
        Assert.Equal(sSrcText, TestEnv.ReadAll(sSrcFile))
    End Sub

    <Fact>
    Public Sub OpenProject_AfterAFreshStartShowsItsModelAndReportsAFileThatCannotBeRead()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Beta"))
        TestEnv.AddRec(TestEnv.Root(), "Add Node", "Folder1")
        MainCtrl.SavePrj()

        ' a fresh start with no project, then File > Open
        TestEnv.Start()
        Assert.Null(MainCtrl.CurPrj)
        TestEnv.DlgPath = infPrj.PrjFilePath
        Assert.True(MainCtrl.OpenPrj())
        Assert.Equal("Folder1", TestEnv.Root().Nodes(0).Text)

        TestEnv.Msgs.Clear()
        ' A path that does not exist fails and shows exactly one FAILED_TO_READ_PRJ message.
        TestEnv.DlgPath = Path.Combine(sDir, "Missing", "Missing.gpj")
        Assert.False(MainCtrl.OpenPrj())
        Assert.Equal(CMainMsgRes.FAILED_TO_READ_PRJ, TestEnv.Msgs.Single())
    End Sub

    <Fact>
    Public Sub RecentProjects_NewestFirstWithoutDuplicatesAtMostFive()
        Dim sDir As String = TestEnv.Start()
        Dim lstPath As New List(Of String)
        ' Six projects, P1 to P6; the list keeps five, so P1 drops out and the list reads P6, P5,
        ' P4, P3, P2.
        For i As Integer = 1 To 6
            lstPath.Add(TestEnv.NewPrj(Path.Combine(sDir, "P" & i)).PrjFilePath)
        Next
        ' the recent menu's second entry reopens P5, which moves to the top
        Call_(TestEnv.Main, "mnuPastPrj1_Click", Ctl(Of MenuItem)(TestEnv.Main, "mnuPastPrj2"), EventArgs.Empty)
        Assert.Equal(lstPath(4), MainCtrl.CurPrj.PrjFilePath)
        Dim lstRecent As CList = CMainCtrl.AppConfInfo.PastPrjPathList
        Assert.Equal({lstPath(4), lstPath(5), lstPath(3), lstPath(2), lstPath(1)}, lstRecent.ToArray())
        Assert.Equal(lstPath(4), CMainCtrl.AppConfInfo.LastPrjPath)
    End Sub

    <Fact>
    Public Sub CloseProject_AsksOnlyWithChangesAndCancelKeepsItOpen()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Gamma"))
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "A")

        ' With Cancel as the answer, the close fails, the project stays current and Save stays
        ' enabled.
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.Cancel
        Assert.False(MainCtrl.ClosePrj())
        Assert.Same(infPrj, MainCtrl.CurPrj)
        Assert.True(Ctl(Of MenuItem)(TestEnv.Main, "mnuFileSave").Enabled)

        ' With No as the answer, the close goes on without saving and disables Save; the one
        ' message is the question itself.
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.No
        TestEnv.Msgs.Clear()
        Assert.True(MainCtrl.ClosePrj())
        Assert.Null(MainCtrl.CurPrj)
        Assert.False(Ctl(Of MenuItem)(TestEnv.Main, "mnuFileSave").Enabled)
        Assert.Single(TestEnv.Msgs)

        ' reopened, nothing is changed, so a second close asks nothing
        MainCtrl.OpenPrj(infPrj.PrjFilePath)
        TestEnv.Msgs.Clear()
        Assert.True(MainCtrl.ClosePrj())
        Assert.Empty(TestEnv.Msgs)
    End Sub

    <Fact>
    Public Sub SaveFromTheModelerWritesEveryRecordAndTheNextCloseAsksNothing()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Delta"))
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        ' The component's file is deleted before Save, so the file coming back shows that Save
        ' writes every record, not just changed ones.
        File.Delete(Path.Combine(infPrj.MdlDirPathBehavior, "Comp.xml"))

        Call_(TestEnv.Main, "mnuFile_Save_Click", Ctl(Of MenuItem)(TestEnv.Main, "mnuFileSave"), EventArgs.Empty)
        Assert.True(File.Exists(Path.Combine(infPrj.MdlDirPathBehavior, "Comp.xml")))
        TestEnv.Msgs.Clear()
        Assert.True(MainCtrl.ClosePrj())
        Assert.Empty(TestEnv.Msgs)
    End Sub

    <Fact>
    Public Sub SaveAs_WritesTheProjectToTheChosenFolderAndMakesItCurrentAndLast()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "Eps"))
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        Dim sNewDir As String = Path.Combine(sDir, "Zeta")
        ' DlgPath gives the folder; the new project file is named after it, Zeta.gpj.
        TestEnv.DlgPath = sNewDir

        Assert.True(MainCtrl.SavePrjAs())
        Assert.True(File.Exists(Path.Combine(sNewDir, "Zeta.gpj")))
        Assert.True(File.Exists(Path.Combine(sNewDir, "Model", "Behavior", "Comp.xml")))
        Assert.Equal(Path.Combine(sNewDir, "Zeta.gpj"), MainCtrl.CurPrj.PrjFilePath)
        Assert.Equal(MainCtrl.CurPrj.PrjFilePath, CMainCtrl.AppConfInfo.LastPrjPath)
        Assert.Equal("Zeta", TestEnv.Root().Text)
    End Sub

    <Fact>
    Public Sub Exit_WithChangesCancelKeepsTheWindow()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "Eta"))
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.Cancel
        ' Cancel starts False; the handler must set it because the answer is Cancel, and the
        ' project stays open.
        Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
        Call_(TestEnv.Main, "FMainApp_FormClosing", TestEnv.Main, e)
        Assert.True(e.Cancel)
        Assert.NotNull(MainCtrl.CurPrj)
    End Sub

    <Fact>
    Public Sub ProjectFile_UnreadableIsRefusedAndSettingsSurviveAStore()
        Dim sDir As String = TestEnv.Start()
        Dim sBad As String = Path.Combine(sDir, "Bad.gpj")
        ' A file that is not XML gives no project.
        File.WriteAllText(sBad, "not xml")
        Assert.Null(MainCtrl.LoadPrj(sBad))

        Dim infPrj As New PrjInfo
        ' The settings are stored and read back. Those never set, such as LoadCmdLine and
        ' NeedConvert, come back as "" and False.
        infPrj.ResetInfo(Path.Combine(sDir, "Theta"), True)
        infPrj.BuildCmdLine = "make all"
        infPrj.IsJavaLike = False
        infPrj.StoreConf()
        Dim infRead As PrjInfo = MainCtrl.LoadPrj(infPrj.PrjFilePath)
        Assert.Equal("make all", infRead.BuildCmdLine)
        Assert.False(infRead.IsJavaLike)
        Assert.Equal("", infRead.LoadCmdLine)
        Assert.False(infRead.NeedConvert)
    End Sub
End Class
