Namespace Models
    ''' <summary>
    ''' 数字だけを入力できる共通テキストボックス
    ''' </summary>
    Public Class TComTxtNum
        Inherits TComTxtSngl

        Public Enum ENumKind
            NONE
            ModulNo
        End Enum

        ''' <summary>
        ''' Only stored; nothing in this class reads it.
        ''' </summary>
        Private m_eNumKind As ENumKind = ENumKind.NONE

        Public Sub New()
            MyBase.New()
            ' m_txtText is the base class's inner text box; the filter is attached there because
            ' that box receives the typing.
            AddHandler m_txtText.KeyPress, AddressOf pText_KeyPress
        End Sub

        ''' <summary>数値の種類(デザイナ設定値)</summary>
        Public Property NumKind() As ENumKind
            Get
                Return m_eNumKind
            End Get
            Set(ByVal value As ENumKind)
                m_eNumKind = value
            End Set
        End Property

        ' 数字と制御文字(BackSpace など)以外は入力させない
        Private Sub pText_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            ' Setting Handled drops the character; e.g. 'a' and '-' are rejected, while '7' and
            ' Backspace pass. Char.IsDigit also accepts other Unicode decimal digits, such as
            ' full-width ones.
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        End Sub
    End Class
End Namespace
