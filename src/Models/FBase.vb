Namespace Models
    ''' <summary>
    ''' フォームの基底。表示時に pLoadRes で表示文字列を読み込む。
    ''' </summary>
    Public Class FBase
        Inherits Form

        ''' <summary>タイトルが変わった(タスクバーのボタンが追従する)</summary>
        Public Event TitleChanged(ByVal v_frmSender As FBase)

#Region "Property"
        ''' <summary>レコード編集フォームか</summary>
        Public Overridable ReadOnly Property IsRecForm() As Boolean
            Get
                ' Base forms answer False. FBaseEditRec overrides this to answer True.
                Return False
            End Get
        End Property
#End Region

#Region "Public method"
        ''' <summary>モーダルで表示する</summary>
        Public Sub ViewModal()
            ' ShowDialog blocks until the form closes. The DialogResult it returns is discarded
            ' here, so callers must read the form's own state afterwards.
            Me.ShowDialog()
        End Sub

        ''' <summary>保存(ファイル-保存): プロジェクトを保存する</summary>
        Public Overridable Sub UpdateInfo()
            ' The default save does not look at this form's fields. It saves the whole project
            ' through MainCtrl.
            MainCtrl.SavePrj()
        End Sub

        ''' <summary>表示するデータを受け取る(表示前に呼ばれる)</summary>
        Public Overridable Sub SetData(ByVal v_oData As Object)
        End Sub
#End Region

#Region "Protected method"
        ''' <summary>
        ''' Empty hook. Overrides call MyBase.pLoadRes first and then set their own display texts.
        ''' </summary>
        Protected Overridable Sub pLoadRes()
        End Sub

        Protected Sub pRaiseTitleChanged()
            RaiseEvent TitleChanged(Me)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Resource texts are loaded before the base OnLoad raises Load, so Load handlers
            ' already see the loaded strings.
            pLoadRes()
            MyBase.OnLoad(e)
        End Sub
#End Region
    End Class
End Namespace
