Namespace Util
    ''' <summary>
    ''' 汎用リスト(要素は Object)。Remove は位置で削除する。
    ''' </summary>
    Public Class CList
        Inherits ArrayList

        ''' <summary>
        ''' 指定位置の要素を削除する。
        ''' </summary>
        Public Overloads Sub Remove(ByVal v_iIndex As Integer)
            MyBase.RemoveAt(v_iIndex)
        End Sub

        ''' <summary>
        ''' 他のリストの要素を末尾に追加する。
        ''' </summary>
        Public Sub AddList(ByVal v_lstOther As CList)
            MyBase.AddRange(v_lstOther)
        End Sub
    End Class
End Namespace
