Imports System.Windows.Forms

''' <summary>Edit > Search, Edit > Replace > One word / Multi word.</summary>
Public Class SearchTests

    ''' <summary>A project with /Drive/Motor (behaviour Run) and /Drive/Pump (behaviour Stop).</summary>
    Private Function MakeModel(ByVal v_sDir As String) As PrjInfo
        ' Plant holds one folder, Drive, with two components, each with one behaviour whose code
        ' names its own component.
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(v_sDir, "Plant"))
        Dim ndDrive As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Drive")
        AddBeh(TestEnv.AddRec(ndDrive, "Add Component", "Motor"), "Run", "void Run() { Motor.on(); }")
        AddBeh(TestEnv.AddRec(ndDrive, "Add Component", "Pump"), "Stop", "void Stop() { Pump.off(); }")
        Return infPrj
    End Function

    Private Function AddBeh(ByVal v_ndComp As CModelerTreeNode, ByVal v_sNm As String, ByVal v_sCode As String) As CModelerTreeNode
        Dim nd As CModelerTreeNode = TestEnv.AddRec(v_ndComp, "Add Behavior", v_sNm)
        ' The code is set after AddRec has already written the file, so StoreToXmlFile writes it
        ' again with the code.
        CType(nd.MdlInfo, CBehavior).Code = v_sCode
        nd.MdlInfo.StoreToXmlFile()
        Return nd
    End Function

    ''' <summary>Opens the search form in the mode, fills its boxes (lines for multi word) and clicks its button.</summary>
    Private Sub RunSearchForm(ByVal v_eMode As CMainCtrl.ESrchMode, ByVal v_sFind As String, Optional ByVal v_sReplace As String = "")
        CMainCtrl.ViewSearchForm(v_eMode)
        ' Single fails unless exactly one search form is open.
        Dim frm As FSearch = TestEnv.Main.MdiChildren.OfType(Of FSearch)().Single()
        frm.txtFind.Text = v_sFind
        frm.txtReplace.Text = v_sReplace
        Call_(frm, "btnExec_Click", frm.btnExec, EventArgs.Empty)
    End Sub

    ''' <summary>The rows (path, note) of the hit list window.</summary>
    Private Function HitRows() As String()
        Dim lvw As ListView = Ctl(Of ListView)(HitForm(), "m_lvwList")
        ' The first column is the record's path and the second is the kind of hit, the NAME or
        ' CODE word.
        Return lvw.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
    End Function

    Private Function HitForm() As FComListView
        ' SingleOrDefault gives Nothing when no hit list is open, which shows that a search opened
        ' none.
        Return TestEnv.Main.MdiChildren.OfType(Of FComListView)().SingleOrDefault()
    End Function

    Private Function FileOf(ByVal infPrj As PrjInfo, ByVal v_sComp As String) As String
        Return Path.Combine(infPrj.MdlDirPathBehavior, "Drive", v_sComp & ".xml")
    End Function

    <Fact>
    Public Sub Search_ListsNameAndCodeHitsOnlyAndADoubleClickSelectsTheRecord()
        Dim sDir As String = TestEnv.Start()
        MakeModel(sDir)

        ' an empty search text does nothing
        RunSearchForm(CMainCtrl.ESrchMode.SEARCH, "")
        Assert.Null(HitForm())

        ' "otor" is found in Motor's name and in Run's code "Motor.on()", but not in Drive, Pump,
        ' Stop or Stop's code; name hits come before code hits.
        RunSearchForm(CMainCtrl.ESrchMode.SEARCH, "otor")
        Assert.Equal({"/Drive/Motor " & CComWordRes.Inst.NAME, "/Drive/Motor/Run " & CComWordRes.Inst.CODE}, HitRows())

        ' a double click on the code hit selects the behaviour in the Modeler
        TestEnv.Tree().trvTreeView.SelectedNode = TestEnv.Root()
        Dim lvw As ListView = Ctl(Of ListView)(HitForm(), "m_lvwList")
        Dim hWnd As IntPtr = lvw.Handle   ' as on screen: Mono keeps no selection in a list without its window
        lvw.Items(1).Selected = True
        Call_(HitForm(), "m_lvwList_DoubleClick", lvw, EventArgs.Empty)
        Dim ndSel As CModelerTreeNode = CType(TestEnv.Tree().trvTreeView.SelectedNode, CModelerTreeNode)
        Assert.Equal("/Drive/Motor/Run", ndSel.MdlInfo.GetPath)
    End Sub

    <Fact>
    Public Sub ReplaceOneWord_ChangesNameAndCodeAndStoresTheRenamedFile()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = MakeModel(sDir)
        MainCtrl.SavePrj()

        ' Motor becomes Engine in the component's name, in its file name and in Run's code, while
        ' Pump's file is left as it was.
        RunSearchForm(CMainCtrl.ESrchMode.ONE_REPLACE, "Motor", "Engine")

        Assert.Equal({"/Drive/Engine " & CComWordRes.Inst.NAME, "/Drive/Engine/Run " & CComWordRes.Inst.CODE}, HitRows())
        Assert.False(File.Exists(FileOf(infPrj, "Motor")))
        Dim sText As String = TestEnv.ReadAll(FileOf(infPrj, "Engine"))
        Assert.Contains("Engine.on();", sText)
        Assert.DoesNotContain("Motor", sText)
        Assert.Contains("Pump.off();", TestEnv.ReadAll(FileOf(infPrj, "Pump")))
        Assert.Equal("Engine", TestEnv.Root().Nodes(0).Nodes(0).Text)
        ' the project knows it changed: closing asks to save
        Assert.True(infPrj.MdlCtrl.IsMdlChanged())

        ' the next open shows the replaced model
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.No
        MainCtrl.ClosePrj()
        MainCtrl.OpenPrj(infPrj.PrjFilePath)
        Dim ndEngine As CModelerTreeNode = CType(TestEnv.Root().Nodes(0).Nodes(0), CModelerTreeNode)
        Dim recRun As CBehavior = CType(ndEngine.MdlInfo.ChildNodes.GetElm(0), CBehavior)
        Assert.Equal("/Drive/Engine/Run", recRun.GetPath)
        Assert.Equal("void Run() { Engine.on(); }", recRun.Code)
    End Sub

    <Fact>
    Public Sub ReplaceMultiWord_AppliesEveryPairOnePerLine()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = MakeModel(sDir)

        ' Find and replace lines are paired by position: Motor→Engine, Pump→Fan, off→halt. The
        ' four hits are two names and two codes, and Stop's "Pump.off()" becomes "Fan.halt()".
        RunSearchForm(CMainCtrl.ESrchMode.MULTI_REPLACE, "Motor" & vbCrLf & "Pump" & vbCrLf & "off", "Engine" & vbCrLf & "Fan" & vbCrLf & "halt")

        Assert.Equal(4, HitRows().Length)
        Assert.False(File.Exists(FileOf(infPrj, "Motor")))
        Assert.False(File.Exists(FileOf(infPrj, "Pump")))
        Assert.Contains("Engine.on();", TestEnv.ReadAll(FileOf(infPrj, "Engine")))
        Assert.Contains("Fan.halt();", TestEnv.ReadAll(FileOf(infPrj, "Fan")))
    End Sub
End Class
