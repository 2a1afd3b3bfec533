Namespace Models
    ''' <summary>
    ''' 検索・置換フォーム. モードに応じて検索語、置換語(複数語置換では1行に1語)を入力する.
    ''' </summary>
    Public Class FSearch
        Inherits FBase

        Private m_eMode As CMainCtrl.ESrchMode
        Friend txtFind As New TextBox
        Friend txtReplace As New TextBox
        Friend WithEvents btnExec As New Button
        Private lblFind As New Label
        Private lblReplace As New Label

        Public Sub New(ByVal v_eMode As CMainCtrl.ESrchMode)
            MyBase.New()
            m_eMode = v_eMode
            ' Only MULTI_REPLACE gets multiline boxes, 120 px high. SEARCH and ONE_REPLACE use
            ' single-line boxes 22 px high.
            Dim bMulti As Boolean = (v_eMode = CMainCtrl.ESrchMode.MULTI_REPLACE)
            Dim iHeight As Integer = If(bMulti, 120, 22)
            ' Client height is two box heights plus 60. That gives 104 px for single-line modes
            ' and 300 px for multi-word replace.
            Me.ClientSize = New Drawing.Size(450, iHeight * 2 + 60)
            txtFind.Multiline = bMulti
            txtReplace.Multiline = bMulti
            txtFind.ScrollBars = ScrollBars.Vertical
            txtReplace.ScrollBars = ScrollBars.Vertical
            lblFind.SetBounds(12, 14, 90, 20)
            ' The replace row sits below the find box at y 20 + iHeight, which is 42 in
            ' single-line modes and 140 in multi mode.
            lblReplace.SetBounds(12, 22 + iHeight, 90, 20)
            lblFind.Text = CMainWordRes.Inst.FIND_WHAT
            lblReplace.Text = CMainWordRes.Inst.REPLACE_WITH
            txtFind.SetBounds(102, 12, 336, iHeight)
            txtReplace.SetBounds(102, 20 + iHeight, 336, iHeight)
            ' The replace controls are hidden only in SEARCH. Both replace modes show them.
            lblReplace.Visible = (v_eMode <> CMainCtrl.ESrchMode.SEARCH)
            txtReplace.Visible = lblReplace.Visible
            ' The button's top is at 28 + 2 × iHeight (72 or 268). Its right edge lines up with
            ' the text boxes at x 438.
            btnExec.SetBounds(338, 28 + iHeight * 2, 100, 26)
            Me.Controls.AddRange(New Control() {lblFind, txtFind, lblReplace, txtReplace, btnExec})
        End Sub

        Protected Overrides Sub pLoadRes()
            MyBase.pLoadRes()
            With CMainMnuRes.Inst
                ' Any mode other than SEARCH or ONE_REPLACE gets the multi-word title.
                If m_eMode = CMainCtrl.ESrchMode.SEARCH Then
                    Me.Text = .SEARCH
                ElseIf m_eMode = CMainCtrl.ESrchMode.ONE_REPLACE Then
                    Me.Text = .REPLACE & " - " & .ONE_WORD
                Else
                    Me.Text = .REPLACE & " - " & .MULTI_WORD
                End If
                btnExec.Text = If(m_eMode = CMainCtrl.ESrchMode.SEARCH, .SEARCH, .REPLACE)
            End With
        End Sub

        ''' <summary>検索、または置換して変わったレコードを一覧に表示する.</summary>
        Private Sub btnExec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExec.Click
            ' An empty search text does nothing. An empty replace text is allowed.
            If txtFind.Text.Length = 0 Then Return
            If m_eMode = CMainCtrl.ESrchMode.SEARCH Then
                ' The search result is not shown by this form.
                CMainCtrl.SearchString(txtFind.Text)
            Else
                ' Lines gives one word per line. In multi mode, find and replace lines are passed
                ' as parallel arrays. In single-line mode each box gives at most one element, and
                ' an empty replace box gives an empty array. The hit list is shown in the list
                ' form under this form's title.
                Dim lstHit As CComMdlViewInfoList = CMainCtrl.ReplaceString(txtFind.Lines, txtReplace.Lines)
                CMainCtrl.ViewMdlInfoListForm(lstHit, FComListView.EViewMode.PLAIN, Me.Text)
            End If
        End Sub
    End Class
End Namespace
