<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFileNewPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
        Me.mnuFileSharedPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileChgToSharedPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileChgToSharedPrjNew = New System.Windows.Forms.MenuItem()
        Me.mnuFileChgToSharedPrjExisting = New System.Windows.Forms.MenuItem()
        Me.mnuFileGetCurPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileReflectLocalPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileCancelLocalPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrj = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrjStart = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrjLoad = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrjLoadJp = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrjLoadEn = New System.Windows.Forms.MenuItem()
        Me.mnuFileMultiPrjMdlMgr = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.mnuFileClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.mnuFileSave = New System.Windows.Forms.MenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.mnuFileImp = New System.Windows.Forms.MenuItem()
        Me.mnuFileImpFolder = New System.Windows.Forms.MenuItem()
        Me.mnuFileImpOnline = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.MenuItem()
        Me.mnuFilePView = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuPastPrj1 = New System.Windows.Forms.MenuItem()
        Me.mnuPastPrj2 = New System.Windows.Forms.MenuItem()
        Me.mnuPastPrj3 = New System.Windows.Forms.MenuItem()
        Me.mnuPastPrj4 = New System.Windows.Forms.MenuItem()
        Me.mnuPastPrj5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuFileExitApp = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuEditSearch = New System.Windows.Forms.MenuItem()
        Me.mnuEditReplace = New System.Windows.Forms.MenuItem()
        Me.mnuEditReplaceOne = New System.Windows.Forms.MenuItem()
        Me.mnuEditReplaceMulti = New System.Windows.Forms.MenuItem()
        Me.mnuTool = New System.Windows.Forms.MenuItem()
        Me.mnuToolOpt = New System.Windows.Forms.MenuItem()
        Me.mnuToolPrjConf = New System.Windows.Forms.MenuItem()
        Me.mnuGen = New System.Windows.Forms.MenuItem()
        Me.mnuGenCode = New System.Windows.Forms.MenuItem()
        Me.mnuWin = New System.Windows.Forms.MenuItem()
        Me.mnuModeler = New System.Windows.Forms.MenuItem()
        Me.mnuWinCas = New System.Windows.Forms.MenuItem()
        Me.mnuWinHori = New System.Windows.Forms.MenuItem()
        Me.mnuWinVer = New System.Windows.Forms.MenuItem()
        Me.mnuWinCloseAll = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelpVer = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuHelpConts = New System.Windows.Forms.MenuItem()
        Me.mnuHelpOnline = New System.Windows.Forms.MenuItem()
        Me.mnuHelpChkNew = New System.Windows.Forms.MenuItem()
        Me.tspMenuBar = New System.Windows.Forms.ToolStrip()
        Me.tmuNew = New System.Windows.Forms.ToolStripButton()
        Me.tmuOpen = New System.Windows.Forms.ToolStripButton()
        Me.tmuSave = New System.Windows.Forms.ToolStripButton()
        Me.tmuPrint = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tmuGen = New System.Windows.Forms.ToolStripButton()
        Me.tmuGenBld = New System.Windows.Forms.ToolStripButton()
        Me.tmuGenBldLd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmuGenDoc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmuMdlMgr = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmuFont = New System.Windows.Forms.ToolStripComboBox()
        Me.tmuFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmuHelp = New System.Windows.Forms.ToolStripButton()
        Me.tspTaskBar = New System.Windows.Forms.ToolStrip()
        Me.stsStatus = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pgsStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.tspMenuBar.SuspendLayout()
        Me.stsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTool, Me.mnuWin, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNewPrj, Me.mnuFileOpen, Me.mnuFileSharedPrj, Me.mnuFileMultiPrj, Me.MenuItem18, Me.mnuFileClose, Me.MenuItem16, Me.mnuFileSave, Me.mnuFileSaveAs, Me.MenuItem17, Me.mnuFileImp, Me.MenuItem7, Me.mnuFilePrint, Me.mnuFilePView, Me.MenuItem1, Me.mnuPastPrj1, Me.mnuPastPrj2, Me.mnuPastPrj3, Me.mnuPastPrj4, Me.mnuPastPrj5, Me.MenuItem2, Me.mnuFileExitApp})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNewPrj
        '
        Me.mnuFileNewPrj.Index = 0
        Me.mnuFileNewPrj.Text = "&New Project"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 1
        Me.mnuFileOpen.Text = "&Open Project"
        '
        'mnuFileSharedPrj
        '
        Me.mnuFileSharedPrj.Index = 2
        Me.mnuFileSharedPrj.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileChgToSharedPrj, Me.mnuFileGetCurPrj, Me.mnuFileReflectLocalPrj, Me.mnuFileCancelLocalPrj})
        Me.mnuFileSharedPrj.Text = "Shared Project"
        Me.mnuFileSharedPrj.Visible = False
        '
        'mnuFileChgToSharedPrj
        '
        Me.mnuFileChgToSharedPrj.Index = 0
        Me.mnuFileChgToSharedPrj.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileChgToSharedPrjNew, Me.mnuFileChgToSharedPrjExisting})
        Me.mnuFileChgToSharedPrj.Text = "Change to shared project"
        '
        'mnuFileChgToSharedPrjNew
        '
        Me.mnuFileChgToSharedPrjNew.Index = 0
        Me.mnuFileChgToSharedPrjNew.Text = "New Shared Project"
        '
        'mnuFileChgToSharedPrjExisting
        '
        Me.mnuFileChgToSharedPrjExisting.Index = 1
        Me.mnuFileChgToSharedPrjExisting.Text = "Existing Shared Project"
        '
        'mnuFileGetCurPrj
        '
        Me.mnuFileGetCurPrj.Index = 1
        Me.mnuFileGetCurPrj.Text = "Get current project"
        '
        'mnuFileReflectLocalPrj
        '
        Me.mnuFileReflectLocalPrj.Index = 2
        Me.mnuFileReflectLocalPrj.Text = "Reflect local project changes"
        '
        'mnuFileCancelLocalPrj
        '
        Me.mnuFileCancelLocalPrj.Index = 3
        Me.mnuFileCancelLocalPrj.Text = "Cancel local project changes"
        '
        'mnuFileMultiPrj
        '
        Me.mnuFileMultiPrj.Index = 3
        Me.mnuFileMultiPrj.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileMultiPrjStart, Me.mnuFileMultiPrjLoad, Me.mnuFileMultiPrjMdlMgr})
        Me.mnuFileMultiPrj.Text = "Multi Project"
        Me.mnuFileMultiPrj.Visible = False
        '
        'mnuFileMultiPrjStart
        '
        Me.mnuFileMultiPrjStart.Index = 0
        Me.mnuFileMultiPrjStart.Text = "Start"
        '
        'mnuFileMultiPrjLoad
        '
        Me.mnuFileMultiPrjLoad.Index = 1
        Me.mnuFileMultiPrjLoad.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileMultiPrjLoadJp, Me.mnuFileMultiPrjLoadEn})
        Me.mnuFileMultiPrjLoad.Text = "Load"
        Me.mnuFileMultiPrjLoad.Visible = False
        '
        'mnuFileMultiPrjLoadJp
        '
        Me.mnuFileMultiPrjLoadJp.Index = 0
        Me.mnuFileMultiPrjLoadJp.Text = "JP"
        '
        'mnuFileMultiPrjLoadEn
        '
        Me.mnuFileMultiPrjLoadEn.Index = 1
        Me.mnuFileMultiPrjLoadEn.Text = "EN"
        '
        'mnuFileMultiPrjMdlMgr
        '
        Me.mnuFileMultiPrjMdlMgr.Index = 2
        Me.mnuFileMultiPrjMdlMgr.Text = "Model Manager"
        Me.mnuFileMultiPrjMdlMgr.Visible = False
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 4
        Me.MenuItem18.Text = "-"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Index = 5
        Me.mnuFileClose.Text = "&Close Project"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 6
        Me.MenuItem16.Text = "-"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Index = 7
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Index = 8
        Me.mnuFileSaveAs.Text = "Save &As"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 9
        Me.MenuItem17.Text = "-"
        '
        'mnuFileImp
        '
        Me.mnuFileImp.Index = 10
        Me.mnuFileImp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileImpFolder, Me.mnuFileImpOnline})
        Me.mnuFileImp.Text = "Model Import"
        Me.mnuFileImp.Visible = False
        '
        'mnuFileImpFolder
        '
        Me.mnuFileImpFolder.Index = 0
        Me.mnuFileImpFolder.Text = "From Folder"
        '
        'mnuFileImpOnline
        '
        Me.mnuFileImpOnline.Index = 1
        Me.mnuFileImpOnline.Text = "Online"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 11
        Me.MenuItem7.Text = "-"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Enabled = False
        Me.mnuFilePrint.Index = 12
        Me.mnuFilePrint.Text = "&Print"
        Me.mnuFilePrint.Visible = False
        '
        'mnuFilePView
        '
        Me.mnuFilePView.Enabled = False
        Me.mnuFilePView.Index = 13
        Me.mnuFilePView.Text = "Print Preview"
        Me.mnuFilePView.Visible = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 14
        Me.MenuItem1.Text = "-"
        Me.MenuItem1.Visible = False
        '
        'mnuPastPrj1
        '
        Me.mnuPastPrj1.Index = 15
        Me.mnuPastPrj1.Text = "1."
        Me.mnuPastPrj1.Visible = False
        '
        'mnuPastPrj2
        '
        Me.mnuPastPrj2.Index = 16
        Me.mnuPastPrj2.Text = "2."
        Me.mnuPastPrj2.Visible = False
        '
        'mnuPastPrj3
        '
        Me.mnuPastPrj3.Index = 17
        Me.mnuPastPrj3.Text = "3."
        Me.mnuPastPrj3.Visible = False
        '
        'mnuPastPrj4
        '
        Me.mnuPastPrj4.Index = 18
        Me.mnuPastPrj4.Text = "4."
        Me.mnuPastPrj4.Visible = False
        '
        'mnuPastPrj5
        '
        Me.mnuPastPrj5.Index = 19
        Me.mnuPastPrj5.Text = "5."
        Me.mnuPastPrj5.Visible = False
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 20
        Me.MenuItem2.Text = "-"
        '
        'mnuFileExitApp
        '
        Me.mnuFileExitApp.Index = 21
        Me.mnuFileExitApp.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditSearch, Me.mnuEditReplace})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditSearch
        '
        Me.mnuEditSearch.Index = 0
        Me.mnuEditSearch.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuEditSearch.Text = "Search"
        '
        'mnuEditReplace
        '
        Me.mnuEditReplace.Index = 1
        Me.mnuEditReplace.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditReplaceOne, Me.mnuEditReplaceMulti})
        Me.mnuEditReplace.Text = "Replace"
        '
        'mnuEditReplaceOne
        '
        Me.mnuEditReplaceOne.Index = 0
        Me.mnuEditReplaceOne.Text = "One Word"
        '
        'mnuEditReplaceMulti
        '
        Me.mnuEditReplaceMulti.Index = 1
        Me.mnuEditReplaceMulti.Text = "Multi Word"
        '
        'mnuTool
        '
        Me.mnuTool.Index = 2
        Me.mnuTool.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolOpt, Me.mnuToolPrjConf, Me.mnuGen})
        Me.mnuTool.Text = "&Tools"
        '
        'mnuToolOpt
        '
        Me.mnuToolOpt.Index = 0
        Me.mnuToolOpt.Text = "Option"
        '
        'mnuToolPrjConf
        '
        Me.mnuToolPrjConf.Index = 1
        Me.mnuToolPrjConf.Text = "Project Configuration"
        '
        'mnuGen
        '
        Me.mnuGen.Index = 2
        Me.mnuGen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGenCode})
        Me.mnuGen.Text = "Generate"
        '
        'mnuGenCode
        '
        Me.mnuGenCode.Index = 0
        Me.mnuGenCode.Text = "Source"
        '
        'mnuWin
        '
        Me.mnuWin.Index = 3
        Me.mnuWin.MdiList = True
        Me.mnuWin.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuModeler, Me.mnuWinCas, Me.mnuWinHori, Me.mnuWinVer, Me.mnuWinCloseAll})
        Me.mnuWin.Text = "&Window"
        '
        'mnuModeler
        '
        Me.mnuModeler.Index = 0
        Me.mnuModeler.Text = "Modeler"
        '
        'mnuWinCas
        '
        Me.mnuWinCas.Index = 1
        Me.mnuWinCas.Text = "Cascade Windows"
        '
        'mnuWinHori
        '
        Me.mnuWinHori.Index = 2
        Me.mnuWinHori.Text = "Tile Horizontal"
        '
        'mnuWinVer
        '
        Me.mnuWinVer.Index = 3
        Me.mnuWinVer.Text = "Tile Vertical"
        '
        'mnuWinCloseAll
        '
        Me.mnuWinCloseAll.Index = 4
        Me.mnuWinCloseAll.Text = "Close All"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpVer, Me.MenuItem5, Me.mnuHelpConts, Me.mnuHelpOnline, Me.mnuHelpChkNew})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpVer
        '
        Me.mnuHelpVer.Index = 0
        Me.mnuHelpVer.Text = "Version Inform&ation"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuHelpConts
        '
        Me.mnuHelpConts.Index = 2
        Me.mnuHelpConts.Text = "Website"
        '
        'mnuHelpOnline
        '
        Me.mnuHelpOnline.Index = 3
        Me.mnuHelpOnline.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuHelpOnline.Text = "Online Help"
        '
        'mnuHelpChkNew
        '
        Me.mnuHelpChkNew.Index = 4
        Me.mnuHelpChkNew.Text = "Check Latest Version"
        Me.mnuHelpChkNew.Visible = False
        '
        'tspMenuBar
        '
        Me.tspMenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmuNew, Me.tmuOpen, Me.tmuSave, Me.tmuPrint, Me.toolStripSeparator, Me.tmuGen, Me.tmuGenBld, Me.tmuGenBldLd, Me.ToolStripSeparator1, Me.tmuGenDoc, Me.ToolStripSeparator4, Me.tmuMdlMgr, Me.ToolStripSeparator3, Me.tmuFont, Me.tmuFontSize, Me.ToolStripSeparator2, Me.tmuHelp})
        Me.tspMenuBar.Location = New System.Drawing.Point(0, 0)
        Me.tspMenuBar.Name = "tspMenuBar"
        Me.tspMenuBar.Size = New System.Drawing.Size(800, 26)
        Me.tspMenuBar.TabIndex = 4
        Me.tspMenuBar.Text = "ToolStrip1"
        '
        'tmuNew
        '
        Me.tmuNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuNew.Image = CType(resources.GetObject("tmuNew.Image"), System.Drawing.Image)
        Me.tmuNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tmuNew.Name = "tmuNew"
        Me.tmuNew.Size = New System.Drawing.Size(23, 23)
        Me.tmuNew.Text = "New Project"
        '
        'tmuOpen
        '
        Me.tmuOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuOpen.Image = CType(resources.GetObject("tmuOpen.Image"), System.Drawing.Image)
        Me.tmuOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tmuOpen.Name = "tmuOpen"
        Me.tmuOpen.Size = New System.Drawing.Size(23, 23)
        Me.tmuOpen.Text = "Open Project"
        '
        'tmuSave
        '
        Me.tmuSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuSave.Image = CType(resources.GetObject("tmuSave.Image"), System.Drawing.Image)
        Me.tmuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tmuSave.Name = "tmuSave"
        Me.tmuSave.Size = New System.Drawing.Size(23, 23)
        Me.tmuSave.Text = "Save"
        '
        'tmuPrint
        '
        Me.tmuPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuPrint.Enabled = False
        Me.tmuPrint.Image = CType(resources.GetObject("tmuPrint.Image"), System.Drawing.Image)
        Me.tmuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tmuPrint.Name = "tmuPrint"
        Me.tmuPrint.Size = New System.Drawing.Size(23, 23)
        Me.tmuPrint.Text = "Print"
        Me.tmuPrint.Visible = False
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 26)
        '
        'tmuGen
        '
        Me.tmuGen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuGen.Image = CType(resources.GetObject("tmuGen.Image"), System.Drawing.Image)
        Me.tmuGen.ImageTransparentColor = System.Drawing.Color.White
        Me.tmuGen.Name = "tmuGen"
        Me.tmuGen.Size = New System.Drawing.Size(23, 23)
        Me.tmuGen.Text = "Generate Source Code"
        '
        'tmuGenBld
        '
        Me.tmuGenBld.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuGenBld.Image = CType(resources.GetObject("tmuGenBld.Image"), System.Drawing.Image)
        Me.tmuGenBld.ImageTransparentColor = System.Drawing.Color.White
        Me.tmuGenBld.Name = "tmuGenBld"
        Me.tmuGenBld.Size = New System.Drawing.Size(23, 23)
        Me.tmuGenBld.Text = "Generate And Build"
        Me.tmuGenBld.Visible = False
        '
        'tmuGenBldLd
        '
        Me.tmuGenBldLd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuGenBldLd.Image = CType(resources.GetObject("tmuGenBldLd.Image"), System.Drawing.Image)
        Me.tmuGenBldLd.ImageTransparentColor = System.Drawing.Color.White
        Me.tmuGenBldLd.Name = "tmuGenBldLd"
        Me.tmuGenBldLd.Size = New System.Drawing.Size(23, 23)
        Me.tmuGenBldLd.Text = "Generate And Build And Load"
        Me.tmuGenBldLd.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'tmuGenDoc
        '
        Me.tmuGenDoc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuGenDoc.Image = CType(resources.GetObject("tmuGenDoc.Image"), System.Drawing.Image)
        Me.tmuGenDoc.ImageTransparentColor = System.Drawing.Color.Black
        Me.tmuGenDoc.Name = "tmuGenDoc"
        Me.tmuGenDoc.Size = New System.Drawing.Size(23, 23)
        Me.tmuGenDoc.Text = "ToolStripButton1"
        Me.tmuGenDoc.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 26)
        '
        'tmuMdlMgr
        '
        Me.tmuMdlMgr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuMdlMgr.Image = CType(resources.GetObject("tmuMdlMgr.Image"), System.Drawing.Image)
        Me.tmuMdlMgr.ImageTransparentColor = System.Drawing.Color.White
        Me.tmuMdlMgr.Name = "tmuMdlMgr"
        Me.tmuMdlMgr.Size = New System.Drawing.Size(23, 23)
        Me.tmuMdlMgr.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 26)
        '
        'tmuFont
        '
        Me.tmuFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tmuFont.Name = "tmuFont"
        Me.tmuFont.Size = New System.Drawing.Size(121, 26)
        '
        'tmuFontSize
        '
        Me.tmuFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tmuFontSize.Items.AddRange(New Object() {"6", "8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36"})
        Me.tmuFontSize.Name = "tmuFontSize"
        Me.tmuFontSize.Size = New System.Drawing.Size(75, 26)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'tmuHelp
        '
        Me.tmuHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tmuHelp.Image = CType(resources.GetObject("tmuHelp.Image"), System.Drawing.Image)
        Me.tmuHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tmuHelp.Name = "tmuHelp"
        Me.tmuHelp.Size = New System.Drawing.Size(23, 23)
        Me.tmuHelp.Text = "Help"
        '
        'tspTaskBar
        '
        Me.tspTaskBar.Location = New System.Drawing.Point(0, 26)
        Me.tspTaskBar.Name = "tspTaskBar"
        Me.tspTaskBar.Size = New System.Drawing.Size(800, 25)
        Me.tspTaskBar.TabIndex = 6
        Me.tspTaskBar.Text = "ToolStrip1"
        '
        'stsStatus
        '
        Me.stsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.pgsStatus})
        Me.stsStatus.Location = New System.Drawing.Point(0, 385)
        Me.stsStatus.Name = "stsStatus"
        Me.stsStatus.Size = New System.Drawing.Size(800, 22)
        Me.stsStatus.TabIndex = 8
        Me.stsStatus.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'pgsStatus
        '
        Me.pgsStatus.Name = "pgsStatus"
        Me.pgsStatus.Size = New System.Drawing.Size(100, 16)
        Me.pgsStatus.Visible = False
        '
        'FMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(800, 407)
        Me.Controls.Add(Me.stsStatus)
        Me.Controls.Add(Me.tspTaskBar)
        Me.Controls.Add(Me.tspMenuBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "FMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tspMenuBar.ResumeLayout(False)
        Me.tspMenuBar.PerformLayout()
        Me.stsStatus.ResumeLayout(False)
        Me.stsStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Private WithEvents mnuFile As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileNewPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileExitApp As System.Windows.Forms.MenuItem
    Private WithEvents mnuWin As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Private WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Private WithEvents mnuFilePView As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileClose As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Private WithEvents mnuWinCas As System.Windows.Forms.MenuItem
    Private WithEvents mnuWinHori As System.Windows.Forms.MenuItem
    Private WithEvents mnuWinVer As System.Windows.Forms.MenuItem
    Private WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Private WithEvents mnuHelpVer As System.Windows.Forms.MenuItem
    Private WithEvents mnuTool As System.Windows.Forms.MenuItem
    Private WithEvents mnuToolOpt As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileImp As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Private WithEvents tspMenuBar As System.Windows.Forms.ToolStrip
    Private WithEvents tmuNew As System.Windows.Forms.ToolStripButton
    Private WithEvents tmuOpen As System.Windows.Forms.ToolStripButton
    Private WithEvents tmuSave As System.Windows.Forms.ToolStripButton
    Private WithEvents tmuPrint As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuHelpConts As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Private WithEvents tmuHelp As System.Windows.Forms.ToolStripButton
    Private WithEvents mnuToolPrjConf As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPastPrj1 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPastPrj2 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPastPrj3 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPastPrj4 As System.Windows.Forms.MenuItem
    Private WithEvents mnuPastPrj5 As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Private WithEvents mnuWinCloseAll As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileSharedPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileChgToSharedPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileReflectLocalPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileCancelLocalPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileGetCurPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileChgToSharedPrjNew As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileChgToSharedPrjExisting As System.Windows.Forms.MenuItem
    Private WithEvents tmuGen As System.Windows.Forms.ToolStripButton
    Private WithEvents tmuGenBld As System.Windows.Forms.ToolStripButton
    Private WithEvents tmuGenBldLd As System.Windows.Forms.ToolStripButton
    Private WithEvents mnuFileMultiPrj As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileMultiPrjLoad As System.Windows.Forms.MenuItem
    Private WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Private WithEvents mnuEditSearch As System.Windows.Forms.MenuItem
    Private WithEvents mnuEditReplace As System.Windows.Forms.MenuItem
    Private WithEvents mnuEditReplaceOne As System.Windows.Forms.MenuItem
    Private WithEvents mnuEditReplaceMulti As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileMultiPrjLoadJp As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileMultiPrjLoadEn As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileMultiPrjStart As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileMultiPrjMdlMgr As System.Windows.Forms.MenuItem
    Private WithEvents mnuHelpOnline As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileImpFolder As System.Windows.Forms.MenuItem
    Private WithEvents mnuFileImpOnline As System.Windows.Forms.MenuItem
    Private WithEvents mnuHelpChkNew As System.Windows.Forms.MenuItem
    Private WithEvents tmuGenDoc As System.Windows.Forms.ToolStripButton
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tmuFont As System.Windows.Forms.ToolStripComboBox
    Private WithEvents tmuFontSize As System.Windows.Forms.ToolStripComboBox
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents tspTaskBar As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmuMdlMgr As System.Windows.Forms.ToolStripButton
    Friend WithEvents stsStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pgsStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuModeler As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGenCode As System.Windows.Forms.MenuItem

End Class
