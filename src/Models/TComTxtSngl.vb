Namespace Models
    ''' <summary>
    ''' 共通テキストボックス(1行、Multiline で複数行)
    ''' </summary>
    Public Class TComTxtSngl
        Inherits TComCtrlDef

        Public Enum ETextKind
            NONE
            FILE_PATH
            PRJ_PATH
            PrjPfMdl
            SysNm
        End Enum

        ''' <summary>
        ''' Protected so that subclasses such as TComTxtNum can attach handlers to it; Multiline,
        ''' ReadOnly and HighlightAndFocus all forward to this box.
        ''' </summary>
        Protected m_txtText As TextBox
        ''' <summary>
        ''' Only stored; this class does not act on the text kind.
        ''' </summary>
        Private m_eTextKind As ETextKind = ETextKind.NONE

        Public Sub New()
            MyBase.New()
            m_txtText = New TextBox
            pSetInnerCtrl(m_txtText, True)
            ' The default window background and a 120 x 20 size suit a single-line box;
            ' TextBackColor comes from the base class.
            Me.TextBackColor = System.Drawing.SystemColors.Window
            Me.Size = New System.Drawing.Size(120, 20)
        End Sub

        ''' <summary>入力内容の種類(デザイナ設定値)</summary>
        Public Property TextKind() As ETextKind
            Get
                Return m_eTextKind
            End Get
            Set(ByVal value As ETextKind)
                m_eTextKind = value
            End Set
        End Property

        ''' <summary>複数行(スクロールバー付き)にする</summary>
        Public Property Multiline() As Boolean
            Get
                Return m_txtText.Multiline
            End Get
            Set(ByVal value As Boolean)
                With m_txtText
                    ' These four settings change together: a multiline box takes Return and Tab as
                    ' text and shows both scroll bars, and WordWrap is turned off so long lines
                    ' scroll sideways instead of wrapping. Setting False restores single-line
                    ' behaviour.
                    .Multiline = value
                    .AcceptsReturn = value
                    .AcceptsTab = value
                    .WordWrap = Not value
                    If value Then
                        .ScrollBars = ScrollBars.Both
                    Else
                        .ScrollBars = ScrollBars.None
                    End If
                End With
            End Set
        End Property

        Public Property [ReadOnly]() As Boolean
            Get
                Return m_txtText.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                m_txtText.ReadOnly = value
            End Set
        End Property

        ''' <summary>全文を選択してフォーカスを移す</summary>
        Public Sub HighlightAndFocus()
            ' The text is selected before focus moves, so the whole text is highlighted on arrival
            ' and typing replaces it.
            m_txtText.SelectAll()
            m_txtText.Focus()
        End Sub
    End Class
End Namespace
