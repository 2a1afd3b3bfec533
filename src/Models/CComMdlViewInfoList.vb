Namespace Models
    ''' <summary>
    ''' 一覧表示するレコード(パスと備考)のリスト
    ''' </summary>
    Public Class CComMdlViewInfoList
        ''' <summary>
        ''' Parallel lists: note i belongs to record i, and Add appends to both, so they keep the
        ''' same length.
        ''' </summary>
        Private m_lstRec As New Util.CList
        Private m_lstNote As New Util.CList

        Public Sub Add(ByVal v_recData As Mdl.CNode, ByVal v_sNote As String)
            m_lstRec.Add(v_recData)
            m_lstNote.Add(v_sNote)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_lstRec.Count
            End Get
        End Property

        ''' <summary>
        ''' Both getters need an index from 0 to Count - 1.
        ''' </summary>
        Public Function GetRec(ByVal v_iIndex As Integer) As Mdl.CNode
            Return CType(m_lstRec.Item(v_iIndex), Mdl.CNode)
        End Function

        Public Function GetNote(ByVal v_iIndex As Integer) As String
            Return CStr(m_lstNote.Item(v_iIndex))
        End Function
    End Class
End Namespace
