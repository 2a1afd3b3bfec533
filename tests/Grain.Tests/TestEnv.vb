Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as FMain does (MainCtrl.ApStart on a main window, then its Shown work), with the user folder in a
''' temporary folder, message boxes answered by Answer and file dialogs answered by DlgPath.
''' </summary>
Friend Module TestEnv
    Friend Answer As CMsgMgr.EKindYesNoCan = CMsgMgr.EKindYesNoCan.Yes
    Friend Msgs As New List(Of String)
    Friend DlgPath As String = ""
    Friend Main As FMain

    ''' <summary>A fresh program start; returns a new empty temporary folder for the test's files.</summary>
    Friend Function Start() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "GrainTest", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(sDir, "cfg"))
        Answer = CMsgMgr.EKindYesNoCan.Yes
        Msgs.Clear()
        DlgPath = ""
        CMsgMgr.TestAnswer = Function(s)
                                 Msgs.Add(s)
                                 Return Answer
                             End Function
        CComAp.TestPath = Function(s) DlgPath
        If Main IsNot Nothing Then
            Main.CloseChildForm()
            Main.Dispose()
        End If
        Main = New FMain
        MainCtrl.ApStart(Main)
        ' as FMain's Shown handler does once the window is shown, so Loaded() is True
        Call_(Main, "pAfterInitOprt")
        Return sDir
    End Function

    ''' <summary>Creates a void project in v_sDir through the New Project wizard's OK.</summary>
    Friend Function NewPrj(ByVal v_sDir As String) As PrjInfo
        Using frm As New AP.Wiz.FNewPrj
            frm.Show()
            Ctl(Of Control)(frm, "txtPrjPath").Text = v_sDir
            Assert.True(frm.pOkOprt())
        End Using
        Return MainCtrl.CurPrj
    End Function

    ''' <summary>
    ''' Starts the program again with the same user folder as it runs: a new main window is shown, its Load
    ''' reopens the last project, and child windows get handles, so closing one raises FormClosed.
    ''' </summary>
    Friend Sub ShowMain()
        Main.CloseChildForm()
        Main.Dispose()
        Main = New FMain
        Main.Show()
    End Sub

    Friend Function Tree() As TModelerTreeView
        Return Ctl(Of TModelerTreeView)(MainCtrl.CurModeler, "trvBehavior")
    End Function

    ''' <summary>Right-clicks the node and clicks the menu entry with the text, as the Modeler does.</summary>
    Friend Sub ClickMenu(ByVal v_ndNode As CModelerTreeNode, ByVal v_sText As String)
        Dim trv As TModelerTreeView = Tree()
        Call_(trv, "TModelerTreeView_NodeRightClick", trv, v_ndNode, 0, 0)
        Dim sField As String = If(v_ndNode.MdlInfo.IsFolderNode, "m_mnuNodeMenu", "m_mnuElmMenu")
        Dim oMnu As Object = Field(trv, sField)
        Dim cms As ContextMenuStrip = CType(Field(oMnu, "m_cmsMenu"), ContextMenuStrip)
        cms.Close()
        For Each oItem As ToolStripItem In cms.Items
            If oItem.Text = v_sText Then
                Assert.True(oItem.Enabled, v_sText & " is disabled")
                oItem.PerformClick()
                Return
            End If
        Next
        Throw New Exception("no menu entry " & v_sText)
    End Sub

    ''' <summary>Ends the label edit that an add or a rename started, with the new label (Nothing = unchanged).</summary>
    Friend Function EndEdit(ByVal v_ndNode As CModelerTreeNode, ByVal v_sLabel As String) As Boolean
        Dim oCan As New Canceled(If(v_sLabel, v_ndNode.Text))
        Call_(Tree(), "TModelerTreeView_NodeEditAft", Tree(), v_ndNode, oCan)
        Return Not oCan.Canceld
    End Function

    ''' <summary>Adds a record by the menu entry and names it.</summary>
    Friend Function AddRec(ByVal v_ndParent As CModelerTreeNode, ByVal v_sMenu As String, ByVal v_sNm As String) As CModelerTreeNode
        ClickMenu(v_ndParent, v_sMenu)
        Dim nd As CModelerTreeNode = CType(Tree().trvTreeView.SelectedNode, CModelerTreeNode)
        Assert.True(EndEdit(nd, v_sNm))
        Return nd
    End Function

    Friend Function Root() As CModelerTreeNode
        Return MainCtrl.CurModeler.BehaviorRootNode
    End Function

    Friend Function Field(ByVal v_oObj As Object, ByVal v_sNm As String) As Object
        Dim t As Type = v_oObj.GetType()
        While t IsNot Nothing
            ' a WithEvents variable is kept in a field named with a leading underscore
            For Each sNm As String In {v_sNm, "_" & v_sNm}
                Dim fi As FieldInfo = t.GetField(sNm, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                If fi IsNot Nothing Then Return fi.GetValue(v_oObj)
            Next
            t = t.BaseType
        End While
        Throw New Exception("no field " & v_sNm)
    End Function

    Friend Function Ctl(Of T)(ByVal v_oObj As Object, ByVal v_sNm As String) As T
        Return CType(Field(v_oObj, v_sNm), T)
    End Function

    Friend Function Call_(ByVal v_oObj As Object, ByVal v_sNm As String, ParamArray v_oArgs() As Object) As Object
        Dim t As Type = v_oObj.GetType()
        While t IsNot Nothing
            Dim mi As MethodInfo = t.GetMethod(v_sNm, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If mi IsNot Nothing Then Return mi.Invoke(v_oObj, v_oArgs)
            t = t.BaseType
        End While
        Throw New Exception("no method " & v_sNm)
    End Function

    Friend Function ReadAll(ByVal v_sPath As String) As String
        Return File.ReadAllText(v_sPath)
    End Function
End Module
