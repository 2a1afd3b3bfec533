Namespace Models
    ''' <summary>
    ''' 編集ダイアログの基底。OK/キャンセルのパネル(bpnlOkCn、OK の下にキャンセル)を持つ。
    ''' OK は pUpdateOprt が True のときだけ閉じる。
    ''' </summary>
    Public Class FBaseEdit
        Inherits FBase

        ''' <summary>
        ''' EBtnMode has the single value OkCn, which is also the default held by BtnMode.
        ''' </summary>
        Public Enum EBtnMode
            OkCn
        End Enum

#Region "Declarations"
        ''' <summary>OK/キャンセルのパネル(位置は派生フォームが決める)</summary>
        Protected Friend bpnlOkCn As Panel
        Private m_btnOk As Button
        Private m_btnCancel As Button
        Private m_eBtnMode As EBtnMode = EBtnMode.OkCn
        ' 派生フォームが bpnlOkCn の位置を決めたか
        Private m_bOkCnPlaced As Boolean = False
#End Region

        ''' <summary>
        ''' The buttons stack inside a 62×66 panel. OK sits at y 8 and Cancel at y 37 (8 plus the 23
        ''' px button height plus a 6 px gap); both are 54 wide with a 4 px left margin.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_btnOk = New Button
            m_btnOk.Location = New System.Drawing.Point(4, 8)
            m_btnOk.Size = New System.Drawing.Size(54, 23)
            m_btnOk.TabIndex = 0
            AddHandler m_btnOk.Click, AddressOf pOk_Click

            m_btnCancel = New Button
            m_btnCancel.Location = New System.Drawing.Point(4, 37)
            m_btnCancel.Size = New System.Drawing.Size(54, 23)
            m_btnCancel.TabIndex = 1
            AddHandler m_btnCancel.Click, AddressOf pCancel_Click

            bpnlOkCn = New Panel
            bpnlOkCn.Name = "bpnlOkCn"
            bpnlOkCn.Size = New System.Drawing.Size(62, 66)
            bpnlOkCn.Controls.Add(m_btnOk)
            bpnlOkCn.Controls.Add(m_btnCancel)
            Me.Controls.Add(bpnlOkCn)
            ' The handler is attached only after the panel exists, so any later move of bpnlOkCn,
            ' including one made by a derived constructor, counts as the derived form placing it.
            AddHandler bpnlOkCn.LocationChanged, AddressOf pOkCn_LocationChanged

            ' Enter presses OK, which runs pOkOprt; Escape presses Cancel.
            Me.AcceptButton = m_btnOk
            Me.CancelButton = m_btnCancel
        End Sub

#Region "Property"
        Public Property BtnMode() As EBtnMode
            Get
                Return m_eBtnMode
            End Get
            Set(ByVal value As EBtnMode)
                m_eBtnMode = value
            End Set
        End Property
#End Region

#Region "Protected method"
        Protected Overrides Sub pLoadRes()
            MyBase.pLoadRes()
            ' Captions come from the shared word resource at load time rather than in the
            ' constructor.
            m_btnOk.Text = CComWordRes.Inst.OK
            m_btnCancel.Text = CComWordRes.Inst.CANCEL
        End Sub

        ''' <summary>表示時の初期化</summary>
        Protected Overridable Sub pInitForm()
        End Sub

        ''' <summary>入力チェック</summary>
        Protected Overridable Function pDtChk() As Boolean
            Return True
        End Function

        ''' <summary>入力内容を反映する。False なら OK でも閉じない。</summary>
        Protected Overridable Function pUpdateOprt(ByVal v_bAsNew As Boolean) As Boolean
            ' The default accepts, so a derived form without its own update closes on OK with
            ' DialogResult.OK.
            Return True
        End Function

        Protected Sub pSetFormTitle(ByVal v_sTitle As String)
            ' The caption is set first and then TitleChanged is raised, so listeners read the new
            ' title.
            Me.Text = v_sTitle
            pRaiseTitleChanged()
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' 派生フォームが位置もドッキングも決めていなければ右上に置く
            If Not m_bOkCnPlaced AndAlso bpnlOkCn.Dock = DockStyle.None Then
                ' The panel is flushed to the top-right corner. For example, a 330 px client width
                ' puts the 62 px panel at x 268; the anchor keeps it at the right edge when the
                ' form is resized.
                bpnlOkCn.Location = New System.Drawing.Point(Me.ClientSize.Width - bpnlOkCn.Width, 0)
                bpnlOkCn.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            End If
            ' pInitForm runs after the panel is placed but before the base OnLoad calls pLoadRes.
            ' As a result, values set in pInitForm are in place before the resource texts are.
            pInitForm()
            MyBase.OnLoad(e)
        End Sub
#End Region

#Region "OK / Cancel"
        ''' <summary>OK ボタンの処理。閉じたら True。</summary>
        Friend Function pOkOprt() As Boolean
            ' pUpdateOprt is called with False. If it answers False, the dialog stays open and no
            ' DialogResult is set.
            If pUpdateOprt(False) Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Return True
            End If
            Return False
        End Function

        Private Sub pOkCn_LocationChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Once set, OnLoad no longer repositions the panel.
            m_bOkCnPlaced = True
        End Sub

        Private Sub pOk_Click(ByVal sender As Object, ByVal e As EventArgs)
            pOkOprt()
        End Sub

        Private Sub pCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Cancel closes the form without calling pUpdateOprt, so nothing typed is applied.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Sub
#End Region
    End Class
End Namespace
