Namespace Models
    ''' <summary>
    ''' 小さい共通ボタン(参照ボタンなど)
    ''' </summary>
    Public Class TComBtnS
        Inherits TComBtnDef

        Public Enum EBtnKind
            Dlg
            BrowseFolder
        End Enum

        ''' <summary>
        ''' Defaults to Dlg until the designer or code sets another kind.
        ''' </summary>
        Private m_eBtnKind As EBtnKind = EBtnKind.Dlg

        ''' <summary>ボタンの用途(デザイナ設定値)</summary>
        Public Property BtnKind() As EBtnKind
            Get
                Return m_eBtnKind
            End Get
            Set(ByVal value As EBtnKind)
                m_eBtnKind = value
            End Set
        End Property
    End Class
End Namespace
