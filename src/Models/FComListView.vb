Namespace Models
    ''' <summary>
    ''' レコード一覧(パスと備考)を表示する。ダブルクリックでモデラー上のレコードを選択する。
    ''' </summary>
    Public Class FComListView
        Inherits FBase

        Public Enum EViewMode
            ''' <summary>
            ''' PLAIN is the only mode. FSearch passes it when it shows replace hits.
            ''' </summary>
            PLAIN
        End Enum

        ''' <summary>
        ''' Declared WithEvents so its DoubleClick is handled below.
        ''' </summary>
        Private WithEvents m_lvwList As ListView

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(560, 300)
            m_lvwList = New ListView
            With m_lvwList
                .Dock = DockStyle.Fill
                .View = View.Details
                .FullRowSelect = True
                .MultiSelect = False
                ' The selected row stays highlighted while focus moves to the modeler after a
                ' double-click.
                .HideSelection = False
                .Columns.Add(CComWordRes.Inst.PATH, 300)
                .Columns.Add(CComWordRes.Inst.NOTE, 240)
            End With
            Me.Controls.Add(m_lvwList)
        End Sub

        ''' <summary>一覧(CComMdlViewInfoList)を表示する</summary>
        Public Overrides Sub SetData(ByVal v_oData As Object)
            Dim lstInfo As CComMdlViewInfoList = CType(v_oData, CComMdlViewInfoList)
            ' Repainting is suspended while the list is rebuilt. Items are cleared first, so
            ' calling SetData again replaces the rows instead of appending to them.
            m_lvwList.BeginUpdate()
            m_lvwList.Items.Clear()
            For iCnt As Integer = 0 To lstInfo.Count - 1
                Dim recData As CNode = lstInfo.GetRec(iCnt)
                ' The record's path fills the first column and the note at the same index fills
                ' the second. The record itself is kept in Tag so a double-click can find it.
                Dim itmRow As New ListViewItem(recData.GetPath)
                itmRow.SubItems.Add(lstInfo.GetNote(iCnt))
                itmRow.Tag = recData
                m_lvwList.Items.Add(itmRow)
            Next
            m_lvwList.EndUpdate()
        End Sub

        Private Sub m_lvwList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_lvwList.DoubleClick
            ' A double-click with no row selected does nothing.
            If m_lvwList.SelectedItems.Count = 0 Then
                Return
            End If
            Dim recData As CNode = CType(m_lvwList.SelectedItems(0).Tag, CNode)
            ' The current model manager form is shown before the record is selected in the current
            ' modeler.
            MainCtrl.ViewCurMdlMgrForm()
            MainCtrl.CurModeler.SelectMdl(recData)
        End Sub
    End Class
End Namespace
