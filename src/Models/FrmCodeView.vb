Namespace Models
    ''' <summary>
    ''' コードを読み取り専用で表示する
    ''' </summary>
    Public Class FrmCodeView
        Inherits FBase

        Private m_txtCode As TComTxtSngl

        Public Sub New()
            MyBase.New()
            Me.ClientSize = New System.Drawing.Size(560, 420)
            m_txtCode = New TComTxtSngl
            m_txtCode.Multiline = True
            m_txtCode.ReadOnly = True
            m_txtCode.Dock = DockStyle.Fill
            Me.Controls.Add(m_txtCode)
        End Sub

        ''' <summary>表示するコード(String)を受け取る</summary>
        Public Overrides Sub SetData(ByVal v_oData As Object)
            ' CStr turns Nothing into an empty string, so Nothing shows an empty box. Data that
            ' cannot convert to String throws InvalidCastException.
            m_txtCode.Text = CStr(v_oData)
        End Sub
    End Class
End Namespace
