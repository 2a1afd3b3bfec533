Imports System.Windows.Forms

''' <summary>The Modeler tree, each menu entry as FModeler joins it, and how the model is stored.</summary>
Public Class ModelerTests

    ''' <summary>
    ''' Joins the parts under the current project's behaviour directory. With no parts the inner
    ''' Path.Combine gives "", so Beh() is the directory itself, which the listings below use.
    ''' </summary>
    Private Shared Function Beh(ParamArray v_sPart() As String) As String
        Return Path.Combine(MainCtrl.CurPrj.MdlDirPathBehavior, Path.Combine(v_sPart))
    End Function

    <Fact>
    Public Sub Menus_OfferEachKindItsEntriesAndPasteNothingOnAnEmptyClipboard()
        ' Each test starts from TestEnv.Start and builds its project in a folder under the
        ' directory it returns.
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "Run")

        ' The folder menu in its order. The root puts Project Configuration in front of it, and
        ' any other folder puts Delete after the two Add entries.
        Dim sFolder() As String = {"Add Node", "Add Component", "Copy", "Paste", "Import Source Code", "Import Source Code (Folder)", "Effector"}
        Assert.Equal({"Project Configuration"}.Concat(sFolder), ModelerUi.Entries(TestEnv.Root()))
        Assert.Equal(sFolder.Take(2).Concat({"Delete"}).Concat(sFolder.Skip(2)), ModelerUi.Entries(ndLib))
        ' Only a component offers Add Behavior; a behaviour's menu is the same without it.
        Assert.Equal({"Edit", "Copy", "Paste", "Delete", "Add Behavior", "Code View", "Effector"}, ModelerUi.Entries(ndComp))
        Assert.Equal({"Edit", "Copy", "Paste", "Delete", "Code View", "Effector"}, ModelerUi.Entries(ndRun))
        ' Nothing has been copied yet, so Paste is disabled on every kind of node.
        For Each nd As CModelerTreeNode In {TestEnv.Root(), ndLib, ndComp, ndRun}
            Assert.False(ModelerUi.PasteOn(nd), nd.Text)
        Next
    End Sub

    <Fact>
    Public Sub AddNode_MakesAUniquelyNamedFolderAndItsDirectory()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        ' Clears the change flag so that the assert at the end shows that the Add Node clicks set
        ' it again.
        infPrj.MdlCtrl.ResetMdlChanged()
        ' The new folder's offered name is "Node", and once that is taken the next one gets
        ' "Node1".
        For Each sNm As String In {"Node", "Node1"}
            TestEnv.ClickMenu(ndLib, "Add Node")
            Dim nd As CModelerTreeNode = CType(TestEnv.Tree().trvTreeView.SelectedNode, CModelerTreeNode)
            Assert.Equal(sNm, nd.Text)
            ' The label edit is ended with Nothing as the label, and the directory for the offered
            ' name must then exist on disk.
            Assert.True(TestEnv.EndEdit(nd, Nothing))
            Assert.True(Directory.Exists(Beh("Lib", sNm)))
        Next
        ' Both folders are records under Lib, not just tree nodes.
        Assert.Equal(2, ndLib.MdlInfo.ChildNodes.Count)
        Assert.True(infPrj.MdlCtrl.IsMdlChanged())
    End Sub

    <Fact>
    Public Sub AddComponentAndBehavior_TheBehaviorIsStoredInItsComponentsFile()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        ' A component is stored as one XML file, named after it, in its folder's directory.
        Assert.True(File.Exists(Beh("Lib", "Comp.xml")))

        ' A behaviour gets no file of its own: it is written into its component's file as an
        ' element with an Nm attribute.
        TestEnv.AddRec(ndComp, "Add Behavior", "Run")
        Assert.Equal("Run", ndComp.Nodes(0).Text)
        Assert.Contains("Nm=""Run""", TestEnv.ReadAll(Beh("Lib", "Comp.xml")))
        ' Searches every subdirectory, so Comp.xml must be the only file in the whole model.
        Assert.Equal({Beh("Lib", "Comp.xml")}, Directory.GetFiles(Beh(), "*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub AddWithASiblingsName_IsRefusedTheLabelGoesBackAndNothingIsAdded()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        TestEnv.AddRec(TestEnv.Root(), "Add Component", "A")
        Dim ndOld As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Old")
        ' Add Component leaves a new node with the offered name "Component" in label edit.
        TestEnv.ClickMenu(TestEnv.Root(), "Add Component")
        Dim nd As CModelerTreeNode = CType(TestEnv.Tree().trvTreeView.SelectedNode, CModelerTreeNode)

        ' "A" is already a sibling's name. The label goes back to "Component", editing goes on,
        ' and the root keeps only A and Old, with A.xml as its only file.
        EndLabelEdit(nd, "A")
        Assert.Equal("Component", nd.Text)
        Assert.True(nd.IsEditing)
        Assert.Equal(2, TestEnv.Root().MdlInfo.ChildNodes.Count)
        Assert.Equal({Beh("A.xml")}, Directory.GetFiles(Beh()))

        ' the label edit goes on: a free name adds the record
        EndLabelEdit(nd, "B")
        ' The same edit, ended with a free name, adds the record and writes B.xml.
        Assert.Equal(3, TestEnv.Root().MdlInfo.ChildNodes.Count)
        Assert.True(File.Exists(Beh("B.xml")))

        ' then a label edit of another folder is a plain rename
        ndOld.BeginEdit()
        EndLabelEdit(ndOld, "New")
        Assert.Equal(3, TestEnv.Root().MdlInfo.ChildNodes.Count)
        Assert.Equal({Beh("New")}, Directory.GetDirectories(Beh()))
    End Sub

    ''' <summary>Types the label into the tree's label editor and ends the edit as Enter does.</summary>
    Private Shared Sub EndLabelEdit(ByVal v_nd As CModelerTreeNode, ByVal v_sLabel As String)
        ' The tree shows its label editor as a child TextBox. Single fails unless exactly one
        ' editor is open. EndEdit(False) ends the edit without cancelling it, so the typed text is
        ' taken.
        TestEnv.Tree().trvTreeView.Controls.OfType(Of TextBox)().Single().Text = v_sLabel
        v_nd.EndEdit(False)
    End Sub

    <Fact>
    Public Sub Rename_RenamesTheFileOrFolderOnDiskAndLaterEditsWriteThere()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "Run")

        ' A component's rename renames its file and the Nm attribute inside it.
        Assert.True(TestEnv.EndEdit(ndComp, "Core"))
        Assert.False(File.Exists(Beh("Lib", "Comp.xml")))
        Assert.Contains("Nm=""Core""", TestEnv.ReadAll(Beh("Lib", "Core.xml")))

        ' A behaviour has no file, so its rename rewrites its component's file in place.
        Assert.True(TestEnv.EndEdit(ndRun, "Go"))
        Dim sText As String = TestEnv.ReadAll(Beh("Lib", "Core.xml"))
        Assert.Contains("Nm=""Go""", sText)
        Assert.DoesNotContain("Nm=""Run""", sText)

        ' A folder's rename moves its directory together with the component files inside it.
        Assert.True(TestEnv.EndEdit(ndLib, "Base"))
        Assert.Equal("Base", ndLib.Text)
        Assert.False(Directory.Exists(Beh("Lib")))
        Assert.True(File.Exists(Beh("Base", "Core.xml")))
        ' the component's path followed its folder
        TestEnv.AddRec(ndComp, "Add Behavior", "Stop")
        ' The component node kept after the folder rename still writes to the moved file and does
        ' not make the old directory again.
        Assert.Contains("Nm=""Stop""", TestEnv.ReadAll(Beh("Base", "Core.xml")))
        Assert.False(Directory.Exists(Beh("Lib")))
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheRecordItsNodeAndItsFileOrFolder()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "Run")
        TestEnv.AddRec(ndComp, "Add Behavior", "Stop")
        Dim ndApp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "App")

        ' a deleted behaviour rewrites its component's file
        TestEnv.ClickMenu(ndRun, "Delete")
        Assert.Equal({"Stop"}, ModelerUi.Texts(ndComp))
        Assert.Equal(1, ndComp.MdlInfo.ChildNodes.Count)
        Dim sText As String = TestEnv.ReadAll(Beh("Lib", "Comp.xml"))
        Assert.DoesNotContain("Nm=""Run""", sText)
        Assert.Contains("Nm=""Stop""", sText)

        ' Deleting a component removes its file. Deleting a folder removes its directory with
        ' everything below it, so the root ends empty.
        TestEnv.ClickMenu(ndApp, "Delete")
        Assert.False(File.Exists(Beh("App.xml")))
        TestEnv.ClickMenu(ndLib, "Delete")
        Assert.False(Directory.Exists(Beh("Lib")))
        Assert.Empty(ModelerUi.Texts(TestEnv.Root()))
        Assert.Equal(0, TestEnv.Root().MdlInfo.ChildNodes.Count)
    End Sub

    <Fact>
    Public Sub CopyPaste_AFolderOrComponentIntoAFolderAsItsOwnCopy()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        TestEnv.AddRec(ndComp, "Add Behavior", "Run")
        Dim ndDst As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Dst")

        ' A component cannot be pasted onto a component, so Paste is disabled on the one just
        ' copied.
        TestEnv.ClickMenu(ndComp, "Copy")
        Assert.False(ModelerUi.PasteOn(ndComp))
        ' Pasted into Dst the copy keeps the name Comp. Pasted into Lib, which already has a Comp,
        ' it becomes Comp1, as Add Node gave Node1.
        TestEnv.ClickMenu(ndDst, "Paste")
        TestEnv.ClickMenu(ndLib, "Paste")
        Assert.Contains("Nm=""Run""", TestEnv.ReadAll(Beh("Dst", "Comp.xml")))
        Assert.Equal({"Comp", "Comp1"}, ModelerUi.Texts(ndLib))
        Assert.True(File.Exists(Beh("Lib", "Comp1.xml")))

        ' Copying a folder copies its whole subtree: both components and Comp's behaviour Run.
        TestEnv.ClickMenu(ndLib, "Copy")
        TestEnv.ClickMenu(ndDst, "Paste")
        Dim ndCopy As CModelerTreeNode = ModelerUi.Child(ndDst, "Lib")
        Assert.Equal({"Comp", "Comp1"}, ModelerUi.Texts(ndCopy))
        Assert.Equal({"Run"}, ModelerUi.Texts(ModelerUi.Child(ndCopy, "Comp")))
        ' an edit of the pasted folder's component writes into the copy, not the source
        TestEnv.AddRec(ModelerUi.Child(ndCopy, "Comp"), "Add Behavior", "Stop")
        Assert.Contains("Nm=""Stop""", TestEnv.ReadAll(Beh("Dst", "Lib", "Comp.xml")))
        Assert.DoesNotContain("Nm=""Stop""", TestEnv.ReadAll(Beh("Lib", "Comp.xml")))
    End Sub

    <Fact>
    Public Sub CopyPaste_ABehaviorGoesIntoAComponentOnly()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndA As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "A")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndA, "Add Behavior", "Run")
        ' The code is set on the record directly, so the paste below must carry it into B.xml.
        DirectCast(ndRun.MdlInfo, CBehavior).Code = "void Run() { go(); }"
        Dim ndB As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "B")
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")

        TestEnv.ClickMenu(ndRun, "Copy")
        ' A behaviour pastes only into a component: the root, a folder and a behaviour all keep
        ' Paste disabled.
        Assert.False(ModelerUi.PasteOn(TestEnv.Root()))
        Assert.False(ModelerUi.PasteOn(ndLib))
        Assert.False(ModelerUi.PasteOn(ndRun))
        TestEnv.ClickMenu(ndB, "Paste")
        Assert.Equal({"Run"}, ModelerUi.Texts(ndB))
        Assert.Contains("void Run() { go(); }", TestEnv.ReadAll(Beh("B.xml")))
        ' A.xml, B.xml and the Lib directory; the paste wrote into B.xml and added no entry.
        Assert.Equal(3, Directory.GetFileSystemEntries(Beh()).Length)
    End Sub

    <Fact>
    Public Sub CodeView_ShowsTheComponentsOrBehaviorsCodeInAChildWindow()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "run")
        ' Lines are joined with vbLf because BoxText turns the box's CRLF into LF.
        Dim sRun As String = "void run() {" & vbLf & "    go();" & vbLf & "}"
        DirectCast(ndRun.MdlInfo, CBehavior).Code = sRun

        ' The component's view wraps its behaviours in "class Comp {" … "}" and indents every code
        ' line by four spaces. For example, "    go();" becomes "        go();", and the text ends
        ' with a newline.
        Dim frm As FrmCodeView = ModelerUi.Opened(Of FrmCodeView)(Sub() TestEnv.ClickMenu(ndComp, "Code View"))
        Assert.Equal("Comp", frm.Text)
        Assert.IsType(Of TMainWinBtn)(frm.Tag)
        Assert.Equal("class Comp {" & vbLf & "    void run() {" & vbLf & "        go();" & vbLf & "    }" & vbLf & "}" & vbLf,
                     ModelerUi.BoxText(frm, "m_txtCode"))
        ' A behaviour's own view shows its code unchanged.
        frm = ModelerUi.Opened(Of FrmCodeView)(Sub() TestEnv.ClickMenu(ndRun, "Code View"))
        Assert.Equal(sRun, ModelerUi.BoxText(frm, "m_txtCode"))
    End Sub

    <Fact>
    Public Sub EditForm_OpensByDoubleClickOrEditAndItsChangesAreStored()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "run")
        infPrj.MdlCtrl.ResetMdlChanged()

        Dim trv As TModelerTreeView = TestEnv.Tree()
        ' Calls the tree's double-click handler directly with the component node and zero
        ' coordinates.
        Dim frmComp As FBaseEditRec = ModelerUi.Opened(Of FBaseEditRec)(
            Sub() Call_(trv, "TModelerTreeView_NodeDoubleClick", trv, ndComp, 0, 0))
        Assert.Equal("Comp", frmComp.Text)
        Assert.IsType(Of TMainWinBtn)(frmComp.Tag)
        Dim frmRun As FBaseEditRec = ModelerUi.Opened(Of FBaseEditRec)(Sub() TestEnv.ClickMenu(ndRun, "Edit"))
        Assert.Equal("run", frmRun.Text)

        ' Text typed into the forms is stored only when ModChkRecChildForm runs. After it,
        ' Comp.xml holds both the component's new description and the behaviour's code, and the
        ' change flag is set.
        Ctl(Of TComTxtSngl)(frmComp, "m_txtDscn").Text = "The core"
        Ctl(Of TComTxtSngl)(frmRun, "m_txtCode").Text = "void run() { }"
        TestEnv.Main.ModChkRecChildForm()
        Dim sText As String = TestEnv.ReadAll(Beh("Comp.xml"))
        Assert.Contains("<Dscn>The core</Dscn>", sText)
        Assert.Contains("void run() { }", sText)
        Assert.True(infPrj.MdlCtrl.IsMdlChanged())
    End Sub

    <Fact>
    Public Sub EditForm_ItsTitleFollowsARenameInTheTree()
        Dim sDir As String = TestEnv.Start()
        TestEnv.NewPrj(Path.Combine(sDir, "M"))
        TestEnv.ShowMain()
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "Comp")
        Dim frmComp As FBaseEditRec = ModelerUi.Opened(Of FBaseEditRec)(Sub() TestEnv.ClickMenu(ndComp, "Edit"))

        ' The rename reaches the open form's title, its TMainWinBtn Title and its name box, and
        ' here also its description box.
        Assert.True(TestEnv.EndEdit(ndComp, "Core"))
        Assert.Equal("Core", frmComp.Text)
        Assert.Equal("Core", CType(frmComp.Tag, TMainWinBtn).Title)
        Assert.Equal("Core", Ctl(Of TComTxtSngl)(frmComp, "m_txtNm").Text)
        Assert.Equal("Core", Ctl(Of TComTxtSngl)(frmComp, "m_txtDscn").Text)

        ' once closed, the window no longer follows its record
        Call_(frmComp, "pCancel_Click", Nothing, EventArgs.Empty)
        Assert.True(TestEnv.EndEdit(ndComp, "Wagon"))
        Assert.True(File.Exists(Beh("Wagon.xml")))
    End Sub

    <Fact>
    Public Sub Effector_TextIsKeptWithTheRecordAfterSaveAndReopen()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndComp As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Comp")
        Dim ndRun As CModelerTreeNode = TestEnv.AddRec(ndComp, "Add Behavior", "run")
        ' Clears the flag so the assert after the loop shows that the Effector text set it.
        infPrj.MdlCtrl.ResetMdlChanged()
        ' One Effector window is opened for each of the four kinds of node, and its box text is
        ' put on that node's record.
        For Each nd As CModelerTreeNode In {TestEnv.Root(), ndLib, ndComp, ndRun}
            Dim frm As FEffector = ModelerUi.Opened(Of FEffector)(Sub() TestEnv.ClickMenu(nd, "Effector"))
            Ctl(Of TComTxtSngl)(frm, "m_txtEff").Text = "note of " & nd.Text
        Next
        Assert.Equal("note of Comp", ndComp.MdlInfo.Effector.Text)
        Assert.True(infPrj.MdlCtrl.IsMdlChanged())

        ' After saving and reopening, the tree is built afresh, so the nodes are looked up again
        ' by name.
        MainCtrl.SavePrj()
        MainCtrl.ClosePrj()
        MainCtrl.OpenPrj(infPrj.PrjFilePath)
        ndLib = ModelerUi.Child(TestEnv.Root(), "Lib")
        ndComp = ModelerUi.Child(ndLib, "Comp")
        For Each nd As CModelerTreeNode In {TestEnv.Root(), ndLib, ndComp, ModelerUi.Child(ndComp, "run")}
            Dim frm As FEffector = ModelerUi.Opened(Of FEffector)(Sub() TestEnv.ClickMenu(nd, "Effector"))
            Assert.Equal("note of " & nd.Text, ModelerUi.BoxText(frm, "m_txtEff"))
        Next
    End Sub

    <Fact>
    Public Sub StoredModel_LoadsAgainAsTheSameTree()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        TestEnv.AddRec(ndLib, "Add Node", "Sub")
        Dim ndCore As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Core")
        TestEnv.AddRec(ndCore, "Add Behavior", "start")
        TestEnv.AddRec(ndCore, "Add Behavior", "stop")
        TestEnv.AddRec(TestEnv.AddRec(TestEnv.Root(), "Add Component", "App"), "Add Behavior", "main")
        ' Taken before the save. The literal at the assert pins its shape, with the root shown
        ' without an image key.
        Dim sBefore As String = ModelerUi.Dump(TestEnv.Root())

        MainCtrl.SavePrj()
        MainCtrl.ClosePrj()
        Assert.True(MainCtrl.OpenPrj(infPrj.PrjFilePath))
        Assert.Equal("M{Lib[folder]{Sub[folder]{}Core[component]{start[behavior]{}stop[behavior]{}}}App[component]{main[behavior]{}}}", sBefore)
        Assert.Equal(sBefore, ModelerUi.Dump(TestEnv.Root()))
    End Sub
