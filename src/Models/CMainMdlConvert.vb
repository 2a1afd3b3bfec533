Namespace Models
    ''' <summary>
    ''' 旧形式のプロジェクトの変換.
    ''' </summary>
    Public Class CMainMdlConvert
        ''' <summary>
        ''' 形式が古ければモデルを読み込み、現在の形式を付けてプロジェクトとモデルを保存し、
        ''' モデラーを表示し直す.
        ''' </summary>
        Public Shared Sub ConverIfOldMdl(ByVal v_infPrj As CPrjInfo)
            ' Returns at once when the project needs no conversion.
            If Not v_infPrj.NeedConvert Then Return

            ' The model is loaded before the format is stamped, and settings and model are saved
            ' afterwards; the modeler is reset only for the current project.
            v_infPrj.LoadMdlAndGenMdl()
            v_infPrj.StampFormatVer()
            v_infPrj.StoreConf()
            v_infPrj.StoreMdl()
            If v_infPrj Is MainCtrl.CurPrj Then MainCtrl.ResetMdlMgrForm()
        End Sub
    End Class
End Namespace
