Namespace Models
    ''' <summary>
    ''' ファイル/フォルダ選択ダイアログ。キャンセルされたら "" を返す。
    ''' </summary>
    Public Class CComAp

#Region "Declarations"
        ''' <summary>
        ''' テスト用: Nothing でなければダイアログを出さずに TestPath(タイトル) を返す。
        ''' </summary>
        Friend Shared TestPath As Func(Of String, String)
#End Region

#Region "Public Method"
        ''' <summary>
        ''' プロジェクトファイル(*.gpj)を選ぶ。v_bOpen が True なら開く、False なら保存のダイアログ。
        ''' </summary>
        Public Shared Function InputPrjPath(ByVal v_bOpen As Boolean, ByVal v_sTitle As String, ByVal v_sDefPath As String) As String
            ' Uses the project-file wording and extension for the filter; v_sDefPath may name a
            ' folder or a file, as handled in pFileDlg.
            Return pFileDlg(v_bOpen, v_sTitle, CMainWordRes.Inst.PRJ_FILE, MainDef.PRJ_FILE_EXT, v_sDefPath)
        End Function

        ''' <summary>
        ''' フォルダを選ぶ。v_sDefPath から始める。
        ''' </summary>
        Public Shared Function GetDirPathByDlg(ByVal v_sTitle As String, ByVal v_sDefPath As String) As String
            ' With the test hook set, only the title reaches it and the default path is ignored.
            If TestPath IsNot Nothing Then
                Return TestPath(v_sTitle)
            End If
            Using dlg As New FolderBrowserDialog
                dlg.Description = v_sTitle
                ' With Nothing, the dialog keeps its own start folder.
                If v_sDefPath IsNot Nothing Then
                    dlg.SelectedPath = v_sDefPath
                End If
                ' Any result other than OK, such as Cancel, returns "".
                If dlg.ShowDialog() <> DialogResult.OK Then
                    Return ""
                End If
                Return dlg.SelectedPath
            End Using
        End Function

        ''' <summary>
        ''' 拡張子 v_sExt のファイルを選ぶ(フィルタ "v_sFilterText (*.ext)")。
        ''' </summary>
        Public Shared Function GetFileByDlg(ByVal v_bOpen As Boolean, ByVal v_sTitle As String, ByVal v_sFilterText As String, ByVal v_sExt As String) As String
            ' No default path, so the dialog opens with no preset folder or file name.
            Return pFileDlg(v_bOpen, v_sTitle, v_sFilterText, v_sExt, "")
        End Function

        ''' <summary>
        ''' モデルのインポート/エクスポート用 XML ファイルを選ぶ。
        ''' </summary>
        Public Shared Function GetImpExpMdlFileByDlg(ByVal v_bOpen As Boolean, ByVal v_sTitle As String, ByVal v_sDefFileNm As String) As String
            ' The default file name also goes through pFileDlg's folder check, so a name that
            ' matches an existing folder becomes the start folder instead.
            Return pFileDlg(v_bOpen, v_sTitle, CMainWordRes.Inst.XML_FILE, "xml", v_sDefFileNm)
        End Function
#End Region

#Region "Private Method"
        ''' <summary>
        ''' 開く/保存のファイルダイアログ。v_sDefPath がフォルダなら そこから、ファイル名なら それを初期値にする。
        ''' </summary>
        Private Shared Function pFileDlg(ByVal v_bOpen As Boolean, ByVal v_sTitle As String, ByVal v_sFilterText As String, _
                                         ByVal v_sExt As String, ByVal v_sDefPath As String) As String
            ' Same test hook as GetDirPathByDlg, checked before any dialog object is created.
            If TestPath IsNot Nothing Then
                Return TestPath(v_sTitle)
            End If
            ' Both dialog kinds derive from FileDialog, so one block below sets up either.
            Dim dlg As FileDialog
            If v_bOpen Then
                dlg = New OpenFileDialog
            Else
                dlg = New SaveFileDialog
            End If
            Using dlg
                dlg.Title = v_sTitle
                ' Example: filter text "XML File" and extension "xml" give "XML File
                ' (*.xml)|*.xml", a single filter entry.
                dlg.Filter = v_sFilterText & " (*." & v_sExt & ")|*." & v_sExt
                ' Lets the dialog add the extension when the user types a name without one.
                dlg.DefaultExt = v_sExt
                If Not String.IsNullOrEmpty(v_sDefPath) Then
                    ' Only an existing folder becomes the start folder; anything else, including a
                    ' folder path that does not exist, is preset as the file name.
                    If IO.Directory.Exists(v_sDefPath) Then
                        dlg.InitialDirectory = v_sDefPath
                    Else
                        dlg.FileName = v_sDefPath
                    End If
                End If
                If dlg.ShowDialog() <> DialogResult.OK Then
                    Return ""
                End If
                Return dlg.FileName
            End Using
        End Function
#End Region

    End Class
End Namespace
