' Writes trace and error messages to dated text files in a log folder under the application's
' startup path. Both methods follow the same steps: create the folder if it is missing, prune
' older files that match the configured name pattern, then append timestamped Shift_JIS text to
' today's file. A failure while pruning trace logs is passed to fERRLOG. A failure while pruning
' error logs goes to a fixed fallback file instead.
Imports System.Text

Public Class clsStreamWriter
    ''' <summary>
    ''' TRACELOG.txtに出力
    ''' </summary>
    ''' <param name="pstrTracelogMsg">出力するメッセージ</param>
    ''' <returns>0:正常終了　0以外:エラー</returns>
    Public Shared Function fTRACELOG(pstrTracelogMsg As String) As Integer
        '日付をファイル名に含む場合のファイル指定方法　→　"TRACELOG" + yyyymmdd +".txt"

        'アプリケーション配下にログファイル用のフォルダがない場合は作成
        Dim strFolderPath As String
        strFolderPath = String.Format("{0}\log\", Application.StartupPath)
        If Not System.IO.Directory.Exists(strFolderPath) Then
            System.IO.Directory.CreateDirectory(strFolderPath)
        End If

        '古いログは削除
        Try
            ' The ##YYYYMMDD## token becomes a wildcard, and AllDirectories also searches
            ' subfolders. Names that embed yyyyMMdd sort by date, so after Sort and Reverse the
            ' newest file comes first.
            Dim dirs() As String = System.IO.Directory.GetFiles(strFolderPath, New clsAppConfig().TraceFileName.Replace("##YYYYMMDD##", "*"), IO.SearchOption.AllDirectories)
            Array.Sort(dirs)
            Array.Reverse(dirs)
            Dim d_cnt As Integer = 0
            For Each strLogFile In dirs
                d_cnt += 1
                ' The first nine files are kept and the 10th onward are deleted. For example, with
                ' 12 files, the three oldest are removed.
                If d_cnt >= 10 Then
                    System.IO.File.Delete(strLogFile)
                End If
            Next
        Catch ex As Exception
            Call clsStreamWriter.fERRLOG(ex.ToString)
        End Try

        Dim strFileName As String
        strFileName = String.Format("{0}\{1}", strFolderPath, New clsAppConfig().TraceFileName.Replace("##YYYYMMDD##", DateTime.Now.ToString("yyyyMMdd")))

        ' The file is opened in append mode, so repeated calls on the same day add lines. Any
        ' exception from here propagates to the caller, so 0 is returned only after a successful
        ' write.
        Using sw As New System.IO.StreamWriter(strFileName, True, System.Text.Encoding.GetEncoding("Shift_JIS"))
            sw.WriteLine(String.Format("{0} {1}", Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff"), pstrTracelogMsg))
        End Using

        Return 0
    End Function

    ''' <summary>
    ''' ERRORLOG.txtに出力
    ''' </summary>
    ''' <param name="pstrErrorlogMsg">出力するメッセージ</param>
    ''' <returns>0:正常終了　0以外:エラー</returns>
    Public Shared Function fERRLOG(pstrErrorlogMsg As String) As Integer
        '日付をファイル名に含む場合のファイル指定方法　→　"ErrorLog" + yyyymmdd +".txt"

        'アプリケーション配下にログファイル用のフォルダがない場合は作成
        Dim strFolderPath As String
        strFolderPath = String.Format("{0}\log\", Application.StartupPath)
        If Not System.IO.Directory.Exists(strFolderPath) Then
            System.IO.Directory.CreateDirectory(strFolderPath)
        End If

        '古いログは削除
        Try
            Dim dirs() As String = System.IO.Directory.GetFiles(strFolderPath, New clsAppConfig().ErrorFileName.Replace("##YYYYMMDD##", "*"), IO.SearchOption.AllDirectories)
            Array.Sort(dirs)
            Array.Reverse(dirs)
            Dim d_cnt As Integer = 0
            For Each strLogFile In dirs
                d_cnt += 1
                If d_cnt >= 10 Then
                    System.IO.File.Delete(strLogFile)
                End If
            Next
        Catch ex As Exception
            '致命的エラー処理
            Dim sw1 As New System.IO.StreamWriter(String.Format("{0}致命的エラー_ERRORLOG.txt", strFolderPath), False, System.Text.Encoding.Default)
            sw1.Write(ex.ToString)
            sw1.Close()
        End Try

        Dim strFileName As String
        strFileName = String.Format("{0}\{1}", strFolderPath, New clsAppConfig().ErrorFileName.Replace("##YYYYMMDD##", DateTime.Now.ToString("yyyyMMdd")))

        '日付時間先頭入れる
        Dim strLogAddDate As String
        ' The stamp is taken once, so every line split from one message carries the same time.
        strLogAddDate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff")
        Using sw As New System.IO.StreamWriter(strFileName, True, System.Text.Encoding.GetEncoding("Shift_JIS"))
            ' Each piece split at a line break (CR+LF, CR or LF) becomes its own stamped line.
            For Each LogLine In pstrErrorlogMsg.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
                sw.WriteLine(String.Format("{0} {1}", strLogAddDate, LogLine))
            Next
        End Using

        Return 0
    End Function

End Class
