' Extends the project information with ownership of the project's single modeler form. The form is
' created lazily on first access or rebuilt on request, and the field is cleared whenever the form
' closes. A non-null field is what counts as displayed. Reloading and closing the model close the
' form before the model is cleared.
Option Explicit On

Imports Models
Imports Models.Mdl
Imports Util

Public Class PrjInfo
    Inherits CPrjInfo

    Private WithEvents m_frmMdlMgr As FModeler

    '********************************************************************************
    'Purpose   :ResetMdlMgrForm
    'Inputs    :None
    'Outputs   :None
    '********************************************************************************
    Public Function ResetMdlMgrForm() As FModeler

        ' Closing the old form fires its FormClosed handler, which clears the field before the new
        ' form is assigned.
        If MdlMgrFormIsDisplayed Then
            m_frmMdlMgr.Close()
        End If

        m_frmMdlMgr = New FModeler
        ' InitForm binds the new form's trees to this project's current model controller.
        m_frmMdlMgr.InitForm(Me)

        Return m_frmMdlMgr
    End Function

    Public ReadOnly Property MdlMgrForm() As FModeler
        Get
            If IsNothing(m_frmMdlMgr) Then
                ResetMdlMgrForm()
            End If

            Return m_frmMdlMgr
        End Get
    End Property

    Public ReadOnly Property MdlMgrFormIsDisplayed() As Boolean
        Get
            ' True whenever a form reference is held; because the field is cleared on close, this
            ' turns false after the user closes the window.
            If IsNothing(m_frmMdlMgr) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Round-trips the model through disk: stores it into a temporary folder under MdlDirPath,
    ''' force-clears the controller, loads it back and rebuilds the form against the reloaded model
    ''' before deleting the folder.
    ''' </summary>
    Public Sub ReloadMdl()
        CloseMdlMgrForm()

        '一時書き出しフォルダ作成
        Dim l_sTmpDirPath As String = MdlDirPath & "/__tmpmdl"

        'モデル書き出し
        StoreMdl(l_sTmpDirPath)

        'モデル初期化
        MdlCtrl.ClearMdlForce()

        'モデル読み込み
        LoadMdl(l_sTmpDirPath)

        'モデル管理フォーム再表示
        ReviewMdlMgrForm()

        '一時書き出しフォルダ削除
        CFileIo.Inst.DelDir(l_sTmpDirPath)
    End Sub

    '********************************************************************************
    'Purpose   :CloseMdl
    'Inputs    :None
    'Outputs   :None
    '********************************************************************************
    Public Sub CloseMdl()

        ' MdlMgrForm creates a form first if none is held, so there is always an instance to close
        ' here.
        MdlMgrForm.Close()

        m_frmMdlMgr = Nothing

        Dim l_objMdl As CCtlr = MdlCtrl()

        ' If the normal clear throws, the forced clear is used instead.
        Try
            l_objMdl.ClearMdl()
        Catch ex As Exception
            l_objMdl.ClearMdlForce()
        End Try

        l_objMdl = Nothing
    End Sub

    '********************************************************************************
    'Purpose   :ReviewMdlMgrForm
    'Inputs    :None
    'Outputs   :None
    '********************************************************************************
    Public Sub ReviewMdlMgrForm()
        ResetMdlMgrForm()
        MainCtrl.ViewMdlMgrForm(MdlMgrForm)
    End Sub

    '********************************************************************************
    'Purpose   :CloseMdlMgrForm
    'Inputs    :None
    'Outputs   :None
    '********************************************************************************
    Public Sub CloseMdlMgrForm()

        If Not MdlMgrFormIsDisplayed Then Exit Sub

        m_frmMdlMgr.Close()

        m_frmMdlMgr = Nothing

    End Sub

    Public Overrides Function StorePrjAndMdl() As Boolean
        '親処理呼出
        Dim bRes As Boolean = MyBase.StorePrjAndMdl()

        'モデラーフォームが表示されている場合、タイトル更新
        If MdlMgrFormIsDisplayed Then
            ' The title is refreshed after the base store whether or not it succeeded, and the
            ' store result is returned unchanged.
            MdlMgrForm.UpdateTitle()
        End If

        Return bRes
    End Function

    '********************************************************************************
    'Purpose   :m_frmMdlMgr_FormClosed
    'Inputs    :None
    'Outputs   :None
    '********************************************************************************
    Private Sub m_frmMdlMgr_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_frmMdlMgr.FormClosed
        ' Clears the field on every close, including one by the user, which keeps
        ' MdlMgrFormIsDisplayed in step.
        m_frmMdlMgr = Nothing
    End Sub
End Class
