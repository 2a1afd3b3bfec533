Imports System.IO
Imports System.Text

Namespace Util
    ''' <summary>
    ''' ファイル・フォルダ操作。テキストの読み書きは EncodingId のエンコーディングで行う。
    ''' </summary>
    Public Class CFileIo

#Region "Declarations"
        ''' <summary>
        ''' The shared instance returned by Inst; changing EncodingId on it changes the encoding for
        ''' every caller that uses Inst.
        ''' </summary>
        Private Shared ms_oInst As New CFileIo
        Private m_iEncodingId As Integer = 65001
#End Region

#Region "Property"
        ''' <summary>
        ''' 共用のインスタンス。
        ''' </summary>
        Public Shared Function Inst() As CFileIo
            Return ms_oInst
        End Function

        ''' <summary>
        ''' ReadFileConts/WriteFileConts のコードページ(既定 65001 = UTF-8)。
        ''' </summary>
        Public Property EncodingId() As Integer
            Get
                Return m_iEncodingId
            End Get
            Set(ByVal value As Integer)
                ' The value is not checked here; a code page that Encoding.GetEncoding does not
                ' accept makes ReadFileConts or WriteFileConts throw when they are called.
                m_iEncodingId = value
            End Set
        End Property
#End Region

#Region "Public Method"
        ''' <summary>
        ''' Public, so separate instances with their own EncodingId can exist beside the shared one.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Function FileExists(ByVal v_sPath As String) As Boolean
            Return File.Exists(v_sPath)
        End Function

        ''' <summary>
        ''' フォルダ内にパターン(例 "*.gpj")に合うファイルがあるか。
        ''' </summary>
        Public Function FileExists(ByVal v_sDirPath As String, ByVal v_sPattern As String) As Boolean
            ' A missing folder returns False instead of letting GetFiles throw.
            If Directory.Exists(v_sDirPath) = False Then
                Return False
            End If
            ' Searches only the top level of the folder; e.g. '*.gpj' finds 'a.gpj' in the folder
            ' itself but not in its subfolders.
            Return Directory.GetFiles(v_sDirPath, v_sPattern).Length > 0
        End Function

        Public Function DirExists(ByVal v_sPath As String) As Boolean
            Return Directory.Exists(v_sPath)
        End Function

        ''' <summary>
        ''' ファイルまたはフォルダの名前を変更(移動)する。
        ''' </summary>
        Public Sub Rename(ByVal v_sOldPath As String, ByVal v_sNewPath As String)
            ' Identical paths do nothing, which avoids a move onto itself.
            If v_sOldPath = v_sNewPath Then
                Return
            End If
            ' A folder is checked first, so a path naming a folder is moved as a folder. If
            ' neither a folder nor a file exists, nothing happens and no error is raised.
            If Directory.Exists(v_sOldPath) Then
                Directory.Move(v_sOldPath, v_sNewPath)
            ElseIf File.Exists(v_sOldPath) Then
                File.Move(v_sOldPath, v_sNewPath)
            End If
        End Sub

        ''' <summary>
        ''' フォルダを親フォルダごと作成する(既にあれば何もしない)。
        ''' </summary>
        Public Sub MakeDir(ByVal v_sPath As String)
            Directory.CreateDirectory(v_sPath)
        End Sub

        ''' <summary>
        ''' フォルダを中身ごと削除する(無ければ何もしない)。
        ''' </summary>
        Public Sub DelDir(ByVal v_sPath As String)
            If Directory.Exists(v_sPath) Then
                Directory.Delete(v_sPath, True)
            End If
        End Sub

        ''' <summary>
        ''' The same as DelDir, which already deletes everything inside the folder.
        ''' </summary>
        Public Sub DelDirRecursive(ByVal v_sPath As String)
            DelDir(v_sPath)
        End Sub

        Public Sub DelFile(ByVal v_sPath As String)
            ' A missing file is ignored.
            If File.Exists(v_sPath) Then
                File.Delete(v_sPath)
            End If
        End Sub

        Public Function GetDirsInDir(ByVal v_sDirPath As String) As String()
            Dim sDirs As String() = Directory.GetDirectories(v_sDirPath)
            ' An ordinal sort gives a culture-independent order that does not depend on the file
            ' system, e.g. 'B' sorts before 'a'.
            Array.Sort(sDirs, StringComparer.Ordinal)
            Return sDirs
        End Function

        Public Function GetFilesInDir(ByVal v_sDirPath As String) As String()
            Dim sFiles As String() = Directory.GetFiles(v_sDirPath)
            Array.Sort(sFiles, StringComparer.Ordinal)
            Return sFiles
        End Function

        ''' <summary>
        ''' パスの最後の部分(ファイル名またはフォルダ名)。
        ''' </summary>
        Public Function GetFileNm(ByVal v_sPath As String) As String
            ' Trailing separators are trimmed first, so a folder path such as 'work\src\' gives
            ' 'src' instead of an empty string.
            Return Path.GetFileName(v_sPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
        End Function

        Public Function GetFileNmWithoutExt(ByVal v_sPath As String) As String
            Return Path.GetFileNameWithoutExtension(v_sPath)
        End Function

        ''' <summary>
        ''' 拡張子(ドット付き、例 ".java")。
        ''' </summary>
        Public Function GetExt(ByVal v_sPath As String) As String
            Return Path.GetExtension(v_sPath)
        End Function

        Public Function ParentDir(ByVal v_sPath As String) As String
            ' The same trimming applies, so 'work\src\' gives 'work' rather than 'work\src'; a
            ' bare name such as 'src' gives an empty string.
            Return Path.GetDirectoryName(v_sPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
        End Function

        Public Function ReadFileConts(ByVal v_sPath As String) As String
            ' The encoding is looked up on each call, so a new EncodingId takes effect on the next
            ' read. A byte-order mark in the file still takes priority over this encoding.
            Return File.ReadAllText(v_sPath, Encoding.GetEncoding(m_iEncodingId))
        End Function

        ''' <summary>
        ''' テキストを書き込む(親フォルダが無ければ作る)。
        ''' </summary>
        Public Sub WriteFileConts(ByVal v_sPath As String, ByVal v_sConts As String)
            ' The parent folder is created first, so writing to a new path does not fail; an
            ' existing file is overwritten.
            pMakeParentDir(v_sPath)
            File.WriteAllText(v_sPath, v_sConts, pGetWriteEncoding())
        End Sub
#End Region

#Region "Private Method"
        Private Sub pMakeParentDir(ByVal v_sPath As String)
            ' GetFullPath makes a relative name such as 'out.txt' resolve against the current
            ' folder; the empty check covers a root path, which has no parent.
            Dim sDir As String = Path.GetDirectoryName(Path.GetFullPath(v_sPath))
            If Not String.IsNullOrEmpty(sDir) Then
                Directory.CreateDirectory(sDir)
            End If
        End Sub

        ''' <summary>
        ''' UTF-8 は BOM なしで書く。
        ''' </summary>
        Private Function pGetWriteEncoding() As Encoding
            If m_iEncodingId = 65001 Then
                ' Encoding.GetEncoding(65001) would write a UTF-8 byte-order mark, so a
                ' UTF8Encoding without one is built instead.
                Return New UTF8Encoding(False)
            End If
            ' Other code pages use their standard encoder, which may write its own preamble; e.g.
            ' code page 1200 (UTF-16) writes a byte-order mark.
            Return Encoding.GetEncoding(m_iEncodingId)
        End Function
#End Region

    End Class
End Namespace
