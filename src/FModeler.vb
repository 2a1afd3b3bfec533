' Hosts the modeler window for one project, with a behavior tree and a worker tree each on its own
' tab page. InitForm must be called after construction. It stores the project, applies the
' project's language, loads captions, initialises both trees against the project's model
' controller and subscribes to the main title change. Every public action is forwarded to both
' trees, behavior first. While active, the form keeps the shared application language and current
' project set to its own project, and on close it unsubscribes and terminates both trees.
Option Strict Off

Imports Models
Imports Models.Mdl
Imports Util
Imports Util.CLogMgr

Public Class FModeler
    Inherits Models.FBase

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        tabBehavior.Tag = trvBehavior
        ' Each tab page's Tag holds its tree view, so the Activated and tab-change handlers can
        ' cast it back and focus the tree of whichever page is selected.
        tabWorker.Tag = trvWorker
    End Sub

    Public ReadOnly Property BehaviorRootNode() As CModelerTreeNode
        Get
            Return trvBehavior.RootNode
        End Get
    End Property

    Private m_oLogger As Logger = CMainCtrl.GetLogger("Main.Frm.MdlMgr")
    ''' <summary>
    ''' Project supplied to InitForm; pChangeLang reads its language, so InitForm has to run before
    ''' the form is activated.
    ''' </summary>
    Private m_infPrjConf As CPrjInfo

    Public Sub InitForm(ByVal v_infPrjConf As CPrjInfo)
        m_oLogger.DmpTrace(ETraceIO.T_IN, Me)
        m_infPrjConf = v_infPrjConf

        ' The language switch comes first so that, in multi-language mode, the captions loaded
        ' next follow the project's language.
        pChangeLang()
        pLoadRes()

        Dim l_ctrlMdl As CCtlr = v_infPrjConf.MdlCtrl

        ' A failed Init only records the tree's error in the shared LastError and the form still
        ' opens; a worker tree failure overwrites any error from the behavior tree.
        If Not trvBehavior.Init(l_ctrlMdl, v_infPrjConf) Then
            CMainCtrl.LastError = trvBehavior.GetLastError
        End If

        If Not trvWorker.Init(l_ctrlMdl, v_infPrjConf) Then
            CMainCtrl.LastError = trvWorker.GetLastError
        End If

        AddHandler CMainCtrl.TitleChanged, AddressOf pMain_TitleChanged

        ' The worker tab is taken off the tab control, so only the behavior tab shows, yet the
        ' worker tree stays initialised and still receives every forwarded call.
        tabBase.TabPages.Remove(tabWorker)
        m_oLogger.DmpTrace(ETraceIO.T_OUT, Me)
    End Sub

    Public Sub ModBegin()
        trvBehavior.ModBegin()
        trvWorker.ModBegin()
    End Sub

    Public Sub ModEnd()
        trvBehavior.ModEnd()
        trvWorker.ModEnd()
    End Sub

    Public Sub UpdateRootNm()
        trvBehavior.UpdateRootNm()
        trvWorker.UpdateRootNm()
    End Sub

    Public Sub SelectMdl(ByVal v_recData As CNode)
        trvBehavior.SelectMdl(v_recData)
        trvWorker.SelectMdl(v_recData)
    End Sub

    Public Sub SearchMdlNodeByNm(ByVal v_sRecNm As String)
        trvBehavior.SearchMdlNodeByNm(v_sRecNm)
        trvWorker.SearchMdlNodeByNm(v_sRecNm)
    End Sub

    Public Sub UpdateTitle()
        trvBehavior.UpdateTitle()
        trvWorker.UpdateTitle()
    End Sub

    Protected Overrides Sub pLoadRes()
        Text = CMainWordRes.Inst.MODELER
        tabBehavior.Text = CWordRes.Inst.BEHAVIOR
        tabWorker.Text = CWordRes.Inst.WORKER
    End Sub

    Private Sub pMain_TitleChanged()
        UpdateTitle()
    End Sub

    Private Sub pChangeLang()
        ' Runs on every activation, so with several project forms open the shared language and
        ' current project follow whichever form was activated last.
        If MainCtrl.MultiLangMode Then
            CMainCtrl.AppLang = m_infPrjConf.Lang
            CMainCtrl.CurPrj = m_infPrjConf
        End If
    End Sub

    Private Sub FModeler_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        pChangeLang()
        CType(tabBase.SelectedTab.Tag, TModelerTreeView).Focus()
    End Sub

    Private Sub FModeler_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Undoes the AddHandler in InitForm so the shared event no longer reaches a closed form.
        RemoveHandler CMainCtrl.TitleChanged, AddressOf pMain_TitleChanged
        trvBehavior.Term()
        trvWorker.Term()
    End Sub

    Private Sub FModeler_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps a 10-pixel right and bottom margin for the tab control and its pages and 8 for the
        ' trees; with client height 500 and tabBase.Top 20 the tab control becomes 470 high.
        ' Worker sizes copy the behavior ones.
        tabBase.Height = Me.ClientSize.Height - tabBase.Top - 10
        tabBase.Width = Me.ClientSize.Width - tabBase.Left - 10
        tabBehavior.Height = tabBase.ClientSize.Height - tabBehavior.Top - 10
        tabWorker.Height = tabBehavior.Height
        tabBehavior.Width = tabBase.ClientSize.Width - tabBehavior.Left - 10
        tabWorker.Width = tabBehavior.Width
        trvBehavior.Height = tabBehavior.ClientSize.Height - trvBehavior.Top - 8
        trvWorker.Height = trvBehavior.Height
        trvBehavior.Width = tabBehavior.ClientSize.Width - trvBehavior.Left - 8
        trvWorker.Width = trvBehavior.Width
    End Sub

    Private Sub tabBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabBase.SelectedIndexChanged
        CType(CType(sender, TabControl).SelectedTab.Tag, TModelerTreeView).Focus()
    End Sub
End Class
