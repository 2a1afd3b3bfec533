Namespace Models
    ''' <summary>
    ''' 共通グループボックス
    ''' </summary>
    Public Class TComGrpDef
        Inherits GroupBox

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>デザイナ用: コンテナに自身を登録する</summary>
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            ' Runs the parameterless constructor first, so the group box is fully built before the
            ' designer container takes ownership of it.
            MyClass.New()
            container.Add(Me)
        End Sub
    End Class
End Namespace
