Namespace Models
    ''' <summary>
    ''' レコード(CNode)の編集フォーム(MDI 子)。名前は表示のみ(名前の変更はツリーで行う)。
    ''' コンポーネントはクラスかどうかとインクルード一覧(1行1件)、ふるまいはコードを編集する。
    ''' </summary>
    Public Class FBaseEditRec
        Inherits FBaseEdit

#Region "Declarations"
        ''' <summary>
        ''' Declared WithEvents so the record's DtUpdate reaches m_recData_DtUpdate. Setting it to
        ''' Nothing on close detaches that handler.
        ''' </summary>
        Private WithEvents m_recData As CNode = Nothing
        Private m_txtNm As TComTxtSngl
        Private m_txtDscn As TComTxtSngl
        Private m_chkIsClass As TComChkDef
        Private m_lblInclude As Label
        Private m_txtInclude As TComTxtSngl
        Private m_lblCode As Label
        Private m_txtCode As TComTxtSngl
#End Region

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(520, 400)

            m_txtNm = New TComTxtSngl
            ' The name box is display-only. Renames arrive through DtUpdate instead.
            m_txtNm.ReadOnly = True
            m_txtDscn = New TComTxtSngl
            m_chkIsClass = New TComChkDef
            m_chkIsClass.Text = CComWordRes.Inst.CLASS_KIND
            m_chkIsClass.Height = 22
            m_lblInclude = pNewLabel(CComWordRes.Inst.INCLUDE)
            m_txtInclude = New TComTxtSngl
            m_txtInclude.Multiline = True
            m_lblCode = pNewLabel(CComWordRes.Inst.CODE)
            m_txtCode = New TComTxtSngl
            m_txtCode.Multiline = True

            ' 上から順に並べ、最後のコントロール(コード)が残りを埋める
            Dim pnlMain As New Panel
            pnlMain.Dock = DockStyle.Fill
            pnlMain.Padding = New Padding(6)
            ' Each control is docked Top and then brought to front. A control brought to front
            ' docks later, so each one stacks below the one before it: the Name label ends up on
            ' top and the Code label at the bottom.
            Dim aCtrl() As Control = {pNewLabel(CComWordRes.Inst.NAME), m_txtNm, pNewLabel(CComWordRes.Inst.DSCN), m_txtDscn, _
                                      m_chkIsClass, m_lblInclude, m_txtInclude, m_lblCode}
            For Each ctl As Control In aCtrl
                ctl.Dock = DockStyle.Top
                pnlMain.Controls.Add(ctl)
                ctl.BringToFront()
            Next
            ' The Fill control is added last and brought to front, so it takes only the space left
            ' after every Top-docked control.
            m_txtCode.Dock = DockStyle.Fill
            pnlMain.Controls.Add(m_txtCode)
            m_txtCode.BringToFront()

            ' Docking the OK/Cancel panel to the right keeps FBaseEdit.OnLoad from moving it to
            ' the corner.
            bpnlOkCn.Dock = DockStyle.Right
            Me.Controls.Add(pnlMain)
            ' pnlMain is brought to front so it docks after the right-docked OK/Cancel panel. It
            ' then fills the remaining area instead of lying underneath that panel.
            pnlMain.BringToFront()
        End Sub

#Region "Property"
        Public Overrides ReadOnly Property IsRecForm() As Boolean
            Get
                Return True
            End Get
        End Property
#End Region

