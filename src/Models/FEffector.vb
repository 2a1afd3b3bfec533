Namespace Models
    ''' <summary>
    ''' レコードのエフェクター(生成用の自由記述)を編集する。変更はすぐレコードに反映する。
    ''' </summary>
    Public Class FEffector
        Inherits FBase

        Private WithEvents m_txtEff As TComTxtSngl
        ''' <summary>
        ''' Stays Nothing while text is being loaded, so edits are written back only once an
        ''' effector is attached.
        ''' </summary>
        Private m_oEff As CEffector = Nothing

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(480, 320)
            m_txtEff = New TComTxtSngl
            m_txtEff.Multiline = True
            m_txtEff.Dock = DockStyle.Fill
            Me.Controls.Add(m_txtEff)
        End Sub

        ''' <summary>編集するエフェクター(CEffector)を受け取る</summary>
        Public Overrides Sub SetData(ByVal v_oData As Object)
            ' The field is cleared before the text is set, so the TextChanged raised by loading is
            ' not written back and committed. Only after that is the new effector attached.
            m_oEff = Nothing
            m_txtEff.Text = CType(v_oData, CEffector).Text
            m_oEff = CType(v_oData, CEffector)
        End Sub

        Private Sub m_txtEff_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_txtEff.TextChanged
            If m_oEff Is Nothing Then
                Return
            End If
            ' Every change, down to a single keystroke, writes the text into the effector and
            ' commits its record. There is no OK step.
            m_oEff.Text = m_txtEff.Text
            m_oEff.Rec.Commit()
        End Sub
    End Class
End Namespace