End Class

''' <summary>What the tests read from the Modeler's menus and child windows.</summary>
Friend Module ModelerUi
    ''' <summary>The entries of the node's right-click menu, as the Modeler builds it.</summary>
    Friend Function Items(ByVal v_nd As CModelerTreeNode) As ToolStripItemCollection
        ' Raises the tree's right-click handler so it builds the menu. Folder nodes use the
        ' m_mnuNodeMenu field and every other node uses m_mnuElmMenu.
        Dim trv As TModelerTreeView = TestEnv.Tree()
        Call_(trv, "TModelerTreeView_NodeRightClick", trv, v_nd, 0, 0)
        Dim oMnu As Object = Field(trv, If(v_nd.MdlInfo.IsFolderNode, "m_mnuNodeMenu", "m_mnuElmMenu"))
        Dim cms As ContextMenuStrip = CType(Field(oMnu, "m_cmsMenu"), ContextMenuStrip)
        ' Closes the shown strip so no popup stays open; its items are still read after Close.
        cms.Close()
        Return cms.Items
    End Function

    Friend Function Entries(ByVal v_nd As CModelerTreeNode) As String()
        Return Items(v_nd).Cast(Of ToolStripItem).Select(Function(o) o.Text).ToArray()
    End Function

    Friend Function PasteOn(ByVal v_nd As CModelerTreeNode) As Boolean
        ' Single fails unless exactly one entry reads "Paste".
        Return Items(v_nd).Cast(Of ToolStripItem).Single(Function(o) o.Text = "Paste").Enabled
    End Function

    Friend Function Texts(ByVal v_nd As CModelerTreeNode) As String()
        ' Only direct children, in tree order.
        Return v_nd.Nodes.Cast(Of TreeNode).Select(Function(o) o.Text).ToArray()
    End Function

    Friend Function Child(ByVal v_nd As CModelerTreeNode, ByVal v_sText As String) As CModelerTreeNode
        ' Single fails unless exactly one direct child has that text.
        Return v_nd.Nodes.Cast(Of CModelerTreeNode).Single(Function(o) o.Text = v_sText)
    End Function

    ''' <summary>The tree below the node: text[image]{children}.</summary>
    Friend Function Dump(ByVal v_nd As CModelerTreeNode) As String
        ' The root gets no image key. For example, a folder Lib with no children dumps as
        ' "Lib[folder]{}", and children follow one after another inside the braces.
        Dim s As String = v_nd.Text & If(v_nd.IsRoot, "", "[" & v_nd.ImageKey & "]") & "{"
        For Each nd As CModelerTreeNode In v_nd.Nodes
            s &= Dump(nd)
        Next
        Return s & "}"
    End Function

    ''' <summary>Runs the action and returns the one MDI child of type T it opened.</summary>
    Friend Function Opened(Of T As Form)(ByVal v_act As Action) As T
        ' Takes the MDI children before the action and returns the one new child of type T. Single
        ' fails if the action opened none or more than one, or only brought an existing window
        ' forward.
        Dim lstBefore As Form() = TestEnv.Main.MdiChildren
        v_act()
        Return TestEnv.Main.MdiChildren.OfType(Of T).Single(Function(f) Not lstBefore.Contains(f))
    End Function

    Friend Function BoxText(ByVal v_frm As Form, ByVal v_sField As String) As String
        ' CRLF becomes LF so that expected texts can be written with vbLf.
        Return Ctl(Of TComTxtSngl)(v_frm, v_sField).Text.Replace(vbCrLf, vbLf)
    End Function
End Module