#Region "Public method"
        ''' <summary>編集するレコード(CNode)を受け取り、表示する</summary>
        Public Overrides Sub SetData(ByVal v_oData As Object)
            ' CType throws if the data is not a CNode. Nothing passes the cast but fails at the
            ' next line, when m_recData.Nm is read.
            m_recData = CType(v_oData, CNode)
            Me.Text = m_recData.Nm
            m_txtNm.Text = m_recData.Nm
            m_txtDscn.Text = m_recData.Dscn

            ' A record that is both a CComponent and a CBehavior counts only as a behavior and
            ' shows the code box. A record of neither type shows only its name and description.
            Dim bComp As Boolean = TypeOf m_recData Is CComponent AndAlso Not TypeOf m_recData Is CBehavior
            Dim bBehavior As Boolean = TypeOf m_recData Is CBehavior
            m_chkIsClass.Visible = bComp
            m_lblInclude.Visible = bComp
            m_txtInclude.Visible = bComp
            m_lblCode.Visible = bBehavior
            m_txtCode.Visible = bBehavior
            If bComp Then
                ' コンポーネントではインクルード一覧が残りを埋める
                m_txtInclude.Dock = DockStyle.Fill
                ' Bringing the include box to front after the code box makes it the last control
                ' to dock, so it fills the rest of pnlMain; the code box is hidden in this case.
                m_txtInclude.BringToFront()
                Dim recComp As CComponent = CType(m_recData, CComponent)
                m_chkIsClass.Checked = recComp.IsClass
                m_txtInclude.Text = pIncludeText(recComp)
            End If
            If bBehavior Then
                m_txtCode.Text = CType(m_recData, CBehavior).Code
            End If
        End Sub

        ''' <summary>
        ''' 変更された値をレコードに反映し、変更があれば保存してコミットする
        ''' </summary>
        Public Sub ModChkAndUpdate()
            ' After FormClosed, m_recData is Nothing, so any call made after the form closes does
            ' nothing.
            If m_recData Is Nothing Then
                Return
            End If
            Dim bChanged As Boolean = False

            If m_recData.Dscn <> m_txtDscn.Text Then
                m_recData.Dscn = m_txtDscn.Text
                bChanged = True
            End If

            If TypeOf m_recData Is CBehavior Then
                Dim recBehavior As CBehavior = CType(m_recData, CBehavior)
                ' Both sides are compared after newline normalization, so a change only in CRLF
                ' versus LF or in trailing newlines is not a change. When the code does differ,
                ' the text is stored exactly as typed, not normalized.
                If pNormNl(recBehavior.Code) <> pNormNl(m_txtCode.Text) Then
                    recBehavior.Code = m_txtCode.Text
                    bChanged = True
                End If
            ElseIf TypeOf m_recData Is CComponent Then
                Dim recComp As CComponent = CType(m_recData, CComponent)
                If recComp.IsClass <> m_chkIsClass.Checked Then
                    recComp.IsClass = m_chkIsClass.Checked
                    bChanged = True
                End If
                ' Example: "a\r\n\r\n b\r\n" normalizes to "a\n\n b", which splits into "a", "", "
                ' b". Blank or whitespace-only lines are dropped, and kept lines are stored
                ' untrimmed, giving "a" and " b".
                Dim sNewInclude As String = pNormNl(m_txtInclude.Text)
                If pNormNl(pIncludeText(recComp)) <> sNewInclude Then
                    ' The list is cleared and rebuilt only when the normalized texts differ, so an
                    ' untouched list keeps its original entries.
                    recComp.IncludeList.Clear()
                    For Each sLine As String In sNewInclude.Split(New Char() {ControlChars.Lf})
                        If sLine.Trim().Length > 0 Then
                            recComp.IncludeList.Add(sLine)
                        End If
                    Next
                    bChanged = True
                End If
            End If

            If bChanged Then
                ' Runs only when at least one field changed. The record is written to its XML file
                ' first and then committed.
                m_recData.StoreToXmlFile()
                m_recData.Commit()
            End If
        End Sub
#End Region

#Region "Protected, private method"
        Protected Overrides Function pUpdateOprt(ByVal v_bAsNew As Boolean) As Boolean
            ModChkAndUpdate()
            ' Always answers True, so OK closes the form whether or not anything changed.
            Return True
        End Function

        ' インクルード一覧を1行1件のテキストにする
        Private Function pIncludeText(ByVal v_recComp As CComponent) As String
            ' Example: entries "x.h" and "y.h" give "x.h" & vbCrLf & "y.h". An empty list gives an
            ' empty string.
            Dim sText As String = ""
            For Each sLine As Object In v_recComp.IncludeList
                If sText.Length > 0 Then
                    sText &= vbCrLf
                End If
                sText &= CStr(sLine)
            Next
            Return sText
        End Function

        ' 改行を LF にそろえる(テキストボックスが改行を変えても変更扱いにしない)
        Private Function pNormNl(ByVal v_sText As String) As String
            If v_sText Is Nothing Then
                Return ""
            End If
            ' Example: "a\r\nb\r\n\r\n" becomes "a\nb\n\n", and trimming the trailing LFs leaves
            ' "a\nb". A lone CR is left unchanged.
            Return v_sText.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf)
        End Function

        Private Function pNewLabel(ByVal v_sText As String) As Label
            Dim lbl As New Label
            lbl.Text = v_sText
            ' AutoSize is off and the height fixed, so every Top-docked label takes a uniform 18
            ' px row.
            lbl.AutoSize = False
            lbl.Height = 18
            Return lbl
        End Function
#End Region

#Region "Event handle"
        ' レコードの更新(ツリーでの名前の変更・置換)にタイトルと名前欄・説明欄を合わせる
        Private Sub m_recData_DtUpdate(ByVal v_recData As CNode) Handles m_recData.DtUpdate
            ' The title goes through pSetFormTitle so that TitleChanged fires. The description box
            ' is reloaded from the record, which replaces any unsaved text typed into it.
            pSetFormTitle(v_recData.Nm)
            m_txtNm.Text = v_recData.Nm
            m_txtDscn.Text = v_recData.Dscn
        End Sub

        ' 閉じたフォームはレコードを手放す(以後の更新を受けない)
        Private Sub FBaseEditRec_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            ' Clearing the field detaches DtUpdate and turns ModChkAndUpdate into a no-op.
            m_recData = Nothing
        End Sub
#End Region
    End Class
End Namespace
