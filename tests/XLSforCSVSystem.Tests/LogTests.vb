Imports XLSforCSVSystem

''' <summary>
''' ログ (clsStreamWriter)：Application.StartupPath の log フォルダに App.config の名前で書く
''' </summary>
Public Class LogTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Application.StartupPath, "log")
    ''' <summary>
    ''' Matches the stamp yyyy/MM/dd HH:mm:ss.fff followed by one space, 24 characters in all, which
    ''' the error-log test relies on.
    ''' </summary>
    Private ReadOnly m_Stamp As String = "^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\.\d{3} "

    ''' <summary>
    ''' Each test starts without a log folder, so line counts cover only its own writes.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(m_Folder) Then Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Reads the log back as Shift_JIS from the file named by the prefix plus today's yyyyMMdd.
    ''' </summary>
    Private Function ReadLog(pPrefix As String) As String()
        Return File.ReadAllLines(Path.Combine(m_Folder, pPrefix & Date.Now.ToString("yyyyMMdd") & ".txt"), Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub TraceLog_AppendsStampedLineAndKeepsNewestFiles()
        Directory.CreateDirectory(m_Folder)
        ' Twelve dated trace logs (days 01 to 12) and one error log set up the cleanup check.
        For intDay = 1 To 12
            File.WriteAllText(Path.Combine(m_Folder, String.Format("TRACELOG200001{0:00}.txt", intDay)), "")
        Next
        File.WriteAllText(Path.Combine(m_Folder, "ErrorLog20000101.txt"), "")

        Assert.Equal(0, clsStreamWriter.fTRACELOG("開始"))
        ' Today's file and the 9 newest old ones stay; the error log is not touched.
        Dim names = Directory.GetFiles(m_Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        ' Sorted by name, ErrorLog comes first, then days 04 to 12, then today's file, so days 01
        ' to 03 are the ones removed.
        Assert.Equal({"ErrorLog20000101.txt"}.Concat(Enumerable.Range(4, 9).Select(Function(d) String.Format("TRACELOG200001{0:00}.txt", d))).Concat({"TRACELOG" & Date.Now.ToString("yyyyMMdd") & ".txt"}), names)

        Assert.Equal(0, clsStreamWriter.fTRACELOG("終了"))
        Dim lines = ReadLog("TRACELOG")
        Assert.Equal(2, lines.Length)
        Assert.Matches(m_Stamp & "開始$", lines(0))
        Assert.Matches(m_Stamp & "終了$", lines(1))
    End Sub

    <Fact>
    Public Sub ErrorLog_StampsEveryLineWithOneTime()
        ' A vbCr splits the message into two lines.
        Assert.Equal(0, clsStreamWriter.fERRLOG("一行目" & vbCr & "二行目"))

        Dim lines = ReadLog("ErrorLog")
        Assert.Equal(2, lines.Length)
        Assert.Matches(m_Stamp & "一行目$", lines(0))
        Assert.Equal(lines(0).Substring(0, 24) & "二行目", lines(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(m_Folder) Then Directory.Delete(m_Folder, True)
    End Sub
End Class
