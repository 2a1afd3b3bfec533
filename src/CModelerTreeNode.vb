' Builds and maintains a modeler tree in which each node is bound through LinkObj to a record list
' (MDL_ACS), a single data record (MDL_DATA) or nothing (INFO). Inside this class, nodes come only
' from CreateRootNode and the Add* methods, which all create children through pAddNewNode and then
' pInit. pAddNewNode passes the owning tree view down to each child, and pInit sets the text,
' kind, link and icon. List and data nodes subscribe to their records' DtUpdate and ElmRemove
' events, and DeleteChild removes those subscriptions recursively before clearing. Update events
' go to the tree view when one is set; otherwise pNodeUpdate rebuilds list children or refreshes
' the title locally. The import methods read source files from disk, turn them into component
' records saved as XML, and mirror them as child nodes.
Imports Models
Imports Models.Mdl
Imports Models.Mdl.Behavior
Imports Models.Mdl.Worker.Dt
Imports Util

''' ********************************************************************************
''' <summary>
''' Modelerツリー処理用ノード.
''' </summary>
''' ********************************************************************************
Public Class CModelerTreeNode
    Inherits CTreeViewNode
    ''' <summary>
    ''' ノード種類リスト.
    ''' </summary>
    Public Enum ENodeKind As Integer
        ''' <summary>
        ''' INFO nodes are given no linked data by pInit, report IsEditable as False and ignore
        ''' double-clicks.
        ''' </summary>
        INFO = 0
        ''' <summary>
        ''' For MDL_ACS, LinkObj holds a CNodeList, which AcsInfo reads back.
        ''' </summary>
        MDL_ACS = 1
        ''' <summary>
        ''' For MDL_DATA, LinkObj holds a CNode, which MdlInfo reads back.
        ''' </summary>
        MDL_DATA = 2
    End Enum
    Private m_eNodeKind As ENodeKind = ENodeKind.INFO
    ''' <summary>ノード種類.</summary>
    Public Property NodeKind As ENodeKind
        Get
            Return m_eNodeKind
        End Get
        Set(value As ENodeKind)
            m_eNodeKind = value
        End Set
    End Property
    ''' <summary>レコード一覧.</summary>
    Public Property AcsInfo As CNodeList
        Get
            ' The getter casts LinkObj without checking NodeKind, so inside this class it is read
            ' only after the kind has been checked as MDL_ACS.
            Return CType(Me.LinkObj, CNodeList)
        End Get
        Set(value As CNodeList)
            Me.LinkObj = value
        End Set
    End Property
    ''' <summary>
    ''' データレコード.
    ''' </summary>
    Public Property MdlInfo As CNode
        Get
            ' Any kind other than MDL_DATA gives Nothing. Equals-based searches therefore never
            ' match INFO or list nodes, and methods that dereference MdlInfo need a data node.
            If (Me.NodeKind = ENodeKind.MDL_DATA) Then
                Return CType(Me.LinkObj, CNode)
            Else
                Return Nothing
            End If
        End Get
        Set(value As CNode)
            ' The setter only changes LinkObj and leaves NodeKind alone, so the value shows
            ' through the getter only once the kind is MDL_DATA.
            Me.LinkObj = value
        End Set
    End Property
    Private m_oPrjInfo As CPrjInfo
    ''' <summary>
    ''' プロジェクト情報.
    ''' </summary>
    Public Property PrjInfo As CPrjInfo
        Get
            Return m_oPrjInfo
        End Get
        Set(value As CPrjInfo)
            m_oPrjInfo = value
        End Set
    End Property
    Private m_bIsOnlyOne As Boolean = False
    ''' <summary>
    ''' 生成したらツリー上は追加不可.
    ''' (在庫管理とかの固定データ)
    ''' </summary>
    Public Property IsOnlyOne As Boolean
        Get
            Return m_bIsOnlyOne
        End Get
        Set(value As Boolean)
            m_bIsOnlyOne = value
        End Set
    End Property
    Private m_bCanCreateNew As Boolean = False
    ''' <summary>
    ''' 配置できるデータの場合は追加可. (表示リストでフラグオンオフしている)
    ''' レコードデータの場合は、これのオンオフ
    ''' で追加可能かをみて、表示リストで変な項目に配置されるのを防ぐ.
    ''' </summary>
    Public Property CanCreateNew As Boolean
        Get
            Return m_bCanCreateNew
        End Get
        Set(value As Boolean)
            m_bCanCreateNew = value
        End Set
    End Property
    ''' <summary>リスト表示可能.</summary>
    Public Property CanListView As Boolean
        Get
            Return m_bCanListView
        End Get
        Set(value As Boolean)
            m_bCanListView = value
        End Set
    End Property
    ''' <summary>外部出力可能.</summary>
    Public Property CanExport As Boolean
        Get
            Return m_bCanExport
        End Get
        Set(value As Boolean)
            m_bCanExport = value
        End Set
    End Property
    ''' <summary>ロジックを表すノードの場合True.</summary>
    Public Property IsLogic As Boolean
        Get
            Return m_bIsLogic
        End Get
        Set(value As Boolean)
            m_bIsLogic = value
        End Set
    End Property
    ''' <summary>編集可能な場合True.</summary>
    Public Property IsEditable As Boolean
        Get
            ' The result depends on the kind: INFO is always False, MDL_DATA is always True
            ' whatever was set, and only MDL_ACS returns the stored flag. The setter therefore
            ' matters only for list nodes.
            Dim bRet As Boolean
            Select Case m_eNodeKind
                Case ENodeKind.INFO
                    bRet = False
                Case ENodeKind.MDL_ACS
                    bRet = m_bIsEditable
                Case Else
                    bRet = True
            End Select
            Return bRet
        End Get
        Set(value As Boolean)
            m_bIsEditable = value
        End Set
    End Property
    Private m_bIsDeletable As Boolean = False
    ''' <summary>削除可能の場合True.</summary>
    Public Property IsDeletable As Boolean
        Get
            Return m_bIsDeletable
        End Get
        Set(value As Boolean)
            m_bIsDeletable = value
        End Set
    End Property
    ''' <summary>コピー可能な場合True.</summary>
    Public Property CanCopy As Boolean
        Get
            Return m_bCanCopy
        End Get
        Set(value As Boolean)
            m_bCanCopy = value
        End Set
    End Property
    ''' <summary>子ノードを削除可能な場合True.</summary>
    Public Property ChildrenDeletable As Boolean
        Get
            Return m_bChildrenDeletable
        End Get
        Set(value As Boolean)
            m_bChildrenDeletable = value
        End Set
    End Property
    ''' <summary>タイトルにデータ名を表示する場合True.</summary>
    Public Property HasMdlTitle As Boolean
        Get
            Return m_bHasMdlTitle
        End Get
        Set(value As Boolean)
            m_bHasMdlTitle = value
        End Set
    End Property
    ''' <summary>データ内にあるデータのコピー.</summary>
    Public Sub CopyMdl()
        ' Records this data node's record and its parent in the shared CMainCtrl.MdlCopyInfo for a
        ' later PasteMdl. Folder nodes and plain nodes are marked FROM_FOLDER_PARENT, and element
        ' containers FROM_SINGLE_PARENT. A non-data node would give a Nothing MdlInfo here.
        Dim infCopy As CComElmCopy = CMainCtrl.MdlCopyInfo
        Dim oData As CNode = MdlInfo
        If (oData.IsFolderNode) Then
            infCopy.SetElmKind(CComElmCopy.EElmKind.FOLDER_NODE)
            infCopy.SetElm(MdlInfo, oData.ParentNode, CComElmCopy.EParentKind.FROM_FOLDER_PARENT)
        ElseIf (oData.IsElementConts) Then
            infCopy.SetElmKind(CComElmCopy.EElmKind.CONTS_WITH_SUB_NODE)
            infCopy.SetElm(MdlInfo, oData.ParentNode, CComElmCopy.EParentKind.FROM_SINGLE_PARENT)
        Else
            infCopy.SetElmKind(CComElmCopy.EElmKind.SINGLE_NODE)
            infCopy.SetElm(MdlInfo, oData.ParentNode, CComElmCopy.EParentKind.FROM_FOLDER_PARENT)
        End If
    End Sub
    ''' <summary>データ内にあるデータのペースト.</summary>
    Public Sub PasteMdl()
        ' Takes the element saved by CopyMdl, copies it under this node's record, and mirrors the
        ' copy and its whole subtree as child nodes. The copy must already be in the model before
        ' pAddChildElm walks its ChildNodes, and it is written to XML last.
        Dim oElm As CNode = CMainCtrl.MdlCopyInfo.GetElm
        oElm = oElm.MakeCopyDataAndAddTo(MdlInfo)
        AddRecNode(oElm, oElm.Nm).pAddChildElm(oElm)
        oElm.StoreToXmlFile()
    End Sub
    ''' <summary>
    ''' ツリービューに対する操作を行うために設定する.
    ''' 次のような場面で使用.
    ''' 1)データが更新された時に、子ノードを追加したい.
    ''' このときは、その更新データに対応するノードを取得する必要がある.
    ''' キャラ生成や血統生成がこれにあたる.
    ''' </summary>
    ''' <param name="v_oTreeView"></param>
    ''' <remarks></remarks>
    Public Sub SetTreeView(ByVal v_oTreeView As TModelerTreeView)
        ' pAddNewNode copies this view into each new child, so children created before this call
        ' keep no view and handle updates locally through pNodeUpdate.
        m_oTreeView = v_oTreeView
    End Sub
    ''' <summary>
    ''' ノード種類に合わせてアイコンイメージを設定する.
    ''' </summary>
    ''' <param name="v_sKey">設定したい画像に対応するキー</param>
    ''' <remarks></remarks>
    Public Sub SetImgKey(ByVal v_sKey As String)
        ' An empty key leaves the current icon unchanged; CreateRootNode relies on this by passing
        ' "".
        If v_sKey.Length = 0 Then
            ' 未設定.
        Else
            Me.ImageKey = v_sKey
            Me.SelectedImageKey = v_sKey
        End If
    End Sub
    ''' <summary>
    ''' データの削除指示.
    ''' このノード自身の削除と、対応する
    ''' データの削除を行う.
    ''' ただしロジックで使用中の場合は、ユーザに対し、使用解除かを促し、解除しない限り
    ''' データの削除は行わない.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelData()
        ' Root and INFO nodes carry no link, so a delete request on them does nothing.
        If IsNothing(Me.LinkObj) Then
            Exit Sub
        End If
        ' The cast expects the CNode of an MDL_DATA node.
        Dim oNode As CNode = CType(Me.LinkObj, CNode)
        ' After the record's own check-and-delete step, storage is cleaned by record type: folders
        ' lose their whole directory, element containers are rewritten to XML, and other records
        ' have their content file deleted.
        oNode.ChkAndDelWithMsg()
        If oNode.IsFolderNode Then
            ' フォルダノードならフォルダ削除.
            CFileIo.Inst().DelDirRecursive(oNode.ContsPath)
        ElseIf oNode.IsElementConts Then
            ' 要素になったコンテナ.
            oNode.StoreToXmlFile()
        Else
            CFileIo.Inst().DelFile(oNode.ContsPath)
        End If
    End Sub
    ''' <summary>
    ''' ダブルクリック操作.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DblClickOprt()
        ' Because MDL_DATA always reports editable, every non-root data node opens its edit form.
        ' A list node opens its form only when its IsEditable flag is set.
        Select Case Me.NodeKind
            Case ENodeKind.INFO
                ' 何もしない.
            Case Else
                If (IsRoot = False AndAlso IsEditable) Then
                    ViewEditForm()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Defaults to True and is consulted only by list nodes, through IsEditable.
    ''' </summary>
    Private m_bIsEditable As Boolean = True
    ''' <summary>
    ''' 子をすべて削除する.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteChild()
        ' Before the children are dropped, it unsubscribes each one from the events that
        ' AddAcsNode/SetAcsNodeEvent and AddNode/AddRecNode attached. Otherwise records that
        ' outlive the tree would keep raising updates into detached nodes.
        Dim nodes As System.Windows.Forms.TreeNodeCollection = Me.Nodes
        For i As Integer = 0 To nodes.Count - 1
            Dim oNode As CModelerTreeNode = CType(nodes(i), CModelerTreeNode)
            Select Case oNode.NodeKind
                Case ENodeKind.MDL_ACS
                    With oNode
                        ' The delegate is built from the child's own method, matching the one
                        ' added in SetAcsNodeEvent, so the same subscription is removed.
                        RemoveHandler .AcsInfo.DtUpdate, AddressOf .pAcsUpdate
                    End With
                Case ENodeKind.MDL_DATA
                    With oNode
                        RemoveHandler .MdlInfo.DtUpdate, AddressOf .pRecUpdate
                        RemoveHandler .MdlInfo.ElmRemove, AddressOf .pRecRemove
                    End With
            End Select
            ' Recurses depth-first so grandchildren are unsubscribed before this level is cleared.
            oNode.DeleteChild()
        Next
        ' Clear runs only after the loop, so the index-based loop never sees a shrinking
        ' collection.
        nodes.Clear()
    End Sub
    ''' <summary>
    ''' アクセスレコードをもとにツリー表示させる.
    ''' </summary>
    ''' <param name="v_acsRecList">アクセスレコード.</param>
    ''' <remarks></remarks>
    Public Sub MakeDtAcsNode(ByVal v_acsRecList As CNodeList)
        ' This overload passes the node's own CanExport on to every child it creates.
        MakeDtAcsNode(v_acsRecList, Me.CanExport)
    End Sub
    ''' <summary>
    ''' アクセスレコードをもとにツリー表示させる.
    ''' 外部出力可能かを指定できる.
    ''' </summary>
    ''' <param name="v_acsRecList"></param>
    ''' <param name="v_bCanExport">外部出力可能な場合True.</param>
    ''' <remarks></remarks>
    Public Sub MakeDtAcsNode(ByVal v_acsRecList As CNodeList, ByVal v_bCanExport As Boolean)
        ' Sorts by name only when there are two or more elements; with zero or one, the given list
        ' is used as is.
        Dim acsRecList As CBaseList = v_acsRecList
        If (v_acsRecList.Count > 1) Then
            acsRecList = v_acsRecList.MakeNmSortedList
        End If
        With acsRecList
            ' In flow mode each element is a CFlow, and the node shows the flow's DtEntity. This
            ' branch sets only IsDeletable and leaves CanExport at its default.
            If (Me.m_bAddThroughFlow) Then
                For iIndex As Integer = 0 To .Count - 1
                    Dim recData As CFlow = CType(.GetElm(iIndex), CFlow)
                    AddRecNode(CType(recData.DtEntity, CNode)) _
                        .IsDeletable = ChildrenDeletable
                Next

            Else
                For iIndex As Integer = 0 To .Count - 1
                    Dim recData As CNode = CType(.GetElm(iIndex), CNode)
                    Dim oNode As CModelerTreeNode = AddRecNode(recData)
                    ' Records that have a reference link are shown as not deletable but copyable.
                    ' All others take their deletability from this node's ChildrenDeletable.
                    If recData.HasRefLink Then
                        oNode.IsDeletable = False
                        oNode.CanCopy = True
                    Else
                        oNode.IsDeletable = ChildrenDeletable
                    End If
                    oNode.CanExport = v_bCanExport
                Next
            End If
        End With
    End Sub
    ''' <summary>編集フォームの表示.</summary>
    ''' <remarks></remarks>
    Public Sub ViewEditForm()
        ' List nodes open the list's form with no preselected record, data nodes open the record's
        ' form, and INFO nodes do nothing.
        Select Case Me.NodeKind
            Case ENodeKind.MDL_ACS
                Me.AcsInfo.ViewEditForm(Nothing)
            Case ENodeKind.MDL_DATA
                Me.MdlInfo.ViewEditForm()
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' 指定されたレコードがあるノードがあるか調べて、見つかればそのノードを返す.
    ''' </summary>
    ''' <param name="v_recData">検索するレコードデータ.</param>
    ''' <returns>見つからなければNothingを返す.</returns>
    ''' <remarks></remarks>
    Public Function SearchMdlNode(ByVal v_recData As CNode) As CModelerTreeNode
        ' Preorder depth-first search that returns the first node whose record Equals the
        ' argument. AndAlso keeps MdlInfo from being compared on non-data nodes.
        If NodeKind = ENodeKind.MDL_DATA AndAlso (v_recData.Equals(MdlInfo)) Then
            Return Me
        Else
            With Me.Nodes
                For Each tvNode As CModelerTreeNode In Me.Nodes
                    Dim ret As CModelerTreeNode = tvNode.SearchMdlNode(v_recData)
                    If (IsNothing(ret) = False) Then
                        Return ret
                    End If
                Next
            End With
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' 指定されたレコードがあるノードがあるか調べて、見つかればそのノードを返す.
    ''' </summary>
    ''' <param name="v_sRecNm">検索するレコード名.</param>
    ''' <returns>見つからなければNothingを返す.</returns>
    ''' <remarks></remarks>
    Public Function SearchMdlNodeByNm(ByVal v_sRecNm As String) As CModelerTreeNode
        ' Same preorder walk as SearchMdlNode, but it matches on the record's Nm. When names
        ' repeat, the first match in tree order wins.
        If NodeKind = ENodeKind.MDL_DATA AndAlso (MdlInfo.Nm = v_sRecNm) Then
            Return Me
        Else
            With Me.Nodes
                For Each tvNode As CModelerTreeNode In Me.Nodes
                    Dim ret As CModelerTreeNode = _
                        tvNode.SearchMdlNodeByNm(v_sRecNm)
                    If (IsNothing(ret) = False) Then
                        Return ret
                    End If
                Next
            End With
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' ノード追加.
    ''' </summary>
    ''' <param name="v_acsRec">アクセスレコード.</param>
    ''' <param name="v_sTitle"></param>
    ''' <returns></returns>
    Public Function AddAcsNode(ByVal v_acsRec As CNodeList, ByVal v_sTitle As String) As CModelerTreeNode
        ' A list node takes its title from the caller and its icon from the list, and it
        ' subscribes to the list's DtUpdate. Its other flags stay at their field defaults.
        Dim oNewNode As CModelerTreeNode = pAddNewNode()
        oNewNode.pInit(v_acsRec _
            , v_sTitle _
            , ENodeKind.MDL_ACS _
            , v_acsRec.IconImageKey)
        oNewNode.SetAcsNodeEvent()
        Return oNewNode
    End Function
    Private m_bChildrenDeletable As Boolean = True
    ''' <summary>
    ''' Adds one DtUpdate subscription per call, while DeleteChild removes one, so it is meant to
    ''' run once per list node.
    ''' </summary>
    Public Sub SetAcsNodeEvent()
        AddHandler Me.AcsInfo.DtUpdate, AddressOf pAcsUpdate
    End Sub
    ''' <summary>
    ''' ノードを追加し、データを追加する.
    ''' </summary>
    ''' <param name="v_recData"></param>
    ''' <returns>追加したノードを返す.</returns>
    Public Function AddNode(ByVal v_recData As CNode) As CModelerTreeNode
        ' Builds a fully enabled data node with the title Nm + SharedStat, then recurses through
        ' AddNodes into the record's ChildNodes, so the entire record subtree gets nodes with the
        ' same flags.
        Dim oNewNode As CModelerTreeNode = pAddNewNode()
        With oNewNode
            .pInit(v_recData _
                , v_recData.Nm + v_recData.SharedStat _
                , ENodeKind.MDL_DATA _
                , v_recData.IconImageKey)
            .HasMdlTitle = True
            .CanCreateNew = True
            .IsDeletable = True
            .IsEditable = True
            .CanExport = True
            .ChildrenDeletable = True ' 子ノードを削除可能にする.
            AddHandler .MdlInfo.DtUpdate, AddressOf .pRecUpdate
            AddHandler .MdlInfo.ElmRemove, AddressOf .pRecRemove
        End With
        oNewNode.AddNodes(v_recData.ChildNodes)
        Return oNewNode
    End Function
    ''' <summary>
    ''' 全てのノードを追加する.
    ''' </summary>
    ''' <param name="v_lstNodes"></param>
    ''' <remarks></remarks>
    Public Sub AddNodes(ByVal v_lstNodes As CNodeList)
        ' Each record goes through AddNode, which in turn recurses into that record's children.
        For Each oNode As CNode In v_lstNodes
            AddNode(oNode)
        Next
    End Sub
    ''' <summary>
    ''' Set only by the titled AddRecNode overload. MdlTitleUpdate and pNodeUpdate use it only when
    ''' HasMdlTitle is False.
    ''' </summary>
    Private m_sFixedTitle As String = ""

    ''' <summary>
    ''' データのノードを追加する.
    ''' </summary>
    ''' <param name="v_recData">追加するレコードデータ.</param>
    ''' <param name="v_sTitle">ノードのタイトル文字列.</param>
    ''' <returns></returns>
    Public Function AddRecNode(ByVal v_recData As CNode _
        , ByVal v_sTitle As String) As CModelerTreeNode
        ' The initial text is the caller's title plus SharedStat. Because HasMdlTitle is set True,
        ' the next MdlTitleUpdate replaces it with the record's Nm + SharedStat.
        Dim oNewNode As CModelerTreeNode = pAddNewNode()
        With oNewNode
            .m_sFixedTitle = v_sTitle
            .pInit(v_recData _
                , .m_sFixedTitle + v_recData.SharedStat _
                , ENodeKind.MDL_DATA _
                , v_recData.IconImageKey)
            .HasMdlTitle = True
            AddHandler .MdlInfo.DtUpdate, AddressOf .pRecUpdate
            AddHandler .MdlInfo.ElmRemove, AddressOf .pRecRemove
        End With
        Return oNewNode
    End Function
    ''' <summary>
    ''' データの子ノードを追加する.
    ''' Sortは行わない.
    ''' </summary>
    ''' <param name="v_recData"></param>
    ''' <returns>追加したノードを返す.</returns>
    Public Function AddRecNode(ByVal v_recData As CNode) As CModelerTreeNode
        ' Unlike AddNode, this overload neither recurses into children nor sets permission flags.
        ' The new node therefore stays non-deletable and cannot create new items until the caller
        ' changes that.
        Dim oNewNode As CModelerTreeNode = pAddNewNode()
        With oNewNode
            .pInit(v_recData _
                , v_recData.Nm + v_recData.SharedStat _
                , ENodeKind.MDL_DATA _
                , v_recData.IconImageKey)
            .HasMdlTitle = True
            AddHandler .MdlInfo.DtUpdate, AddressOf .pRecUpdate
            AddHandler .MdlInfo.ElmRemove, AddressOf .pRecRemove
        End With
        Return oNewNode
    End Function
    ''' <summary>
    ''' 情報ノードを追加する.
    ''' </summary>
    Public Function AddInfoNode(ByVal v_sTitle As String, ByVal v_sImgKey As String) As CModelerTreeNode
        ' Info nodes carry no data and subscribe to no events, so nothing refreshes them after
        ' creation.
        Dim oNewNode As CModelerTreeNode = pAddNewNode()
        oNewNode.pInit(Nothing, v_sTitle, ENodeKind.INFO, v_sImgKey)
        Return oNewNode
    End Function
    ''' <summary>
    ''' The private constructor makes CreateRootNode and pAddNewNode the only ways this class
    ''' creates nodes.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>ルートノードを作成する.</summary>
    Public Shared Function CreateRootNode(ByVal v_sTitle As String) As CModelerTreeNode
        ' The root is an INFO node with no link, no icon key and no tree view until SetTreeView is
        ' called.
        Dim oRoot As New CModelerTreeNode
        oRoot.pInit(Nothing, v_sTitle, ENodeKind.INFO, "")
        Return oRoot
    End Function
    ''' <summary>
    ''' データが表示中のデータと同じかを自身の子ノードを含み再帰探索する.
    ''' </summary>
    ''' <param name="v_mdlData">探索データ</param>
    ''' <returns>検索したレコードデータと同じデータをもつノードがあればTrue.</returns>
    ''' <remarks></remarks>
    Public Function ChkSameInfoOnParent(ByVal v_mdlData As CNode) As Boolean
        ' Walks upward through Parent, not into children, checking this node and each ancestor
        ' until the root. For example, asking a grandchild about the record held by its
        ' grandparent returns True on the second step up.
        If v_mdlData.Equals(MdlInfo) Then
            Return True
        Else
            If IsNothing(Me.Parent) = False Then
                Return CType(Me.Parent, CModelerTreeNode).ChkSameInfoOnParent(v_mdlData)
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' タイトル更新.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MdlTitleUpdate()
        ' Recomputes the title only for non-root data nodes, but the loop below still visits every
        ' child, so the whole subtree is refreshed.
        If (Me.IsRoot = False) And (Me.NodeKind = ENodeKind.MDL_DATA) Then
            ' ルートではない.
            Dim sTitle As String = ""
            If Me.HasMdlTitle Then
                ' タイトルはデータをもつ.
                sTitle = Me.MdlInfo.Nm + Me.MdlInfo.SharedStat
            Else
                ' タイトルは固定値.
                sTitle = Me.m_sFixedTitle + Me.MdlInfo.SharedStat
            End If
            ' Text is assigned only when the computed title differs from the current one.
            If Me.Text = sTitle Then
            Else
                Me.Text = sTitle
            End If
        End If
        For Each oNode As CModelerTreeNode In Me.Nodes
            oNode.MdlTitleUpdate()
        Next
    End Sub
    ''' <summary>このノードが属するツリービュー.</summary>
    Private m_oTreeView As TModelerTreeView = Nothing
    ''' <summary>
    ''' ノードの追加.
    ''' </summary>
    ''' <returns>追加したノードを返す.</returns>
    ''' <remarks></remarks>
    Private Function pAddNewNode() As CModelerTreeNode
        ' The child inherits the tree view and is added to Nodes before pInit gives it text or a
        ' kind.
        Dim oNewNode As New CModelerTreeNode
        oNewNode.m_oTreeView = Me.m_oTreeView
        Me.Nodes.Add(oNewNode)
        Return oNewNode
    End Function
    ''' <summary>
    ''' ノード更新通知受信.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pNodeUpdate()
        ' A list node that is not editable is rebuilt from the current list contents and expanded,
        ' while an editable one is left alone. A data node's text uses TitleWithStat here, not the
        ' Nm + SharedStat used by MdlTitleUpdate.
        Select Case NodeKind
            Case ENodeKind.MDL_ACS
                If (Me.IsEditable) Then
                Else
                    Me.DeleteChild()
                    Me.MakeDtAcsNode(Me.AcsInfo)
                    Me.Expand()
                End If
            Case ENodeKind.MDL_DATA
                If HasMdlTitle Then
                    Me.Text = Me.MdlInfo.TitleWithStat
                Else
                    Me.Text = m_sFixedTitle + Me.MdlInfo.SharedStat
                End If
        End Select
    End Sub
    Private Sub pAcsUpdate(ByVal v_acsRec As CNodeList)
        ' With a tree view, the update is handed to the view through NotifyNodeUpdate; without
        ' one, this node refreshes itself directly.
        If (IsNothing(Me.m_oTreeView) = False) Then
            Me.m_oTreeView.NotifyNodeUpdate(Me)
        Else
            pNodeUpdate()
        End If
    End Sub
    Private Sub pRecUpdate(ByVal v_recData As CNode)
        If (IsNothing(Me.m_oTreeView) = False) Then
            Me.m_oTreeView.NotifyNodeUpdate(Me)
        Else
            pNodeUpdate()
        End If
    End Sub
    ''' <summary>
    ''' The parent is notified because it owns the removed record's node. Without a tree view, or at
    ''' the root, nothing happens.
    ''' </summary>
    Private Sub pRecRemove(ByVal v_acsRec As CNodeList, ByVal v_recData As CNode)
        If (IsNothing(Me.m_oTreeView) = False) Then
            If (IsNothing(Me.Parent) = False) Then
                Me.m_oTreeView.NotifyNodeUpdate(CType(Me.Parent, CModelerTreeNode))
            End If
        End If
    End Sub
    Private m_bHasMdlTitle As Boolean = False
    Private m_bAddThroughFlow As Boolean = False
    Private Sub pInit(ByVal v_oNodeInfo As Object, ByVal v_sTitle As String _
        , ByVal v_eNodeKind As ENodeKind, ByVal v_sImgKey As String)
        ' The text is set first and the kind before the link, and SetImgKey runs last so an empty
        ' key keeps the default icon.
        Me.Text = v_sTitle
        Me.NodeKind = v_eNodeKind
        Me.LinkObj = v_oNodeInfo
        SetImgKey(v_sImgKey)
    End Sub
    Private m_bIsLogic As Boolean = False
    Private m_bIsPrcWithLogicEvent As Boolean = False
    Private m_bCanCopy As Boolean = False
    Private m_bCanListView As Boolean = False
    Private m_bCanExport As Boolean = False

    ''' <summary>
    ''' 自身のノードに関連するデータを含めてファイルを作成する.
    ''' </summary>
    ''' <param name="v_sTargetDirPath">インポート先.</param>
    ''' <param name="v_iEncodeId">ソースファイルのエンコーディングID.</param>
    ''' <returns></returns>
    Public Function ImportSourceDir(ByVal v_sTargetDirPath As String, ByVal v_iEncodeId As Integer) As Boolean
        ' The folder dialog starts at the last import path stored in the application config, and
        ' the chosen path is saved back before importing. The method returns False only when the
        ' dialog is cancelled.
        Dim sDirPath As String = CComAp.GetDirPathByDlg("test", CMainCtrl.AppConfInfo.Val("IMPORT_DEF_PATH"))
        If sDirPath.Length <= 0 Then
            ' ダイアログでキャンセルされた.
            Return False
        End If
        CMainCtrl.AppConfInfo.Val("IMPORT_DEF_PATH") = sDirPath
        Return pMakeNodeBySourceDir(sDirPath, v_sTargetDirPath, v_iEncodeId)
    End Function
    ''' <summary>
    ''' 自身のノードに関連するデータを含めてファイルを作成する.
    ''' </summary>
    ''' <param name="v_sTargetDirPath">インポート先.</param>
    ''' <param name="v_iEncodeId">ソースファイルのエンコーディングID.</param>
    ''' <returns></returns>
    Public Function ImportSource(ByVal v_sTargetDirPath As String, ByVal v_iEncodeId As Integer) As Boolean
        ' A single-file dialog filtered for java. The encoding is set on the shared CFileIo
        ' instance, so it stays in effect for later reads through that instance. Once a file is
        ' chosen, the result is always True.
        Dim sFile As String = CComAp.GetFileByDlg(True, "Import file", "Source file", "java")
        If sFile.Length <= 0 Then
            ' ダイアログでキャンセルされた.
            Return False
        End If
        Dim oFileIo As CFileIo = CFileIo.Inst()
        oFileIo.EncodingId = v_iEncodeId
        pMakeNodeBySource(sFile, v_sTargetDirPath, oFileIo)
        Return True
    End Function
    ''' <summary>
    ''' ソースファイルからデータを作るために必要な子データの追加をする.
    ''' </summary>
    ''' <param name="v_sDirPath">ソースファイルのあるディレクトリパス.</param>
    ''' <param name="v_sTargetDirPath">ノード追加対象フォルダ.</param>
    ''' <param name="v_iEncodeId">ソースファイルのエンコーディングID.</param>
    ''' <returns></returns>
    Private Function pMakeNodeBySourceDir(ByVal v_sDirPath As String _
            , ByVal v_sTargetDirPath As String _
            , ByVal v_iEncodeId As Integer) As Boolean
        ' Subdirectories are handled before files. For example, a source folder holding sub
        ' "util", "A.java" and "B.txt" gives a folder record and node for util, whose contents are
        ' imported recursively, then a component for A.java, and B.txt is skipped.
        Dim oFileIo As CFileIo = CFileIo.Inst()
        oFileIo.EncodingId = v_iEncodeId
        Dim sDirList As String() = oFileIo.GetDirsInDir(v_sDirPath)
        Dim sDir As String
        For Each sDir In sDirList
            Dim oDir As CNode = MdlInfo.AddChildNode()
            oDir.IsFolderNode = True
            oDir.Nm = CFileIo.Inst().GetFileNm(sDir)
            ' The directory path is the target path plus the record's model path, joined as plain
            ' strings, so the target must be formatted to join with GetPath.
            Dim sDirPath As String = v_sTargetDirPath + oDir.GetPath
            CFileIo.Inst().MakeDir(sDirPath)
            ' The recursion runs on the new folder node, so that node's MdlInfo, the folder
            ' record, becomes the parent for the subdirectory's contents.
            AddRecNode(oDir, oDir.Nm).pMakeNodeBySourceDir(sDir, v_sTargetDirPath, v_iEncodeId)
        Next
        Dim sFile As String
        Dim sFileList As String() = oFileIo.GetFilesInDir(v_sDirPath)
        For Each sFile In sFileList
            Dim sExt As String = oFileIo.GetExt(sFile)
            ' Only these four extensions are imported; every other file in the directory is
            ' ignored.
            If (sExt = ".java") OrElse (sExt = ".c") OrElse (sExt = ".cpp") OrElse (sExt = ".c++") Then
                pMakeNodeBySource(sFile, v_sTargetDirPath, oFileIo)
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' ソースファイルからデータを作る.
    ''' </summary>
    ''' <param name="sFile">元になるファイルパス.</param>
    ''' <param name="v_sTargetDirPath">データをコピーするパス.</param>
    ''' <param name="oFileIo">ファイル読み込みクラス.</param>
    ''' <returns></returns>
    Private Function pMakeNodeBySource(ByVal sFile As String _
            , ByVal v_sTargetDirPath As String _
            , ByVal oFileIo As CFileIo) As CNode
        ' Makes a component named after the file without its extension, with the same name as its
        ' description, and shares this record's MyCtrl. It needs a data node because it reads
        ' MdlInfo.
        Dim sTitle As String = oFileIo.GetFileNmWithoutExt(sFile)
        Dim sConts As String = oFileIo.ReadFileConts(sFile)
        Dim oElm As CComponent = CComponent.GetNewRec
        oElm.InitOprt()
        oElm.IsFolderNode = False
        oElm.Nm = sTitle
        oElm.Dscn = oElm.Nm
        oElm.MyCtrl = MdlInfo.MyCtrl
        If oElm.MakeFileInfoByCode(sConts) Then
            ' On success, the first parsed child replaces the wrapper component. It takes over the
            ' wrapper's include list and gets an empty Key.
            Dim oNewComp As CComponent = CType(oElm.ChildNodes.GetElm(0), CComponent)
            oNewComp.IncludeList.AddList(oElm.IncludeList)
            oElm = oNewComp
            oElm.Key = ""
        End If
        ' The component is attached to this record first, then its content path is reset under the
        ' target path, and only then is it written to XML and mirrored with its subtree.
        MdlInfo.AddChild(oElm)
        oElm.ResetContsPath(v_sTargetDirPath)
        oElm.StoreToXmlFile()
        AddRecNode(oElm, oElm.Nm).pAddChildElm(oElm)
        Return oElm
    End Function
    ''' <summary>
    ''' 子要素を追加する.
    ''' </summary>
    ''' <param name="v_elmFile">親に追加するノード.</param>
    ''' <returns></returns>
    Private Function pAddChildElm(ByVal v_elmFile As CNode) As Boolean
        ' Each child gets a titled node, and the recursion continues only into children that have
        ' children of their own. The result is always True.
        For Each oElm As CNode In v_elmFile.ChildNodes
            Dim oNewNode As CModelerTreeNode = AddRecNode(oElm, oElm.Nm)
            If oElm.ChildNodes.Count > 0 Then
                oNewNode.pAddChildElm(oElm)
            End If
        Next
        Return True
    End Function
End Class
