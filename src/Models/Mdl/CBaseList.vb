Namespace Models.Mdl
    ''' <summary>
    ''' モデル要素リストの基底(位置で取り出せ、For Each できる).
    ''' </summary>
    Public Class CBaseList
        Implements IEnumerable

        ''' <summary>
        ''' Backing list for subclasses; Count, GetElm and For Each all read this same list, so
        ''' changes made by subclasses show up at once.
        ''' </summary>
        Protected m_lstElm As New CList

        ''' <summary>要素数.</summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return m_lstElm.Count
            End Get
        End Property

        ''' <summary>指定位置の要素.</summary>
        Public Function GetElm(ByVal v_iIndex As Integer) As Object
            ' Returns Object, so callers such as pClearRoot cast to the concrete record type.
            Return m_lstElm.Item(v_iIndex)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Enumerates the backing list itself.
            Return m_lstElm.GetEnumerator()
        End Function
    End Class
End Namespace
