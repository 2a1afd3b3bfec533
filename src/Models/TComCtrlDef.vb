Imports System.Drawing

Namespace Models
    ''' <summary>
    ''' 共通カスタムコントロールの基底(UserControl)。
    ''' 1つの内部コントロールを持つ派生クラスは pSetInnerCtrl で登録し、
    ''' Text・文字の背景色・フォントがそのコントロールに渡る。
    ''' </summary>
    Public Class TComCtrlDef
        Inherits UserControl

#Region "Declarations"
        ' 内部コントロール(なければ Nothing)
        Private m_ctlInner As Control = Nothing
        ''' <summary>
        ''' Remembered even when there is no inner control, so the getter returns the last value
        ''' set.
        ''' </summary>
        Private m_colTextBack As Color = SystemColors.Control
        Private m_sVal As String = ""
#End Region

#Region "Property"
        ''' <summary>文字部分の背景色(内部コントロールの背景色)</summary>
        Public Property TextBackColor() As Color
            Get
                Return m_colTextBack
            End Get
            Set(ByVal value As Color)
                m_colTextBack = value
                ' Applied only to an inner control already registered at the time of setting; with
                ' none, only the field changes.
                If m_ctlInner IsNot Nothing Then
                    m_ctlInner.BackColor = value
                End If
            End Set
        End Property

        ''' <summary>デザイナが設定する既定値</summary>
        Public Property Val() As String
            Get
                Return m_sVal
            End Get
            Set(ByVal value As String)
                m_sVal = value
            End Set
        End Property

        ''' <summary>内部コントロールのテキスト</summary>
        <System.ComponentModel.Browsable(True)> _
        Public Overrides Property Text() As String
            Get
                ' With an inner control, Text reads and writes that control instead of the
                ' UserControl's own text.
                If m_ctlInner IsNot Nothing Then
                    Return m_ctlInner.Text
                End If
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If m_ctlInner IsNot Nothing Then
                    m_ctlInner.Text = value
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property
#End Region

#Region "Public method"
        ''' <summary>
        ''' Empty by default; derived controls override it for their own setup.
        ''' </summary>
        Public Overridable Sub Init()
        End Sub

        ''' <summary>表示文字列(リソース)を読み込む</summary>
        Public Sub LoadCtlRes()
            ' Calls the overridable pLoadRes, which does nothing in this class.
            pLoadRes()
        End Sub

        ''' <summary>
        ''' The base control has nothing to check and always reports valid.
        ''' </summary>
        Public Overridable Function ChkValid() As Boolean
            Return True
        End Function

        ''' <summary>文字のフォント</summary>
        Public Function GetTextFont() As Font
            ' Uses the inner control's font when there is one, otherwise the control's own font.
            ' SetTextFont follows the same rule.
            If m_ctlInner IsNot Nothing Then
                Return m_ctlInner.Font
            End If
            Return Me.Font
        End Function

        Public Sub SetTextFont(ByVal v_oFont As Font)
            If m_ctlInner IsNot Nothing Then
                m_ctlInner.Font = v_oFont
                ' Monoはフォント変更後の複数行テキストを次のレイアウトまで全面に戻さない
                Me.PerformLayout()
            Else
                Me.Font = v_oFont
            End If
        End Sub
#End Region

#Region "Protected method"
        Protected Overridable Sub pLoadRes()
        End Sub

        ''' <summary>
        ''' 内部コントロールを全面に配置する。v_bReportFocus が True なら、
        ''' フォーカスを得たときメイン画面に自身を通知する(フォント欄が対象にする)。
        ''' </summary>
        Protected Sub pSetInnerCtrl(ByVal v_ctlInner As Control, ByVal v_bReportFocus As Boolean)
            m_ctlInner = v_ctlInner
            ' Fills the whole control, so the wrapper's size is the inner control's size.
            v_ctlInner.Dock = DockStyle.Fill
            Me.Controls.Add(v_ctlInner)
            ' Inner text changes are raised again as this control's TextChanged, so handlers on
            ' the wrapper see user edits.
            AddHandler v_ctlInner.TextChanged, AddressOf pInner_TextChanged
            If v_bReportFocus Then
                ' Focus is reported only when requested, so buttons and check boxes do not become
                ' the main window's current text control.
                AddHandler v_ctlInner.GotFocus, AddressOf pInner_GotFocus
            End If
        End Sub
#End Region

#Region "Event handle"
        Private Sub pInner_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Me.OnTextChanged(e)
        End Sub

        Private Sub pInner_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
            ' Focus events that arrive before the main window exists are ignored.
            If CMainCtrl.MainFrm IsNot Nothing Then
                CMainCtrl.MainFrm.SetCurText(Me)
            End If
        End Sub
#End Region
    End Class
End Namespace
