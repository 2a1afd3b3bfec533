Namespace Models.Mdl
    ''' <summary>
    ''' レコード(CNode)のリスト. 子レコードの一覧として使う.
    ''' </summary>
    Public Class CNodeList
        Inherits CBaseList

        ''' <summary>リストの内容が変わった.</summary>
        Public Event DtUpdate(ByVal v_acsRec As CNodeList)

#Region "List"
        Public Sub Add(ByVal v_recData As CNode)
            ' Each add raises DtUpdate at once, so adding many records raises one event per
            ' record.
            m_lstElm.Add(v_recData)
            RaiseEvent DtUpdate(Me)
        End Sub

        Public Sub Remove(ByVal v_recData As CNode)
            ' A record that is not in the list is ignored and raises no event.
            Dim iIndex As Integer = m_lstElm.IndexOf(v_recData)
            If iIndex >= 0 Then
                m_lstElm.Remove(iIndex)
                RaiseEvent DtUpdate(Me)
            End If
        End Sub

        ''' <summary>イベントなしで空にする.</summary>
        Friend Sub ClearForce()
            ' No DtUpdate is raised, so listeners are not told that the list is now empty.
            m_lstElm.Clear()
        End Sub

        ''' <summary>名前順に並べたリストを作る(レコードは同じもの).</summary>
        Public Function MakeNmSortedList() As CBaseList
            Dim lstRec As New List(Of CNode)
            For Each rec As CNode In m_lstElm
                lstRec.Add(rec)
            Next
            ' Ordinal comparison orders by character code, so "B" sorts before "a". The new list
            ' is filled directly and raises no events.
            lstRec.Sort(Function(a As CNode, b As CNode) String.CompareOrdinal(a.Nm, b.Nm))

            Dim lstSorted As New CNodeList
            For Each rec As CNode In lstRec
                lstSorted.m_lstElm.Add(rec)
            Next
            Return lstSorted
        End Function
#End Region

#Region "Name"
        ''' <summary>名前が使われていなければTrue(使用済みならFalse).</summary>
        Public Function ChkNmDup(ByVal v_sNm As String) As Boolean
            ' Returns True only when no record in the list uses the name.
            For Each rec As CNode In m_lstElm
                If rec.Nm = v_sNm Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>レコード名をリスト内で重ならない名前にする(Node, Node1, Node2...).</summary>
        Public Sub SetCopyNm(ByVal v_recData As CNode)
            Dim sBaseNm As String = v_recData.Nm
            Dim sNm As String = sBaseNm
            Dim iNo As Integer = 1
            ' Suffix numbers are appended to the original name. With "Node" and "Node1" present,
            ' "Node" becomes "Node2", and a copy of "Node1" becomes "Node11".
            Do While ChkNmDup(sNm) = False
                sNm = sBaseNm & iNo.ToString()
                iNo += 1
            Loop
            ' Nm is set only when it changed, so an unchanged name does not go through the Nm
            ' setter.
            If sNm <> v_recData.Nm Then
                v_recData.Nm = sNm
            End If
        End Sub
#End Region

        Public ReadOnly Property IconImageKey() As String
            Get
                Return "folder"
            End Get
        End Property

        ''' <summary>レコードを一覧ウィンドウに表示する.</summary>
        Public Sub ViewEditForm(ByVal v_oArg As Object)
            Dim lstView As New CComMdlViewInfoList
            For Each rec As CNode In m_lstElm
                ' Each record is shown with its Dscn as the second value.
                lstView.Add(rec, rec.Dscn)
            Next
            CMainCtrl.ViewForm(New FComListView, lstView)
        End Sub
    End Class
End Namespace
