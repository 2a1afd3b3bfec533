Imports System.Drawing

Namespace Models
    ''' <summary>
    ''' 共通ラベル
    ''' </summary>
    Public Class TComLblDef
        Inherits TComCtrlDef

        ''' <summary>
        ''' The declaration order Left, Center, Right (0 to 2) is used as the column index of the
        ''' table in pSetAlign, so the order must not change.
        ''' </summary>
        Public Enum ETextAlign
            Left
            Center
            Right
        End Enum

        ''' <summary>
        ''' The declaration order Top, Middle, Bottom (0 to 2) is used as the row index of the table
        ''' in pSetAlign.
        ''' </summary>
        Public Enum ETextAlignV
            Top
            Middle
            Bottom
        End Enum

        ''' <summary>
        ''' The inner label that actually shows the text; FontBold, TextAlign and TextAlignV are
        ''' applied to it rather than to this control.
        ''' </summary>
        Private m_lblText As Label
        Private m_bFontBold As Boolean = False
        Private m_eTextAlign As ETextAlign = ETextAlign.Left
        Private m_eTextAlignV As ETextAlignV = ETextAlignV.Top

        Public Sub New()
            MyBase.New()
            m_lblText = New Label
            pSetInnerCtrl(m_lblText, False)
            ' A label takes no keyboard input, so it is kept out of the tab order.
            Me.TabStop = False
            ' Applies the default Top and Left values, so a new label starts with TopLeft
            ' alignment.
            pSetAlign()
        End Sub

        ''' <summary>太字にする</summary>
        Public Property FontBold() As Boolean
            Get
                Return m_bFontBold
            End Get
            Set(ByVal value As Boolean)
                m_bFontBold = value
                pSetBold()
            End Set
        End Property

        Public Property TextAlign() As ETextAlign
            Get
                Return m_eTextAlign
            End Get
            Set(ByVal value As ETextAlign)
                m_eTextAlign = value
                pSetAlign()
            End Set
        End Property

        Public Property TextAlignV() As ETextAlignV
            Get
                Return m_eTextAlignV
            End Get
            Set(ByVal value As ETextAlignV)
                m_eTextAlignV = value
                pSetAlign()
            End Set
        End Property

        ''' <summary>
        ''' The inner label keeps its own Font object, so without this it would keep the old face
        ''' and size after this control's font changes.
        ''' </summary>
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            pSetBold()
        End Sub

        Private Sub pSetBold()
            If m_bFontBold Then
                ' A new bold Font is built from the current Me.Font on each call, so the family
                ' and size always follow this control.
                m_lblText.Font = New Font(Me.Font, FontStyle.Bold)
            Else
                m_lblText.Font = Me.Font
            End If
        End Sub

        ''' <summary>
        ''' The row is the vertical value and the column is the horizontal one; e.g. TextAlignV =
        ''' Middle (1) and TextAlign = Right (2) select aAlign(1, 2) = MiddleRight.
        ''' </summary>
        Private Sub pSetAlign()
            Dim aAlign(,) As ContentAlignment = { _
                {ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight}, _
                {ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight}, _
                {ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight}}
            m_lblText.TextAlign = aAlign(CInt(m_eTextAlignV), CInt(m_eTextAlign))
        End Sub
    End Class
End Namespace
