Imports System.IO

Namespace Util
    ''' <summary>
    ''' トレースログ(テキスト)の管理。Init でファイルを決め、Logger が 1 行ずつ追記する。
    ''' </summary>
    Public Class CLogMgr

#Region "Declarations"
        Public Enum ETraceIO
            T_IN
            T_OUT
        End Enum

        ''' <summary>
        ''' An empty path turns logging off: pWriteLine drops every line until Init sets a path.
        ''' </summary>
        Private Shared ms_sLogFilePath As String = ""
        ''' <summary>
        ''' Opened on the first line written after Init or Term, then kept open for the following
        ''' lines.
        ''' </summary>
        Private Shared ms_oWriter As StreamWriter = Nothing
        ''' <summary>
        ''' All shared state is changed only inside this lock, so loggers may write from several
        ''' threads.
        ''' </summary>
        Private Shared ReadOnly ms_oLock As New Object
#End Region

#Region "Logger"
        ''' <summary>
        ''' 名前付きのロガー。
        ''' </summary>
        Public Class Logger
            Private m_sNm As String

            ''' <summary>
            ''' A logger holds only its name; all loggers share the one file and writer.
            ''' </summary>
            Public Sub New(ByVal v_sNm As String)
                m_sNm = v_sNm
            End Sub

            ''' <summary>
            ''' 時刻、ロガー名、入出、対象を 1 行書く。
            ''' </summary>
            Public Sub DmpTrace(ByVal v_eIO As ETraceIO, ByVal v_oTarget As Object)
                ' A Nothing target writes an empty last field, so each line still has four
                ' tab-separated columns.
                Dim sTarget As String = ""
                If v_oTarget IsNot Nothing Then
                    sTarget = v_oTarget.ToString()
                End If
                ' e.g. a logger named Parser tracing an entry writes the time, 'Parser', 'T_IN'
                ' and the target's text, separated by tabs.
                CLogMgr.pWriteLine(CCommon.GetDateTime() & vbTab & m_sNm & vbTab & v_eIO.ToString() & vbTab & sTarget)
            End Sub
        End Class
#End Region

#Region "Public Method"
        ''' <summary>
        ''' ログファイルを決める(書き込みは追記)。
        ''' </summary>
        Public Shared Sub Init(ByVal v_sLogFilePath As String)
            SyncLock ms_oLock
                ' Closes the writer for the old file, so the next line opens the new path.
                pClose()
                ms_sLogFilePath = v_sLogFilePath
            End SyncLock
        End Sub

        Public Shared Function GetLogger(ByVal v_sNm As String) As Logger
            ' Returns a new Logger on each call; two loggers with the same name write the same
            ' name column.
            Return New Logger(v_sNm)
        End Function

        ''' <summary>
        ''' ファイルを閉じる。この後のログは再びファイルを開いて追記する。
        ''' </summary>
        Public Shared Sub Term()
            SyncLock ms_oLock
                pClose()
            End SyncLock
        End Sub
#End Region

#Region "Private Method"
        Private Shared Sub pWriteLine(ByVal v_sLine As String)
            SyncLock ms_oLock
                If ms_sLogFilePath.Length = 0 Then
                    Return
                End If
                ' Only IOException is caught: the line is dropped, the writer is closed, and the
                ' next call tries to open the file again.
                Try
                    If ms_oWriter Is Nothing Then
                        ' Creates the log folder if it is missing; the writer opens in append
                        ' mode, so earlier contents are kept.
                        Dim sDir As String = Path.GetDirectoryName(Path.GetFullPath(ms_sLogFilePath))
                        Directory.CreateDirectory(sDir)
                        ms_oWriter = New StreamWriter(ms_sLogFilePath, True, New Text.UTF8Encoding(False))
                        ' AutoFlush pushes each line to the file as soon as it is written.
                        ms_oWriter.AutoFlush = True
                    End If
                    ms_oWriter.WriteLine(v_sLine)
                Catch ex As IOException
                    ' ログが書けなくても処理は続ける
                    pClose()
                End Try
            End SyncLock
        End Sub

        Private Shared Sub pClose()
            If ms_oWriter IsNot Nothing Then
                ' Dispose flushes the writer and releases the file; the field is cleared so the
                ' next line opens a fresh writer.
                ms_oWriter.Dispose()
                ms_oWriter = Nothing
            End If
        End Sub
#End Region

    End Class
End Namespace
