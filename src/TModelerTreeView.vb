' A Windows Forms tree control that shows one project's model records under a single root node and
' turns tree events into model and file operations. Init fills the root from the project settings
' and then calls the overridable pInitTree, which subclasses use to add the child nodes. A
' right-click rebuilds a folder or element menu, and every menu handler acts on m_tndCurNode, the
' node last set by an event handler. Adding a record is split over two calls: pAddNode creates the
' record and its tree node, sets m_eAddMode and opens label editing, and NodeEditAft then checks
' the name, attaches the record to its parent, saves it according to the mode and clears the mode.
' Outside add mode, NodeEditAft renames the record and moves its file or directory.
Option Explicit On
Option Strict On


#Region "Imports"
Imports Models
Imports Models.Mdl
Imports Models.Mdl.Behavior
Imports Models.Mdl.Pos
Imports Util

#End Region

Partial Public Class TModelerTreeView
    Inherits TComTreeView

#Region "Declarations"
    ' ---------------------------------------
    ' Const and Enums
    ' ---------------------------------------


    ' ---------------------------------------
    ' Variables
    ' ---------------------------------------
    ' 選択中のノード
    Private m_tndCurNode As CModelerTreeNode
    ''' <summary>
    ''' The root node is protected so that subclasses can fill it in pInitTree; it is only set by
    ''' Init, so calls such as UpdateTitle or SelectMdl need Init to have run first.
    ''' </summary>
    Protected m_tndRootNode As CModelerTreeNode

    ' プロジェクト構成情報
    Private m_infPrjConf As CPrjInfo
    ' ツリービューへノードが追加中かのフラグ
    Private Enum EAddMode
        ADD_NODE
        ADD_COMPONENT
        ADD_BEHAVIOR
        ADD_FIELD
        NO_ADD

    End Enum
    ''' <summary>
    ''' Set by pAddNode just before label editing starts and read by NodeEditAft to tell a new
    ''' record from a rename; it goes back to NO_ADD only after an add has been accepted.
    ''' </summary>
    Private m_eAddMode As EAddMode = EAddMode.NO_ADD

    ' ---------------------------------------
    ' Property
    ' ---------------------------------------

    ' ---------------------------------------
    ' Behavior
    ' ---------------------------------------
    Private WithEvents m_mnuNodeMenu As CModelerFolderMnu = Nothing
    ''' <summary>
    ''' Both menus are re-created on every right-click. Assigning a new instance to a WithEvents
    ''' field moves the Handles bindings to it, so the click handlers always receive events from the
    ''' newest menu.
    ''' </summary>
    Private WithEvents m_mnuElmMenu As ModelerMnuElement = Nothing

    ' -----------------------------------------------
    ' Message
    ' -----------------------------------------------

    ' ----------------------
    ' Declaration
    ' ----------------------
    Private m_sLastError As String = ""


#End Region

    '
    ' Constructor
    '
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期設定を追加します。
    End Sub

    ''' <summary>
    ''' Returns the message kept in m_sLastError. Init resets it to an empty string.
    ''' </summary>
    Public Function GetLastError() As String
        Return m_sLastError
    End Function

    ''' <summary>
    ''' ツリービューを初期化する
    ''' </summary>
    ''' <param name="v_oMdlCtrl">モデルのコントローラー</param>
    ''' <param name="v_infPrjConf">プロジェクト設定情報</param>
    ''' <remarks></remarks>
    Public Function Init(ByVal v_oMdlCtrl As CCtlr, ByVal v_infPrjConf As CPrjInfo) As Boolean
        ' Init returns True on every path that returns.
        m_sLastError = ""

        ' データとコントロールを保存
        m_infPrjConf = v_infPrjConf

        ' Paired with ResumeLayout in the Finally below, so the whole tree is built without a
        ' layout pass per node.
        trvTreeView.SuspendLayout()

        ' イメージリストを設定
        trvTreeView.ImageList = v_oMdlCtrl.MdlImageList

        ' ルートノードを設定
        trvTreeView.Nodes.Clear()
        ' The name given here is replaced straight away by UpdateRootNm, which may add the
        ' shared-project suffix.
        m_tndRootNode = CModelerTreeNode.CreateRootNode(v_infPrjConf.PrjNm)
        With m_tndRootNode
            .IsRoot = True
            .SetImgKey("project")
            .NodeKind = CModelerTreeNode.ENodeKind.INFO

            ' プロジェクト設定を保存
            .LinkObj = v_infPrjConf
        End With
        ' Must come after m_infPrjConf is assigned above, because UpdateRootNm reads the project
        ' name and shared flags from that field.
        UpdateRootNm()
        trvTreeView.Nodes.Add(m_tndRootNode)

        ' Layout was suspended before this Try, and the Finally resumes it even when pInitTree
        ' throws, so the control is not left with layout suspended.
        Try
            ' ツリービューを初期化
            pInitTree(v_oMdlCtrl)
        Finally
            trvTreeView.ResumeLayout()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' ツリーを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Term()

        ' Child elements are released through DeleteChild before the control's node collection is
        ' cleared. Without a root, only the clear runs.
        If IsNothing(m_tndRootNode) = False Then
            ' 大本が存在する場合に

            ' 下位の要素をすべて削除する
            m_tndRootNode.DeleteChild()
        End If

        ' モデルへの参照を削除
        trvTreeView.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' 要素欄の描画停止処理
    ''' </summary>
    Public Sub ModBegin()
        ' Must be paired with ModEnd, which resumes the layout suspended here.
        trvTreeView.SuspendLayout()
    End Sub

    Public Sub ModEnd()
        trvTreeView.ResumeLayout()
    End Sub

    Public Sub UpdateTitle()
        ' Needs Init to have run first, because m_tndRootNode is Nothing until then.
        m_tndRootNode.MdlTitleUpdate()
    End Sub

    Public Sub UpdateRootNm()
        With m_infPrjConf
            Dim sTitle As String = .PrjNm
            If .IsSharedPrj = True Then
                ' For example, a shared project named "Alpha" whose LocalEditorNm is "E1" gets the
                ' text "Alpha ( " followed by the SHARED_PRJ word, " : E1 )". A project that is
                ' not shared shows only "Alpha".
                sTitle = sTitle & " ( " & CMainWordRes.Inst.SHARED_PRJ & " : " & .LocalEditorNm & " )"
            End If
            m_tndRootNode.Text = sTitle
        End With
    End Sub

    '
    'Select
    Public Sub SelectMdl(ByVal v_recData As CNode)
        ' The search starts at the root. If no node holds the record, the current selection is
        ' left as it is.
        Dim tndSelected As CModelerTreeNode = m_tndRootNode.SearchMdlNode(v_recData)
        If IsNothing(tndSelected) = False Then
            trvTreeView.SelectedNode = tndSelected
        End If
    End Sub

    Public Sub SearchMdlNodeByNm(ByVal v_sRecNm As String)
        ' Same as SelectMdl, but the match is made on the record name. If nothing matches, the
        ' selection stays unchanged.
        Dim tndSelected As CModelerTreeNode = m_tndRootNode.SearchMdlNodeByNm(v_sRecNm)
        If IsNothing(tndSelected) = False Then
            trvTreeView.SelectedNode = tndSelected
        End If
    End Sub

    '
    'Call Back
    Public Overridable Sub NotifyNodeUpdate(ByVal v_oNode As CModelerTreeNode)
    End Sub

    ''' <summary>
    ''' データリストからツリーを作成する
    ''' </summary>
    ''' <param name="v_acsRecList"></param>
    ''' <param name="v_oParentNode"></param>
    Protected Sub pMakeDtAcsTree(ByVal v_acsRecList As CNodeList, ByVal v_oParentNode As CModelerTreeNode)
        ' A list with zero or one element is used as it is. Longer lists are replaced by a
        ' name-sorted list, so siblings appear in name order. Each element goes through the
        ' overridable pMakeDtTree, which lets a subclass decide how a node is made.
        Dim listElm As CBaseList = v_acsRecList
        ' 名前でソート
        If v_acsRecList.Count > 1 Then
            listElm = v_acsRecList.MakeNmSortedList()
        End If

        'すべてのデータに対してノードを追加
        With listElm
            Dim iCnt As Integer
            For iCnt = 0 To .Count - 1
                ' ツリーを作成する
                pMakeDtTree(CType(.GetElm(iCnt), CNode), v_oParentNode)
            Next
        End With
    End Sub

    ''' <summary>
    ''' ツリービューの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub pInitTree(ByVal v_oMdlCtrl As CCtlr)
        ' The base version only stores the controller's project on the root node. Subclasses that
        ' override this add the child nodes.
        m_tndRootNode.PrjInfo = v_oMdlCtrl.MyPrj
    End Sub

    ''' <summary>
    ''' データツリー作成処理（データ・ノード共通）
    ''' </summary>
    ''' <param name="v_recData"></param>
    ''' <remarks></remarks>
    Protected Overridable Function pMakeDtTree(ByVal v_recData As CNode, _
                                           ByVal v_oParentNode As CModelerTreeNode) As CModelerTreeNode
        ' 要素の場合
        Return v_oParentNode.AddRecNode(v_recData)

    End Function

    Protected Overridable Function pMakeDtTreeForPos(ByVal v_recPos As CFigure, ByVal v_oParentNode As CModelerTreeNode) As CModelerTreeNode
        ' The figure's LinkData is cast to CNode, so a figure that is not linked to a CNode cannot
        ' be added this way.
        Return v_oParentNode.AddRecNode(CType(v_recPos.LinkData, CNode))
    End Function

#Region " ノードアクション処理"

#Region "ReturnClick"
    ''' <summary>
    ''' The Enter key runs the same operation as a double-click on the node. The check below skips
    ''' the call when no node was given.
    ''' </summary>
    Private Sub TModelerTreeView_EnterClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode) Handles Me.EnterClick
        m_tndCurNode = CType(v_oNode, CModelerTreeNode)

        If IsNothing(m_tndCurNode) = False Then
            ' ダブルクリック操作行う
            m_tndCurNode.DblClickOprt()
        End If

    End Sub
#End Region

    Private Sub TModelerTreeView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        If IsNothing(trvTreeView.SelectedNode) = False Then
            ' Reassigns the current selection to itself when the control gains focus. When nothing
            ' is selected, nothing happens.
            trvTreeView.SelectedNode = trvTreeView.SelectedNode
        End If
    End Sub

#Region "EditAft"
    ''' <summary>
    ''' Runs when label editing ends. It handles both the naming of a record just created by
    ''' pAddNode and the renaming of an existing record.
    ''' </summary>
    Private Sub TModelerTreeView_NodeEditAft(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_oCanceled As Canceled) Handles Me.NodeEditAft

        m_tndCurNode = CType(v_oNode, CModelerTreeNode)

        Dim recData As CNode = m_tndCurNode.MdlInfo

        ' The old name is kept so that the label can be restored when a new name is rejected as a
        ' duplicate.
        Dim sOldNm As String = recData.Nm

        ' 新規追加中の場合ノードが変更されれば追加を行う
        If m_eAddMode <> EAddMode.NO_ADD Then
            Dim ndParent As CModelerTreeNode = CType(v_oNode.Parent(), CModelerTreeNode)
            ' 変更後の名称がすでに存在する場合
            If ndParent.MdlInfo.ChildNodes.ChkNmDup(v_oCanceled.ModText) = False Then
                v_oNode.Text = sOldNm
                ' ノード編集をキャンセル
                v_oCanceled.Canceld = True
                Exit Sub
            End If

            ' A new record joins its parent's model only here, once its name has been accepted;
            ' pAddNode only created the tree node.
            ndParent.MdlInfo.AddChild(recData)
        End If

        ' 設定
        v_oNode.Text = v_oCanceled.ModText
        With m_tndCurNode
            .MdlInfo.Nm = v_oNode.Text
            ' The description is kept equal to the name after every edit.
            .MdlInfo.Dscn = .MdlInfo.Nm
        End With

        If m_eAddMode = EAddMode.NO_ADD Then
            ' 新規追加中でない場合は名称変更

            With recData
                .Dscn = .Nm
                ' The old content path has to be read before ResetContsPath recomputes it from the
                ' new name; the rename below moves files from this old path to the new one.
                Dim sOldPath As String = .ContsPath
                Dim sDirPath As String = .MyCtrl.MyPrj.MdlDirPathBehavior
                .ResetContsPath(sDirPath)
                ' The paths of all descendants are recomputed too, so that they stay under the
                ' renamed folder.
                .ResetContsPathToChild(sDirPath)

                Dim oFileIo As CFileIo = CFileIo.Inst()
                If .IsFolderNode = True Then

                    ' Rename old directory
                    oFileIo.Rename(sOldPath, .ContsPath)

                ' Element contents are renamed in the model only; no file or directory is moved
                ' for them.
                ElseIf .IsElementConts = True Then
                Else
                    ' Rename old directory
                    oFileIo.Rename(sOldPath, .ContsPath)
                End If

                ' Write the setting into XML file
                .StoreToXmlFile()
                ' Commit runs after the record has been written to XML.
                .Commit()
            End With

        Else

            ' For example, a new folder gets a content path and an empty directory. A component
            ' gets a path and is saved to XML. A behavior is saved without resetting its path, and
            ' a field gets no file work.
            Select Case m_eAddMode
                Case EAddMode.ADD_NODE
                    recData.ResetContsPath(m_infPrjConf.MdlDirPathBehavior)
                    Dim oFileIo As CFileIo = CFileIo.Inst()
                    oFileIo.MakeDir(recData.ContsPath)

                Case EAddMode.ADD_COMPONENT

                    ' Save Source Element
                    recData.ResetContsPath(m_infPrjConf.MdlDirPathBehavior)
                    recData.StoreToXmlFile()

                Case EAddMode.ADD_BEHAVIOR

                    ' Save Source Element
                    recData.StoreToXmlFile()

                Case EAddMode.ADD_FIELD

            End Select

            ' Only an accepted add clears the mode, so later edits are treated as renames.
            m_eAddMode = EAddMode.NO_ADD
        End If

    End Sub
#End Region


#Region "EditBef"
    Private Sub TModelerTreeView_NodeEditBef(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_oCanceled As Canceled) Handles Me.NodeEditBef

        m_tndCurNode = CType(v_oNode, CModelerTreeNode)

        ' ルートノードの場合は編集禁止
        If m_tndRootNode.Equals(v_oNode) = True Then
            v_oCanceled.Canceld = True
        End If
    End Sub
#End Region

#Region "RightClick"
    Private Sub TModelerTreeView_NodeRightClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_iX As Integer, ByVal v_iY As Integer) Handles Me.NodeRightClick

        m_tndCurNode = CType(v_oNode, CModelerTreeNode)

        ' メニュー作成
        If m_tndCurNode.MdlInfo.IsFolderNode Then
            SetFolderNodeMenu()
            If m_mnuNodeMenu.MenuCnt > 0 Then
                ' メニューを表示
                m_mnuNodeMenu.ShowMenu(v_trvTreeView, v_iX, v_iY)
            End If
        Else
            SetElmMenu()
            m_mnuElmMenu.ShowMenu(v_trvTreeView, v_iX, v_iY)
        End If
    End Sub
    Private Sub SetElmMenu()
        ' This menu is built only for non-folder nodes. As a result the FLD_GRP case below always
        ' disables paste, and a copied component can be pasted only onto a component.
        m_mnuElmMenu = New ModelerMnuElement

        With m_mnuElmMenu
            Dim recData As CNode = m_tndCurNode.MdlInfo ' 右クリックの対象となったデータ

            ' -- 編集 --
            .HasEdit = True
            .HasCopyPaste = True
            Select Case CMainCtrl.MdlCopyInfo.GetElmKind()
                Case CComElmCopy.EElmKind.FLD_GRP
                    If recData.IsFolderNode = False Then
                        .MenuEnable(CComMnu.EMenu.PASTE) = False
                    End If
                Case CComElmCopy.EElmKind.COMPONENT
                    If recData.IsComponent = False Then
                        .MenuEnable(CComMnu.EMenu.PASTE) = False
                    End If
                Case Else
                    .MenuEnable(CComMnu.EMenu.PASTE) = False
            End Select

            ' ふるまいの追加
            If recData.IsElementConts = False Then
                Dim sMsg As String = CMsgMgr.MakeMsg(CComWordRes.Inst.ADD_SOME(), CComWordRes.Inst.BEHAVIOR(), "", "")
                .AddMenu(sMsg, "behavior")
            End If

            ' コードビュー
            .AddMenu(CComWordRes.Inst.CODE_VIEW(), "code")

            ' エフェクター
            .AddMenu(CComWordRes.Inst.EFFECTOR, "opt")
        End With

    End Sub
    Private Sub SetFolderNodeMenu()
        ' メニュー作成
        m_mnuNodeMenu = New CModelerFolderMnu

        ' The target is the node that was right-clicked, stored by NodeRightClick.
        Dim recData As CNode = m_tndCurNode.MdlInfo ' 右クリックの対象となったデータ

        With m_mnuNodeMenu
            ' -- プロジェクトの設定 --
            .SetOwnerPrj(m_infPrjConf)
            .ClearMenu()

            ' IsPrjNode is reset on each build and set back to True only for the root, which is
            ' also the only node that gets the project-settings item and no delete item.
            .IsPrjNode = False

            If m_tndCurNode.IsRoot Then
                ' 既知のプロジェクト・ファイル内に存在する場合
                .IsPrjNode = True
                .AddMenuPrjConf()
            End If

            .AddMenuAddNode()
            .AddMenuAddRec()

            If Not m_tndCurNode.IsRoot Then
                .AddMenuDel()
            End If

            .AddMenuCopy()

            ' On folders, paste stays enabled only for FLD_GRP.
            Select Case CMainCtrl.MdlCopyInfo.GetElmKind()
                Case CComElmCopy.EElmKind.FLD_GRP

                Case Else
                    ' This menu takes its enable key as a string, so the enum value is converted
                    ' with CStr.
                    .MenuEnable(CStr(CModelerFolderMnu.EMenu.PASTE)) = False
            End Select

            .AddImportSourceMenu()


            ' エフェクター
            .AddEffectorMenu()


        End With


    End Sub

    ''' <summary>
    ''' Every case works on m_tndCurNode, the node that was right-clicked when this menu was built.
    ''' </summary>
    Private Sub m_mnuMenu_MenuClick(ByVal v_eMenuItem As CModelerFolderMnu.EMenu, ByVal v_oTag As Object) Handles m_mnuNodeMenu.MenuClick
        With m_tndCurNode
            Select Case v_eMenuItem

                Case CModelerFolderMnu.EMenu.CONF
                    Call CMainCtrl.ViewPrjConfEdit(FPrjInfo.EViewTab.INF)

                Case CModelerFolderMnu.EMenu.EDIT, _
                CModelerFolderMnu.EMenu.LIST
                    .ViewEditForm()

                Case CModelerFolderMnu.EMenu.ADD_NODE
                    pAddNode(m_tndCurNode, TModelerTreeView.EAddMode.ADD_NODE)

                Case CModelerFolderMnu.EMenu.ADD_COMPONENT
                    pAddNode(m_tndCurNode, TModelerTreeView.EAddMode.ADD_COMPONENT)

                Case CModelerFolderMnu.EMenu.COPY
                    .CopyMdl()

                Case CModelerFolderMnu.EMenu.PASTE
                    .PasteMdl()

                ' The model data is deleted first, and then the tree node is removed from the
                ' control.
                Case CModelerFolderMnu.EMenu.DEL
                    ' 対象のデータを削除
                    .DelData()
                    m_tndCurNode.Remove()

                Case CModelerFolderMnu.EMenu.SEARCH
                    ' 検索
                    CMainCtrl.SearchString(m_tndCurNode.MdlInfo.Nm)

                Case CModelerFolderMnu.EMenu.IMPORT_SOURCE
                    ' ソース・ファイルのインポート
                    With m_infPrjConf
                        m_tndCurNode.ImportSource(.MdlDirPathBehavior, .EncodingId)
                    End With

                Case CModelerFolderMnu.EMenu.IMPORT_SOURCE_DIR
                    ' ソース・ファイルのインポート
                    With m_infPrjConf
                        m_tndCurNode.ImportSourceDir(.MdlDirPathBehavior, .EncodingId)
                    End With

                Case CModelerFolderMnu.EMenu.EDIT_OPT
                    ' エフェクター
                    Dim recElm As CNode = m_tndCurNode.MdlInfo
                    Dim frm As FEffector = New FEffector
                    frm.Text = recElm.Dscn
                    CMainCtrl.ViewForm(frm, recElm.Effector)

                ' The multi-project items pass their tag on to a separate handler, which casts the
                ' tag to a project.
                Case CModelerFolderMnu.EMenu.MDL_SYNCHRO, _
                CModelerFolderMnu.EMenu.MDL_SYNCHRO_ELM, _
                CModelerFolderMnu.EMenu.MDL_DIFF, _
                CModelerFolderMnu.EMenu.MDL_DIFF_ELM, _
                CModelerFolderMnu.EMenu.MDL_DIFF_NO_CODE, _
                CModelerFolderMnu.EMenu.MDL_DIFF_ELM_NO_CODE
                    m_mnuMenu_MenuClick_MultiPrj(v_eMenuItem, v_oTag)

            End Select
        End With
    End Sub
    ''' <summary>
    ''' Element-menu actions use the same node operations as the folder menu, but only edit, copy,
    ''' paste and delete are handled here.
    ''' </summary>
    Private Sub m_mnuElmMenu_MenuClick(ByVal v_eMenuKey As CComMnu.EMenu) Handles m_mnuElmMenu.MenuClick

        With m_tndCurNode
            Select Case v_eMenuKey

                Case CComMnu.EMenu.EDIT_RECORD

                    .ViewEditForm()

                Case CComMnu.EMenu.COPY
                    .CopyMdl()

                Case CComMnu.EMenu.PASTE
                    .PasteMdl()

                Case CComMnu.EMenu.DEL
                    ' 対象のデータを削除
                    .DelData()
                    m_tndCurNode.Remove()

            End Select
        End With

    End Sub
    Private Sub m_mnuElmMenu_AddedMenuClick(ByVal v_sMenuKey As String, ByVal v_oTag As Object) Handles m_mnuElmMenu.AddedMenuClick
        Select Case v_sMenuKey
            Case "behavior"
                pAddNode(m_tndCurNode, TModelerTreeView.EAddMode.ADD_BEHAVIOR)

            Case "code"
                ' The "code" and "opt" items expect the node's record to be a CComponent;
                ' DirectCast throws when it is not.
                Dim recComp As CComponent = DirectCast(m_tndCurNode.MdlInfo, CComponent)
                Dim sCode As String = recComp.MakeCode()

                ' コードビューアー生成
                Dim frm As FrmCodeView = New FrmCodeView
                frm.Text = recComp.Dscn
                CMainCtrl.ViewForm(frm, sCode)

            Case "opt"
                Dim recElm As CComponent = DirectCast(m_tndCurNode.MdlInfo, CComponent)
                Dim frm As FEffector = New FEffector
                frm.Text = recElm.Dscn
                CMainCtrl.ViewForm(frm, recElm.Effector)

        End Select
    End Sub
    ''' <summary>
    ''' For the synchronise items the tag is cast to PrjInfo, and for the diff items it is cast to
    ''' CPrjInfo. In both cases this view's project is the second argument.
    ''' </summary>
    Private Sub m_mnuMenu_MenuClick_MultiPrj(ByVal v_eMenuItem As CModelerFolderMnu.EMenu, ByVal v_oTag As Object)
        Dim bNoCodeChk As Boolean = False
        Select Case v_eMenuItem

            Case CModelerFolderMnu.EMenu.MDL_SYNCHRO
                ' 管理モデルをすべて同期する
                MainCtrl.SynchronusModel(DirectCast(v_oTag, PrjInfo), DirectCast(Me.m_infPrjConf, PrjInfo))

            Case CModelerFolderMnu.EMenu.MDL_SYNCHRO_ELM
                ' 管理モデルをすべて同期する
                MainCtrl.CopyThroughPrj(DirectCast(v_oTag, PrjInfo), DirectCast(Me.m_infPrjConf, PrjInfo), m_tndCurNode.MdlInfo)

            Case CModelerFolderMnu.EMenu.MDL_DIFF_NO_CODE, _
            CModelerFolderMnu.EMenu.MDL_DIFF ' This process is very time comsuming.
                ' For example, MDL_DIFF_NO_CODE runs the whole-project diff with code checking
                ' switched off, while MDL_DIFF runs the same diff with code checking on.
                If v_eMenuItem = CModelerFolderMnu.EMenu.MDL_DIFF_NO_CODE Then
                    bNoCodeChk = True
                End If

                ' Multi-Lang Process
                MainCtrl.ChkModelDiffForMultiLang(DirectCast(v_oTag, CPrjInfo), Me.m_infPrjConf, bNoCodeChk)

            Case CModelerFolderMnu.EMenu.MDL_DIFF_ELM_NO_CODE, _
            CModelerFolderMnu.EMenu.MDL_DIFF_ELM ' This process is very time comsuming.
                ' The element variants pass the current node's record, so the diff covers only
                ' that element.
                If v_eMenuItem = CModelerFolderMnu.EMenu.MDL_DIFF_ELM_NO_CODE Then
                    bNoCodeChk = True
                End If

                ' Multi-Lang Process
                MainCtrl.ChkModelDiffForMultiLang(DirectCast(v_oTag, CPrjInfo), Me.m_infPrjConf, _
                 m_tndCurNode.MdlInfo, bNoCodeChk)

        End Select
    End Sub

