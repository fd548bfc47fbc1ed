Imports XLSforCSVSystem

''' <summary>
''' 汎用ロジック (SCom)
''' </summary>
Public Class SComTests

    <Fact>
    Public Sub Dates()
        ' fGetDateTime takes yyyyMMdd and HHmmss integers. Hour 25 (253000) rolls over to 01:30 on
        ' the next day, while minute 75 (7500 read as 00:75:00) gives DateTime.MinValue.
        Assert.Equal(New DateTime(2024, 1, 31, 9, 30, 0), SCom.fGetDateTime(20240131, 93000))
        Assert.Equal(New DateTime(2024, 2, 1, 1, 30, 0), SCom.fGetDateTime(20240131, 253000))
        Assert.Equal(DateTime.MinValue, SCom.fGetDateTime(20240131, 7500))
        ' Zero prints spaces in place of the digits, while fConvertTextDayFormat2 returns an empty
        ' string for a six-digit value such as 240105.
        Assert.Equal("2024年01月05日", SCom.fConvertTextDayFormat(20240105))
        Assert.Equal("  年  月  日", SCom.fConvertTextDayFormat(0))
        Assert.Equal("2024/01/05", SCom.fConvertTextDayFormat2(20240105))
        Assert.Equal("", SCom.fConvertTextDayFormat2(240105))
        ' Expects two-digit strings: 930 gives hour 09 and minute 30, and 123456 gives 34 from
        ' fGetIntHH.
        Assert.Equal({"09", "30", "34"}, {SCom.fGetIntHH(930), SCom.fGetIntMM(930), SCom.fGetIntHH(123456)})
        ' The three parsers agree on a valid date and differ only on failure, returning an empty
        ' string, Date.MinValue or DBNull.Value. The first returns the date through CStr, so the
        ' expected value is built the same way.
        Assert.Equal(CStr(New Date(2024, 1, 5)), SCom.fCDateTime("2024/01/05"))
        Assert.Equal("", SCom.fCDateTime("x"))
        Assert.Equal(New Date(2024, 1, 5), SCom.fCDateTime2("2024/01/05"))
        Assert.Equal(Date.MinValue, SCom.fCDateTime2("x"))
        Assert.Equal(New Date(2024, 1, 5), SCom.fCDateTime3("2024/01/05"))
        Assert.Equal(DBNull.Value, SCom.fCDateTime3("x"))
    End Sub

    <Fact>
    Public Sub JapaneseEraDates()
        ' The era changes between 1989/01/07 (昭和64年) and 1989/01/08 (平成01年). The year has two
        ' digits, month and day are not padded, and a six-digit input gives the zeroed 平成 text.
        Assert.Equal("平成01年1月8日", SCom.fGetWareki(19890108))
        Assert.Equal("昭和64年1月7日", SCom.fGetWareki(19890107))
        Assert.Equal("平成00年00月00日", SCom.fGetWareki(890108))
        ' fGetSeireki needs an era name, so a Western-year string gives Date.MinValue.
        Assert.Equal(New Date(2003, 1, 10), SCom.fGetSeireki("平成15年1月10日"))
        Assert.Equal(Date.MinValue, SCom.fGetSeireki("2003年1月10日"))
    End Sub

    <Fact>
    Public Sub ValueConversion()
        ' fCInt trims spaces and returns 0 for Nothing, DBNull and the non-integer 1.5. fCDec
        ' returns 0 for text, fChkInteger returns -1, and fCNull changes only DBNull, which
        ' becomes an empty string.
        Assert.Equal({12, 0, 0, 0}, {SCom.fCInt(" 12 "), SCom.fCInt(Nothing), SCom.fCInt(DBNull.Value), SCom.fCInt("1.5")})
        Assert.Equal({1.5, 0.0}, {SCom.fCDbl("1.5"), SCom.fCDbl(DBNull.Value)})
        Assert.Equal({2.25D, 0D}, {SCom.fCDec(" 2.25 "), SCom.fCDec("x")})
        Assert.Equal({7, -1}, {SCom.fChkInteger(" 7"), SCom.fChkInteger("a")})
        Assert.Equal("", SCom.fCNull(DBNull.Value))
        Assert.Equal(5, SCom.fCNull(5))
        Assert.Null(SCom.fCNull(Nothing))
    End Sub

    <Fact>
    Public Sub CsvExport_ThroughFileDialog()
        Dim dt As New DataTable
        dt.Columns.Add("名前")
        ' A column whose name starts with hid_ is expected to be left out of every CSV.
        dt.Columns.Add("hid_id")
        dt.Columns.Add("備考")
        ' The value a"b checks quote handling in both output modes.
        dt.Rows.Add("山田", "1", "a""b")
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("A", "列A")
        grid.Columns.Add("B", "列B")
        ' The hidden grid column is expected to be left out as well.
        grid.Columns("B").Visible = False
        grid.Rows.Add("1", "x")
        Dim strPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        Dim strErr As String = ""
        Try
            Using ans As New DialogAnswerer
                ans.Paths.Enqueue(strPath)
                ' Each call consumes one queued path in the save dialog. The default output quotes
                ' every field, doubles the inner quote, ends rows with vbCrLf and adds one
                ' Environment.NewLine at the end.
                Assert.Equal(0, SCom.fMakeCSV(dt, strErr))
                Assert.Equal("""名前"",""備考""" & vbCrLf & """山田"",""a""""b""" & vbCrLf & Environment.NewLine, File.ReadAllText(strPath, Text.Encoding.GetEncoding("Shift_JIS")))

                ans.Paths.Enqueue(strPath)
                ' With these arguments a title line comes first and fields are written unquoted,
                ' so the inner quote stays single.
                Assert.Equal(0, SCom.fMakeCSV(dt, strErr, True, False, "見出し"))
                Assert.Equal("見出し" & Environment.NewLine & "名前,備考" & vbCrLf & "山田,a""b" & vbCrLf & Environment.NewLine, File.ReadAllText(strPath, Text.Encoding.GetEncoding("Shift_JIS")))

                ans.Paths.Enqueue(strPath)
                Assert.Equal(0, SCom.fMakeCSV_GRID(grid, strErr))
                Assert.Equal("""列A""" & vbCrLf & """1""" & vbCrLf & Environment.NewLine, File.ReadAllText(strPath, Text.Encoding.GetEncoding("Shift_JIS")))

                ans.Paths.Enqueue(strPath)
                ' Clone copies the columns but no rows. The dialog still uses the queued path,
                ' then the call returns 1 with the error text set, which leaves the queue empty
                ' for the cancel checks below.
                Assert.Equal(1, SCom.fMakeCSV(dt.Clone(), strErr))
                Assert.Equal("CSV出力するデータが存在しません。", strErr)

                ' No path: the dialog is cancelled.
                Assert.Equal(-1, SCom.fMakeCSV(dt, strErr))
                ' A cancelled dialog gives -1 for the grid version too.
                Assert.Equal(-1, SCom.fMakeCSV_GRID(grid, strErr))
            End Using
        Finally
            File.Delete(strPath)
        End Try
    End Sub

    <Fact>
    Public Sub CsvImport()
        Dim strPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        ' The second field is quoted and holds a comma, and the third line pads 佐藤 with spaces and
        ' has one field more than the header.
        File.WriteAllText(strPath, "番号,氏名" & vbCrLf & "1,""山田, 太郎""" & vbCrLf & "2, 佐藤 ,余り" & vbCrLf, Text.Encoding.GetEncoding("Shift_JIS"))
        Try
            Dim dt = SCom.ReadCSV(True, strPath, ",", True)
            Assert.Equal({"番号", "氏名"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            Assert.Equal(2, dt.Rows.Count)
            Assert.Equal("山田, 太郎", dt.Rows(0)(1))
            Assert.Equal("佐藤", dt.Rows(1)(1))

            ' With False the header line is read as data, giving three rows.
            dt = SCom.ReadCSV(False, strPath, ",", True)
            Assert.Equal(3, dt.Rows.Count)
            Assert.Equal("番号", dt.Rows(0)(0))

            ' fCsvToArrayList keeps every line, header included, as its own array, so rows can
            ' differ in length (two fields, then three).
            Dim arr = SCom.fCsvToArrayList(strPath)
            Assert.Equal(3, arr.Count)
            Assert.Equal({"1", "山田, 太郎"}, arr(1))
            Assert.Equal({"2", "佐藤", "余り"}, arr(2))
        Finally
            File.Delete(strPath)
        End Try
    End Sub

    <Fact>
    Public Sub Slicing()
        ' Left, Mid and Right clamp lengths past the end instead of failing. Mid takes a 1-based
        ' start, so Mid("abcdef", 5, 4) is "ef".
        Assert.Equal({"abc", "ab"}, {SCom.Left("abc", 5), SCom.Left("abc", 2)})
        Assert.Equal({"cdef", "", "ef", "bc"}, {SCom.Mid("abcdef", 3), SCom.Mid("abc", 4), SCom.Mid("abcdef", 5, 4), SCom.Mid("abcdef", 2, 2)})
        Assert.Equal({"bc", "abc"}, {SCom.Right("abc", 2), SCom.Right("abc", 5)})
        ' The B variants count Shift_JIS bytes: a and half-width ｱ take one byte each and あ takes
        ' two, so "aｱあ" is 4.
        Assert.Equal(4, SCom.LenB("aｱあ"))
        ' LeftB("aあい", 3) keeps a (1 byte) and あ (2 bytes). MidB takes a 1-based byte start, so
        ' start 2 with length 2 is あ and start 4 is い.
        Assert.Equal({"aあ", "aあい"}, {SCom.LeftB("aあい", 3), SCom.LeftB("aあい", 9)})
        Assert.Equal({"あ", "aあ"}, {SCom.RightB("aあ", 2), SCom.RightB("aあ", 9)})
        Assert.Equal({"あ", "あい", "い", ""}, {SCom.MidB("aあい", 2, 2), SCom.MidB("aあい", 2), SCom.MidB("aあい", 4, 9), SCom.MidB("aあ", 9)})
    End Sub

    <Fact>
    Public Sub CharacterAndFormatChecks()
        ' In ABあ and あいA the third character differs in width from the first two, and both return
        ' 3. Plain ABC returns 0 under modes 1 and 2.
        Assert.Equal({3L, 3L, 0L, 0L}, {SCom.Chk_HanZenString("ABあ", 1), SCom.Chk_HanZenString("あいA", 0), SCom.Chk_HanZenString("ABC", 1), SCom.Chk_HanZenString("ABC", 2)})
        ' The half-width voiced mark ﾞ counts as half-width katakana, while full-width katakana
        ' and the empty string do not.
        Assert.Equal({True, False, False}, {SCom.IsKatakanaHalf("ｱｲｳﾞ"), SCom.IsKatakanaHalf("アイウ"), SCom.IsKatakanaHalf("")})
        ' The postal-code and phone-number checks accept only the hyphenated forms.
        Assert.Equal({True, False}, {SCom.IsPostalCode("123-4567"), SCom.IsPostalCode("1234567")})
        Assert.Equal({True, False, False}, {SCom.IsValidMailAddress("a@b.jp"), SCom.IsValidMailAddress("abc"), SCom.IsValidMailAddress("")})
        Assert.Equal({True, False}, {SCom.IsTelNo("03-1234-5678"), SCom.IsTelNo("0312345678")})
    End Sub

    <Fact>
    Public Sub PeriodOverlap()
        ' Periods are yyyyMMdd pairs with inclusive ends. Sharing 20240131 overlaps (1),
        ' consecutive days do not (0), and an end of 0 also gives 0 here.
        Assert.Equal(1, SCom.fChkOverlap(20240101, 20240131, 20240131, 20240215))
        Assert.Equal(0, SCom.fChkOverlap(20240101, 20240110, 20240111, 20240120))
        Assert.Equal(0, SCom.fChkOverlap(20240101, 0, 20240101, 20240120))
    End Sub

    <Fact>
    Public Sub OwnerFormChain()
        ' fChkOwnerClass walks up the Owner chain and compares the Name set here, since all three
        ' are plain Form. frmC reaches frmA through frmB, a form's own name is not compared, and a
        ' form without an owner gives False.
        Using frmA As New Form With {.Name = "frmA"}, frmB As New Form With {.Name = "frmB"}, frmC As New Form With {.Name = "frmC"}
            frmB.Owner = frmA
            frmC.Owner = frmB
            Assert.True(SCom.fChkOwnerClass(frmC, "frmA"))
            Assert.False(SCom.fChkOwnerClass(frmC, "frmC"))
            Assert.False(SCom.fChkOwnerClass(frmA, "frmA"))
        End Using
    End Sub
End Class
