Imports System.Xml

Namespace Models
    ''' <summary>
    ''' アプリケーション設定. ユーザーフォルダのXMLファイルに保存する.
    ''' </summary>
    Public Class CAppConf
        ''' <summary>過去に開いたプロジェクトの最大数.</summary>
        Private Const PAST_PRJ_MAX As Integer = 5

        ''' <summary>
        ''' Path remembered by Load and reused by Store; until Load has set it, Store writes
        ''' nothing.
        ''' </summary>
        Private m_sFilePath As String = ""
        ''' <summary>
        ''' m_lstValKey and m_lstVal are parallel lists: the value for the key at index i sits at
        ''' index i of m_lstVal, and the Val setter keeps them in step by adding to both or updating
        ''' only the value.
        ''' </summary>
        Private m_lstPastPrj As New CList
        Private m_lstValKey As New CList
        Private m_lstVal As New CList

        ''' <summary>
        ''' Read from the root attribute by Load and overwritten by AddPastPrjPath, so the newest
        ''' added path wins.
        ''' </summary>
        Public LastPrjPath As String = ""
        ''' <summary>ソースコード生成後に出力フォルダを開くか.</summary>
        Public DispOutFolder As Boolean = False

        ''' <summary>過去に開いたプロジェクト(新しい順).</summary>
        Public ReadOnly Property PastPrjPathList() As CList
            Get
                ' Returns the list object itself, so a caller holding it sees later AddPastPrjPath
                ' changes.
                Return m_lstPastPrj
            End Get
        End Property

        ''' <summary>その他の名前付き設定. 未設定は"".</summary>
        Public Property Val(ByVal v_sKey As String) As String
            Get
                ' Linear lookup by key; a missing key reads as "", so an unset key and one set to
                ' "" look the same to callers.
                Dim i As Integer = m_lstValKey.IndexOf(v_sKey)
                If i < 0 Then Return ""
                Return CStr(m_lstVal.Item(i))
            End Get
            Set(ByVal value As String)
                Dim i As Integer = m_lstValKey.IndexOf(v_sKey)
                If i < 0 Then
                    m_lstValKey.Add(v_sKey)
                    m_lstVal.Add(value)
                Else
                    m_lstVal.Item(i) = value
                End If
            End Set
        End Property

        ''' <summary>パスを先頭に置き(重複なし、最大5件)、次回起動時に開くプロジェクトにする.</summary>
        Public Sub AddPastPrjPath(ByVal v_sPath As String)
            ' Example: with [A,B,C,D,E], adding C removes index 2 and inserts it at the front,
            ' giving [C,A,B,D,E]; adding a new F gives six entries, and the loop removes index 5
            ' (E), leaving [F,A,B,C,D].
            Dim i As Integer = m_lstPastPrj.IndexOf(v_sPath)
            If i >= 0 Then m_lstPastPrj.Remove(i)
            m_lstPastPrj.Insert(0, v_sPath)
            While m_lstPastPrj.Count > PAST_PRJ_MAX
                m_lstPastPrj.Remove(PAST_PRJ_MAX)
            End While
            LastPrjPath = v_sPath
        End Sub

        Public Sub ViewEditForm()
            Dim frm As New FOption(Me)
            frm.ViewModal()
        End Sub

#Region "読み書き"
        ''' <summary>設定を読む. ファイルがなければ既定値のまま.</summary>
        Public Sub Load(ByVal v_sFilePath As String)
            m_sFilePath = v_sFilePath
            If Not CFileIo.Inst.FileExists(v_sFilePath) Then Return
            Dim doc As New XmlDocument
            doc.Load(v_sFilePath)
            With doc.DocumentElement
                LastPrjPath = .GetAttribute("LastPrjPath")
                ' Store writes Boolean.ToString, which gives "True"; any other or missing
                ' attribute reads as False.
                DispOutFolder = (.GetAttribute("DispOutFolder") = "True")
                ' Entries are appended in file order, which Store wrote newest first; no trimming
                ' to the maximum happens here.
                For Each elm As XmlElement In .SelectNodes("PastPrj")
                    m_lstPastPrj.Add(elm.InnerText)
                Next
                For Each elm As XmlElement In .SelectNodes("Val")
                    ' Goes through the Val setter, so a key repeated in the file keeps only its
                    ' last value.
                    Val(elm.GetAttribute("Key")) = elm.InnerText
                Next
            End With
        End Sub

        Public Sub Store()
            ' A no-op until Load has remembered a path.
            If m_sFilePath.Length = 0 Then Return
            Dim doc As New XmlDocument
            Dim elmRoot As XmlElement = doc.CreateElement("AppConf")
            doc.AppendChild(elmRoot)
            elmRoot.SetAttribute("LastPrjPath", LastPrjPath)
            elmRoot.SetAttribute("DispOutFolder", DispOutFolder.ToString)
            For Each sPath As String In m_lstPastPrj
                elmRoot.AppendChild(doc.CreateElement("PastPrj")).InnerText = sPath
            Next
            For i As Integer = 0 To m_lstValKey.Count - 1
                Dim elm As XmlElement = doc.CreateElement("Val")
                elm.SetAttribute("Key", CStr(m_lstValKey.Item(i)))
                elm.InnerText = CStr(m_lstVal.Item(i))
                elmRoot.AppendChild(elm)
            Next
            ' Rewrites the whole file; the layout built here (root attributes plus PastPrj and Val
            ' child elements) must match what Load reads.
            doc.Save(m_sFilePath)
        End Sub
#End Region
    End Class
End Namespace