#End Region


#Region "NewNode"
    ''' <summary>
    ''' ノードの追加
    ''' </summary>
    ''' <param name="v_ndParent"></param>
    ''' <remarks></remarks>
    Private Function pAddNode(ByVal v_ndParent As CModelerTreeNode, ByVal v_eAddMode As EAddMode) As CModelerTreeNode
        Dim recData As CNode = Nothing
        Select Case v_eAddMode
            Case EAddMode.ADD_NODE
                recData = CNode.GetNewRec()
                recData.InitOprt()
                recData.IsFolderNode = True
                recData.Nm = "Node"
            Case EAddMode.ADD_COMPONENT
                recData = CComponent.GetNewRec()
                recData.InitOprt()
                recData.Nm = "Component"
                ' In Java-like projects a new component is marked as a class.
                If v_ndParent.MdlInfo.MyCtrl.MyPrj.IsJavaLike = True Then
                    DirectCast(recData, CComponent).IsClass = True
                End If

            Case EAddMode.ADD_BEHAVIOR
                recData = CBehavior.GetNewRec()
                recData.InitOprt()

                recData.Nm = "Behavior"
        End Select

        recData.Dscn = recData.Nm
        ' The parent's child list adjusts the record through SetCopyNm before the tree node is
        ' created with the record's name.
        v_ndParent.MdlInfo.ChildNodes.SetCopyNm(recData)

        Dim tndNew As CModelerTreeNode

        tndNew = v_ndParent.AddRecNode(recData, recData.Nm)

        ' 新規ノードの編集モードを有効にする
        m_eAddMode = v_eAddMode
        trvTreeView.SelectedNode = tndNew

        tndNew.BeginEdit()

        Return tndNew
    End Function
#End Region


#Region "Copy Delete Key"
    Private Sub TModelerTreeView_KeyCtrlC(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode) Handles Me.KeyCtrlC

    End Sub
#End Region

    Private Sub TModelerTreeView_NodeDoubleClick(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode, ByVal v_iX As Integer, ByVal v_iY As Integer) Handles Me.NodeDoubleClick
        ' A double-click stores the node as current and runs its double-click operation.
        m_tndCurNode = CType(v_oNode, CModelerTreeNode)

        'ダブルクリック操作
        m_tndCurNode.DblClickOprt()
    End Sub

    Private Sub TModelerTreeView_KeyCtrlV(ByVal v_trvTreeView As TComTreeView, ByVal v_oNode As CTreeViewNode) Handles Me.KeyCtrlV

    End Sub

#End Region

End Class
