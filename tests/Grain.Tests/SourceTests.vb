Imports System.Windows.Forms

''' <summary>Import source into the model, and generate source from it.</summary>
Public Class SourceTests

    ''' <summary>
    ''' GREET is a Java method with a closing brace inside a string literal. The tests compare the
    ''' whole method verbatim after import and in the code view, so the body must come through with
    ''' that brace kept.
    ''' </summary>
    Private Const GREET As String = "    public String greet(String name) {" & vbLf &
        "        if (name == null) { return ""}""; }" & vbLf &
        "        return ""Hello "" + name;" & vbLf & "    }"
    ''' <summary>
    ''' TOTAL follows GREET after one blank line in the source file, and the code view assertion
    ''' below expects the same blank line between the two methods.
    ''' </summary>
    Private Const TOTAL As String = "    public int total(int a, int b) {" & vbLf & "        return a + b;" & vbLf & "    }"

    ''' <summary>
    ''' Write creates any missing parent folders before writing. It returns the path so that a call
    ''' can be assigned straight to TestEnv.DlgPath, which answers the next file dialog.
    ''' </summary>
    Private Shared Function Write(ByVal v_sPath As String, ByVal v_sText As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(v_sPath))
        File.WriteAllText(v_sPath, v_sText)
        Return v_sPath
    End Function

    ''' <summary>
    ''' CodeView opens the code view through the node's "Code View" menu entry and returns the text
    ''' of its m_txtCode box, so the assertions compare text as the user would see it.
    ''' </summary>
    Private Shared Function CodeView(ByVal v_nd As CModelerTreeNode) As String
        Return ModelerUi.BoxText(ModelerUi.Opened(Of FrmCodeView)(Sub() TestEnv.ClickMenu(v_nd, "Code View")), "m_txtCode")
    End Function

    <Fact>
    Public Sub ImportJava_MakesOneComponentWithItsMethodsImportsAndCode()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        TestEnv.DlgPath = Write(Path.Combine(sDir, "src", "Hello.java"),
            "import java.util.List;" & vbLf & "import java.io.File;" & vbLf & vbLf &
            "// greets" & vbLf & "public class Greeter {" & vbLf & GREET & vbLf & vbLf & TOTAL & vbLf & "}" & vbLf)
        ' The changed flag is cleared after the project is created, so the IsMdlChanged assertion
        ' below shows that the import itself marked the model changed.
        infPrj.MdlCtrl.ResetMdlChanged()

        ' The import's file dialog is answered with Hello.java, and the component is named after
        ' the class Greeter, not after the file.
        TestEnv.ClickMenu(TestEnv.Root(), "Import Source Code")
        Dim ndComp As CModelerTreeNode = ModelerUi.Child(TestEnv.Root(), "Greeter")
        Dim recComp As CComponent = DirectCast(ndComp.MdlInfo, CComponent)
        ' The root has exactly one child: the class becomes one component, and only the two import
        ' lines become its include list, without the "// greets" comment line.
        Assert.Equal(1, TestEnv.Root().MdlInfo.ChildNodes.Count)
        Assert.True(recComp.IsClass)
        Assert.Equal({"import java.util.List;", "import java.io.File;"}, recComp.IncludeList.ToArray())
        Assert.Equal({"greet", "total"}, ModelerUi.Texts(ndComp))
        Assert.True(infPrj.MdlCtrl.IsMdlChanged())
        ' The component's behavior file is written during the import, with each include in its own
        ' Include element and the method bodies in the file.
        Dim sText As String = TestEnv.ReadAll(Path.Combine(infPrj.MdlDirPathBehavior, "Greeter.xml"))
        Assert.Contains("<Include>import java.io.File;</Include>", sText)
        Assert.Contains("return a + b;", sText)

        Dim sCode As String = CodeView(ndComp)
        ' The code view rebuilds the source: the includes come first, each ending with LF, then
        ' the class with both methods in their original order and spacing.
        Assert.StartsWith("import java.util.List;" & vbLf & "import java.io.File;" & vbLf, sCode)
        Assert.Contains("class Greeter {" & vbLf & GREET & vbLf & vbLf & TOTAL & vbLf & "}", sCode)
    End Sub

    <Fact>
    Public Sub ImportC_WithFunctionsOnlyStaysOneComponentNamedAfterTheFile()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        ' sAdd is later compared verbatim with the stored Code of the add behavior, so a function
        ' is stored with its signature line and closing brace.
        Dim sAdd As String = "int add(int a, int b) {" & vbLf & "    return a + b;" & vbLf & "}"
        TestEnv.DlgPath = Write(Path.Combine(sDir, "src", "util.c"),
            "#include <stdio.h>" & vbLf & vbLf & sAdd & vbLf & vbLf & "void hello(void) {" & vbLf & "    printf(""hi\n"");" & vbLf & "}" & vbLf)

        TestEnv.ClickMenu(TestEnv.Root(), "Import Source Code")
        ' The file holds no class, so the component takes the file name without its extension,
        ' util, and IsClass is false.
        Dim ndComp As CModelerTreeNode = ModelerUi.Child(TestEnv.Root(), "util")
        Dim recComp As CComponent = DirectCast(ndComp.MdlInfo, CComponent)
        Assert.False(recComp.IsClass)
        Assert.Equal({"#include <stdio.h>"}, recComp.IncludeList.ToArray())
        Assert.Equal({"add", "hello"}, ModelerUi.Texts(ndComp))
        Assert.Equal(sAdd, DirectCast(ModelerUi.Child(ndComp, "add").MdlInfo, CBehavior).Code)
        Assert.True(File.Exists(Path.Combine(infPrj.MdlDirPathBehavior, "util.xml")))
    End Sub

    <Fact>
    Public Sub ImportFolder_BringsSubFoldersInAsFolderNodesAndSkipsOtherFiles()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim sSrc As String = Path.Combine(sDir, "src")
        ' notes.txt holds class-like text but has no source extension; the dump below has no N
        ' component, so it is skipped.
        Write(Path.Combine(sSrc, "A.java"), "class A {" & vbLf & "    void a() { }" & vbLf & "}" & vbLf)
        Write(Path.Combine(sSrc, "Sub", "B.cpp"), "class B {" & vbLf & "    void b() { }" & vbLf & "};" & vbLf)
        Write(Path.Combine(sSrc, "notes.txt"), "class N { void n() { } }")
        ' Lib is a folder node made by Add Node. The folder import is run on it, so the imported
        ' components and subfolders end up below it.
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        TestEnv.DlgPath = sSrc

        TestEnv.ClickMenu(ndLib, "Import Source Code (Folder)")
        ' The subfolder Sub comes first as a folder node, and the C++ class B, whose declaration
        ' ends in "};", is imported like the Java class A.
        Assert.Equal("Lib[folder]{Sub[folder]{B[component]{b[behavior]{}}}A[component]{a[behavior]{}}}", ModelerUi.Dump(ndLib))
        Assert.True(ModelerUi.Child(ndLib, "Sub").MdlInfo.IsFolderNode)
        Dim sBeh As String = infPrj.MdlDirPathBehavior
        ' Sorting by length puts Lib/A.xml before Lib/Sub/B.xml. The exact array shows that the
        ' node folders are mirrored on disk and that nothing else is written under the behavior
        ' folder.
        Assert.Equal({Path.Combine(sBeh, "Lib", "A.xml"), Path.Combine(sBeh, "Lib", "Sub", "B.xml")},
                     Directory.GetFiles(sBeh, "*", SearchOption.AllDirectories).OrderBy(Function(s) s.Length).ToArray())
        Assert.Contains("void b() { }", CodeView(ModelerUi.Child(ModelerUi.Child(ndLib, "Sub"), "B")))

        ' the import reports its success
        Dim ndOther As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Other")
        ' The folder passed is the behavior folder written above, which holds only .xml files,
        ' together with the project's encoding id.
        Assert.True(ndOther.ImportSourceDir(sBeh, infPrj.EncodingId))
    End Sub

    <Fact>
    Public Sub Generate_WritesOneFilePerComponentUnderTheGenerationFolderAndKeepsTheOpenFolderChoice()
        Dim sDir As String = TestEnv.Start()
        Dim infPrj As PrjInfo = TestEnv.NewPrj(Path.Combine(sDir, "M"))
        Dim ndLib As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Node", "Lib")
        Dim ndCore As CModelerTreeNode = TestEnv.AddRec(ndLib, "Add Component", "Core")
        ' Core sits inside the folder node Lib and has one behavior, run. App sits at the root
        ' with IsClass turned off, which decides its .c extension later.
        DirectCast(TestEnv.AddRec(ndCore, "Add Behavior", "run").MdlInfo, CBehavior).Code = "void run() { }"
        Dim ndApp As CModelerTreeNode = TestEnv.AddRec(TestEnv.Root(), "Add Component", "App")
        DirectCast(ndApp.MdlInfo, CComponent).IsClass = False

        ' Tool > Generate > Source code; "open folder" was on and is now turned off (No): no folder opens
        CMainCtrl.AppConfInfo.DispOutFolder = True
        ' With DispOutFolder on, generation asks whether to open the output folder. Answering No
        ' records one message and clears the setting, as the assertions check.
        TestEnv.Answer = CMsgMgr.EKindYesNoCan.No
        TestEnv.Msgs.Clear()
        ' The mnuGenCode menu item is passed as the sender to the handler mnuGenBldLdBuild_Click.
        Call_(TestEnv.Main, "mnuGenBldLdBuild_Click", Ctl(Of MenuItem)(TestEnv.Main, "mnuGenCode"), EventArgs.Empty)
        Dim sGen As String = infPrj.GenDirPathAbs
        ' The generated file matches the code view once CRLF is turned into LF, and the folder
        ' node Lib becomes a subfolder of the generation folder.
        Assert.Equal(CodeView(ndCore), TestEnv.ReadAll(Path.Combine(sGen, "Lib", "Core.java")).Replace(vbCrLf, vbLf))
        Assert.True(File.Exists(Path.Combine(sGen, "App.java")))
        Assert.Contains(sGen, TestEnv.Msgs.Single())
        Assert.False(CMainCtrl.AppConfInfo.DispOutFolder)

        ' a C/C++ project: a class becomes .cpp, the rest .c
        infPrj.IsJavaLike = False
        ' After IsJavaLike is switched off, generation writes Core.cpp for the class and App.c for
        ' the non-class. Msgs still holds only the earlier message, so this run asks nothing.
        Assert.True(MainCtrl.CodeGen(False))
        Assert.EndsWith("};" & vbLf, TestEnv.ReadAll(Path.Combine(sGen, "Lib", "Core.cpp")))
        ' The line after the class header in Core.cpp is run's code, and the file ends with "};".
        Assert.Equal("void run() { }", TestEnv.ReadAll(Path.Combine(sGen, "Lib", "Core.cpp")).Split(ControlChars.Lf)(1).Trim())
        Assert.True(File.Exists(Path.Combine(sGen, "App.c")))
        Assert.Single(TestEnv.Msgs)
    End Sub
End Class
