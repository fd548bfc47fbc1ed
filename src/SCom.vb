''' <summary>
''' 汎用ロジック一覧
''' </summary>
''' <remarks></remarks>
Public Class SCom
    ''' <summary>
    ''' A Public Shared field rather than a constant, so any code can read it and also reassign it
    ''' at run time.
    ''' </summary>
    Public Shared m_Ver As String = "Ver.4"

    'Windows10対応日付時間変換
    Public Shared Function fGetDateTime(pnDay As Integer, pnTime As Integer) As DateTime
        ' Builds a DateTime from pnDay as yyyymmdd and pnTime as hhmmss, both padded with leading
        ' zeros; hours of 24 and above roll into the next day, and a time that does not parse
        ' gives Nothing, which for DateTime is 0001/01/01 00:00:00. Example: 20240131 with 253000
        ' gives 2024/02/01 01:30:00.
        fGetDateTime = Nothing
        Dim strYYYY As String = ""
        Dim strMM As String = ""
        Dim strDD As String = ""
        Dim strHH As String = ""
        Dim strMI As String = ""
        Dim strSS As String = ""
        Dim dNewDate As DateTime
        ' Pads to eight digits and keeps the last eight, so 1050101 becomes 01050101 and a longer
        ' value loses its leading digits.
        Dim strYYYYMMDD = pnDay.ToString.PadLeft("YYYYMMDD".Length, "0")
        Dim strYYYYMMDD2 = strYYYYMMDD.Substring(strYYYYMMDD.Length - "YYYYMMDD".Length)
        strYYYY = SCom.Mid(strYYYYMMDD2, 1, 4)
        strMM = SCom.Mid(strYYYYMMDD2, 5, 2)
        strDD = SCom.Mid(strYYYYMMDD2, 7, 2)
        '検証
        dNewDate = DateTime.Parse(String.Format("{0}/{1}/{2}", strYYYY, strMM, strDD))
        ' The DateTime.Parse call above throws FormatException for an impossible date such as
        ' 20240230, so such input raises an exception instead of reaching the Nothing result.
        If IsDate(dNewDate) = False Then Exit Function

        ' Same padding for the time: 93000 becomes 093000, giving hour 09, minute 30, second 00.
        Dim strHHMMSS = pnTime.ToString.PadLeft("HHMMSS".Length, "0")
        Dim strHHMMSS2 = strHHMMSS.Substring(strHHMMSS.Length - "HHMMSS".Length)
        strHH = SCom.Mid(strHHMMSS2, 1, 2)
        strMI = SCom.Mid(strHHMMSS2, 3, 2)
        strSS = SCom.Mid(strHHMMSS2, 5, 2)
        ' Only one day is added, so hours 24 to 47 map to 00 to 23 of the next day; 48 or more
        ' still leaves an hour of 24 or above, the composed text is not a date and the result is
        ' Nothing. Minutes and seconds are never rolled over.
        If CInt(strHH) >= 24 Then
            strHH = (CInt(strHH) - 24).ToString
            dNewDate = dNewDate.AddDays(1)
        End If
        ' The date is rebuilt from dNewDate after the possible AddDays, so a month or year end is
        ' crossed, e.g. 20241231 with 240000 gives 2025/01/01 00:00:00.
        Dim strNew = String.Format("{0}/{1}/{2} {3}:{4}:{5}", dNewDate.Year, dNewDate.Month, dNewDate.Day, strHH, strMI, strSS)
        If IsDate(strNew) = True Then
            fGetDateTime = DateTime.Parse(strNew)
        Else
            fGetDateTime = Nothing
        End If
    End Function

    Public Shared Function fConvertTextDayFormat(p As Integer) As String
        ' Only a value with exactly eight characters is split and leading zeros are kept, so
        ' 20240105 gives 2024年01月05日, while 0 or a seven-digit value gives the blank placeholder.
        fConvertTextDayFormat = ""
        '変換後フォーマッティング
        Dim strYYYYMMDD = p.ToString
        If strYYYYMMDD.Length = "YYYYMMDD".Length Then
            fConvertTextDayFormat = String.Format("{0}年{1}月{2}日", SCom.Mid(strYYYYMMDD, 1, 4), SCom.Mid(strYYYYMMDD, 5, 2), SCom.Mid(strYYYYMMDD, 7, 2))
        Else
            fConvertTextDayFormat = "  年  月  日"
        End If
    End Function
    Public Shared Function fConvertTextDayFormat2(p As Integer) As String
        ' Same eight-character check, but 20240105 gives 2024/01/05 and any other length gives an
        ' empty string.
        fConvertTextDayFormat2 = ""
        '変換後フォーマッティング
        Dim strYYYYMMDD = p.ToString
        If strYYYYMMDD.Length = "YYYYMMDD".Length Then
            fConvertTextDayFormat2 = String.Format("{0}/{1}/{2}", SCom.Mid(strYYYYMMDD, 1, 4), SCom.Mid(strYYYYMMDD, 5, 2), SCom.Mid(strYYYYMMDD, 7, 2))
        Else
            fConvertTextDayFormat2 = ""
        End If
    End Function
    ''' <summary>
    ''' 時間整形
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fGetIntHH(p As Integer) As String
        ' Prefixes four zeros and takes the first two of the last four characters, reading p as
        ' hhmm: 930 gives 0930 and then 09. Digits beyond four are ignored, so 123456 gives 34.
        fGetIntHH = ""
        Dim strHHMMSS = "0000" + p.ToString
        fGetIntHH = strHHMMSS.Substring(strHHMMSS.Length - 4).Substring(0, 2)
    End Function

    ''' <summary>
    ''' 時間整形
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fGetIntMM(p As Integer) As String
        ' Takes the last two characters after prefixing zeros, so 930 gives 30 and 5 gives 05.
        fGetIntMM = ""
        Dim strHHMMSS = "0000" + p.ToString
        fGetIntMM = strHHMMSS.Substring(strHHMMSS.Length - 2)
    End Function
    '和暦の変換(yyyymmdd)→(年号yy年M月d日)
    Public Shared Function fGetWareki(pBirth As Integer) As String
        ' Converts an eight-digit yyyymmdd value to Japanese era text: era name, two-digit era
        ' year, then month and day without leading zeros. Any other digit count returns the fixed
        ' placeholder instead of throwing.
        fGetWareki = ""
        'INTEGERの長さを調べる
        If "YYYYMMDD".Length <> pBirth.ToString.Length Then
            fGetWareki = "平成00年00月00日"
            Exit Function
        End If

        Dim strYYYYMMDD = "0000000000" + pBirth.ToString
        Dim strYYYYMMDD2 = strYYYYMMDD.Substring(strYYYYMMDD.Length - "YYYYMMDD".Length)

        Dim strYYYY = SCom.Mid(strYYYYMMDD2, 1, 4)
        Dim strMM = SCom.Mid(strYYYYMMDD2, 5, 2)
        Dim strDD = SCom.Mid(strYYYYMMDD2, 7, 2)
        ' New DateTime throws ArgumentOutOfRangeException for an impossible date such as 20240230;
        ' only the digit count is guarded above, not the calendar.
        Dim date1 As New DateTime(CInt(strYYYY), CInt(strMM), CInt(strDD), 0, 0, 0)

        ' A ja-JP culture whose calendar is JapaneseCalendar makes gg print the era name and yy
        ' the year within that era; dates before the first date JapaneseCalendar supports cannot
        ' be formatted and throw.
        Dim jpCl As New System.Globalization.CultureInfo("ja-JP", True)
        jpCl.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
        fGetWareki = date1.ToString("ggyy年M月d日", jpCl)
    End Function


    '和暦の変換(年号yy年M月d日)→(yyyymmdd) 
    Public Shared Function fGetSeireki(pWareki As String) As Date
        '和暦
        Dim jpCl1 As New System.Globalization.CultureInfo("ja-JP", True)
        ' Reverses fGetWareki with the same culture, calendar and ggyy年M月d日 pattern, so text made
        ' by fGetWareki parses back.
        jpCl1.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()

        '文字列を日付にする
        Dim d As Date
        Try
            ' Any parse failure returns Date.MinValue. On success d is formatted as yyyy/MM/dd and
            ' that text is converted back to Date implicitly, so the result has a time of
            ' midnight.
            d = DateTime.ParseExact(pWareki, "ggyy年M月d日", jpCl1)
        Catch ex As Exception
            fGetSeireki = Date.MinValue
            Exit Function
        End Try
        '西暦
        fGetSeireki = d.ToString("yyyy/MM/dd")
    End Function

    '文字列→Int32変換
    Public Shared Function fCInt(o As Object) As Integer
        ' Nothing and DBNull give 0; otherwise the trimmed text must be a whole Integer, so " 42 "
        ' gives 42 while "1.5", "abc" or an out-of-range value also give 0, which callers cannot
        ' tell apart from a real 0.
        If IsNothing(o) Then Return 0
        If IsDBNull(o) Then Return 0
        Dim target As String = o.ToString()
        Dim result As Integer
        If Integer.TryParse(target.Trim(), result) Then Return result
        Return 0
    End Function
    '文字列→Double変換
    Public Shared Function fCDbl(o As Object) As Double
        ' DBNull and any text that does not parse as Double give 0; parsing follows the current
        ' culture's number format, including its decimal separator.
        If IsDBNull(o) Then Return 0
        Dim target As String = o.ToString()
        Dim result As Double
        If Double.TryParse(target.Trim(), result) Then Return result
        Return 0
    End Function
    '文字列→Decimal変換
    Public Shared Function fCDec(o As Object) As Decimal
        ' Same rules as fCDbl but for Decimal, so text beyond Decimal's range also gives 0.
        If IsDBNull(o) Then Return 0
        Dim target As String = o.ToString()
        Dim result As Decimal
        If Decimal.TryParse(target.Trim(), result) Then Return result
        Return 0
    End Function
    '整数チェック
    Public Shared Function fChkInteger(s As String) As Integer
        ' Returns the parsed value or -1 when the trimmed text is not an Integer; since "-1"
        ' itself also returns -1, callers that accept negatives cannot tell the two apart.
        Dim num As Integer
        If Int32.TryParse(s.Trim(), num) = False Then
            Return -1
        End If
        Return num
    End Function
    'Date文字列変換 
    Public Shared Function fCDateTime(o As Object) As String
        ' IsDate accepts a DateTime or text that parses as a date; the result is that date
        ' rendered by CStr in the current culture, and anything else gives an empty string.
        If IsDate(o) = True Then
            Return CStr(CDate(o))
        End If
        Return ""
    End Function
    'Date文字列変換 
    Public Shared Function fCDateTime2(o As Object) As DateTime
        If IsDate(o) Then
            Return CDate(o)
        End If
        Return Nothing
    End Function
    'Date文字列変換 
    Public Shared Function fCDateTime3(o As Object) As Object
        ' Returns Object so a non-date can come back as DBNull.Value, which can be stored straight
        ' into a DataRow column that allows DBNull.
        If IsDate(o) Then
            Return CDate(o)
        End If
        Return DBNull.Value
    End Function
    'Null変換
    Public Shared Function fCNull(o As Object) As Object
        ' Only DBNull is replaced by an empty string; Nothing and every other value come back
        ' unchanged.
        If IsDBNull(o) = False Then
            Return o
        End If
        Return ""
    End Function

    '親連鎖にフォームがあるか探す
    Public Shared Function fChkOwnerClass(pForm As Object, pstrControlName As String) As Boolean
        ' DirectCast throws InvalidCastException when pForm is not a Form. The walk starts at
        ' pForm's Owner, so pForm's own Name is never compared, and follows Owner links, not
        ' Parent controls, returning True at the first owner named pstrControlName and False once
        ' an Owner is Nothing.
        Dim frm As Form = DirectCast(pForm, Form)
        While True
            If frm.Owner Is Nothing Then
                Return False
            End If

            Dim parentForm As Form = frm.Owner

            If parentForm.Name = pstrControlName Then
                Return True
            End If
            frm = parentForm
        End While
        Return False
    End Function

    '汎用処理②(Grid内容をCSVに変換する) *****************************************
    '返り値   0:正常終了
    '　　　　 1:エラー
    '　　　　-1:キャンセル
    '------------------------------------------------------------------------------
    Public Shared Function fMakeCSV(pdt As DataTable, ByRef pstrErr As String, Optional pHeaderFlg As Boolean = True, Optional pKakomiFlg As Boolean = True, Optional pstrHeader As String = "") As Integer
        ' Asks for an output file name and writes the table's rows as Shift_JIS CSV, returning 0
        ' on success, 1 on empty data or any exception with the reason in pstrErr, and -1 on
        ' cancel; pstrErr is left unchanged for 0 and -1.
        fMakeCSV = 0
        'エンコーディングはShift JIS (日本語Windows)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

        ' An OpenFileDialog picks the target; with CheckFileExists and CheckPathExists off, a name
        ' that does not exist yet can be typed.
        Dim sfd As System.Windows.Forms.OpenFileDialog = New OpenFileDialog()

        Dim strFilename As String = String.Empty
        sfd.FileName = String.Empty
        sfd.InitialDirectory = String.Empty
        sfd.Filter = "csvファイル(*.csv)|*.csv"
        sfd.FilterIndex = 1
        sfd.Title = "出力するcsvファイル名を入力してください"
        '	ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        sfd.RestoreDirectory = True
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        'csvファイル名入力ダイアログを表示
        If sfd.ShowDialog = DialogResult.OK Then
            strFilename = sfd.FileName
            '文字列をすべて繋げる場合にStringBuilder
            Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()

            ' The extra header line goes into the buffer before the row check, but an empty table
            ' returns before anything is written to disk.
            If "" <> pstrHeader Then
                sb.AppendLine(pstrHeader)
            End If
            If pdt.Rows.Count = 0 Then
                fMakeCSV = 1
                pstrErr = "CSV出力するデータが存在しません。"
                Exit Function
            End If
            Try
                With sb
                    'ヘッダー出力 *************************************************************
                    If pHeaderFlg = True Then
                        For intIndex As Integer = 0 To pdt.Columns.Count - 1
                            ' A column is skipped when "hid_" appears anywhere in its name, not
                            ' only at the start; header and data rows use the same test, so their
                            ' fields stay aligned.
                            If pdt.Columns(intIndex).ToString.IndexOf("hid_") = -1 Then
                                ' With pKakomiFlg each value is wrapped in double quotes and inner
                                ' quotes doubled, so He said "hi" becomes "He said ""hi""";
                                ' without it values are written raw, and a comma inside a value
                                ' splits it into two fields.
                                If pKakomiFlg = True Then
                                    If intIndex = pdt.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}{2}{3}", _
                                                      """", pdt.Columns(intIndex).ToString.Replace("""", """"""), """", _
                                                      vbCrLf)
                                    Else
                                        .AppendFormat("{0}{1}{2},", _
                                                      """", pdt.Columns(intIndex).ToString.Replace("""", """"""), """")
                                    End If
                                Else
                                    If intIndex = pdt.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}", _
                                                        pdt.Columns(intIndex).ToString, _
                                                        vbCrLf)
                                    Else
                                        .AppendFormat("{0},", pdt.Columns(intIndex).ToString)
                                    End If
                                End If
                            Else
                                If intIndex = pdt.Columns.Count - 1 Then
                                    ' The last column is left out: the separator after the last
                                    ' written column is taken off before the line ends.
                                    If .Length > 0 AndAlso .Chars(.Length - 1) = ","c Then .Length -= 1
                                    .AppendFormat("{0}", _
                                                   vbCrLf)
                                End If
                            End If
                        Next
                    End If
                    'データ行（列）***********************************************************
                    '	データ書き込み
                    For I As Integer = 0 To pdt.Select.Length - 1
                        ' The row count comes from pdt.Select(), and each value is read from the
                        ' I-th row of pdt.AsEnumerable() at column J; ToString turns DBNull into
                        ' an empty field.
                        For J As Integer = 0 To pdt.Columns.Count - 1
                            If pdt.Columns(J).ToString.IndexOf("hid_") = -1 Then
                                If pKakomiFlg = True Then
                                    If J = pdt.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}{2}{3}", _
                                                      """", pdt.AsEnumerable.ElementAtOrDefault(I).Item(J).ToString.Replace("""", """"""), """", _
                                                      vbCrLf)
                                    Else
                                        .AppendFormat("{0}{1}{2},", _
                                                      """", pdt.AsEnumerable.ElementAtOrDefault(I).Item(J).ToString.Replace("""", """"""), """")
                                    End If
                                Else
                                    If J = pdt.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}", _
                                                        pdt.AsEnumerable.ElementAtOrDefault(I).Item(J).ToString, _
                                                        vbCrLf)
                                    Else
                                        .AppendFormat("{0},", pdt.AsEnumerable.ElementAtOrDefault(I).Item(J).ToString)
                                    End If
                                End If
                            Else
                                If J = pdt.Columns.Count - 1 Then
                                    If .Length > 0 AndAlso .Chars(.Length - 1) = ","c Then .Length -= 1
                                    .AppendFormat("{0}", _
                                                   vbCrLf)
                                End If
                            End If
                        Next
                    Next
                End With
                'ファイルへ書き込む
                Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFilename, False, enc)
                    ' The StreamWriter replaces any existing file, and WriteLine adds one more
                    ' CRLF after the last row's own CRLF, so the file ends with an empty line.
                    sw.WriteLine(sb.ToString())
                End Using
            Catch ex As Exception
                ' Any exception while building the text or writing the file, such as a file held
                ' open elsewhere, gives 1 and the exception message.
                fMakeCSV = 1
                pstrErr = ex.Message
            End Try


        Else
            fMakeCSV = -1
        End If
    End Function

    '汎用処理②(Grid内容をCSVに変換する) *****************************************
    '返り値   0:正常終了
    '　　　　 1:エラー
    '　　　　-1:キャンセル
    '------------------------------------------------------------------------------
    Public Shared Function fMakeCSV_GRID(pGd As DataGridView, ByRef pstrErr As String, Optional pHeaderFlg As Boolean = True, Optional pKakomiFlg As Boolean = True, Optional pstrHeader As String = "") As Integer
        ' Works like fMakeCSV but on a DataGridView: columns are chosen by Visible instead of by
        ' name, headers come from HeaderText and values from each cell's FormattedValue, the text
        ' the grid shows. Return codes and pstrErr follow fMakeCSV.
        fMakeCSV_GRID = 0
        'エンコーディングはShift JIS (日本語Windows)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

        Dim sfd As System.Windows.Forms.OpenFileDialog = New OpenFileDialog()

        Dim strFilename As String = String.Empty
        sfd.FileName = String.Empty
        sfd.InitialDirectory = String.Empty
        sfd.Filter = "csvファイル(*.csv)|*.csv"
        sfd.FilterIndex = 1
        sfd.Title = "出力するcsvファイル名を入力してください"
        '	ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        sfd.RestoreDirectory = True
        sfd.CheckFileExists = False
        sfd.CheckPathExists = False

        'csvファイル名入力ダイアログを表示
        If sfd.ShowDialog = DialogResult.OK Then
            strFilename = sfd.FileName
            '文字列をすべて繋げる場合にStringBuilder
            Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()

            If "" <> pstrHeader Then
                sb.AppendLine(pstrHeader)
            End If
            ' A grid with no rows returns 1 before any file is written, even when pstrHeader was
            ' given.
            If pGd.Rows.Count = 0 Then
                fMakeCSV_GRID = 1
                pstrErr = "CSV出力するデータが存在しません。"
                Exit Function
            End If
            Try
                With sb
                    'ヘッダー出力 *************************************************************
                    If pHeaderFlg = True Then
                        For intIndex As Integer = 0 To pGd.Columns.Count - 1
                            ' Hidden columns are skipped in both header and data loops, so the
                            ' fields of each line stay aligned.
                            If pGd.Columns(intIndex).Visible = True Then
                                If pKakomiFlg = True Then
                                    If intIndex = pGd.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}{2}{3}", _
                                                      """", pGd.Columns(intIndex).HeaderText.Replace("""", """"""), """", _
                                                      vbCrLf)
                                    Else
                                        .AppendFormat("{0}{1}{2},", _
                                                      """", pGd.Columns(intIndex).HeaderText.Replace("""", """"""), """")
                                    End If
                                Else
                                    If intIndex = pGd.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}", _
                                                        pGd.Columns(intIndex).HeaderText, _
                                                        vbCrLf)
                                    Else
                                        .AppendFormat("{0},", pGd.Columns(intIndex).HeaderText)
                                    End If
                                End If
                            Else
                                If intIndex = pGd.Columns.Count - 1 Then
                                    ' The last column is hidden: the separator after the last
                                    ' visible column is taken off before the line ends.
                                    If .Length > 0 AndAlso .Chars(.Length - 1) = ","c Then .Length -= 1
                                    .AppendFormat("{0}", _
                                                   vbCrLf)
                                End If
                            End If
                        Next
                    End If
                    'データ行（列）***********************************************************
                    '	データ書き込み
                    For I As Integer = 0 To pGd.Rows.Count - 1
                        ' Row visibility is not checked, so every row in Rows, hidden ones
                        ' included, is written.
                        For J As Integer = 0 To pGd.Columns.Count - 1
                            If pGd.Columns(J).Visible = True Then
                                If pKakomiFlg = True Then
                                    If J = pGd.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}{2}{3}", _
                                                      """", pGd.Rows(I).Cells(J).FormattedValue.ToString.Replace("""", """"""), """", _
                                                      vbCrLf)
                                    Else
                                        .AppendFormat("{0}{1}{2},", _
                                                      """", pGd.Rows(I).Cells(J).FormattedValue.ToString.Replace("""", """"""), """")
                                    End If
                                Else
                                    If J = pGd.Columns.Count - 1 Then
                                        .AppendFormat("{0}{1}", _
                                                        pGd.Rows(I).Cells(J).FormattedValue.ToString, _
                                                        vbCrLf)
                                    Else
                                        .AppendFormat("{0},", _
                                                       pGd.Rows(I).Cells(J).FormattedValue.ToString)
                                    End If
                                End If
                            Else
                                If J = pGd.Columns.Count - 1 Then
                                    If .Length > 0 AndAlso .Chars(.Length - 1) = ","c Then .Length -= 1
                                    .AppendFormat("{0}", _
                                                   vbCrLf)
                                End If
                            End If
                        Next
                    Next
                End With
                'ファイルへ書き込む
                Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFilename, False, enc)
                    sw.WriteLine(sb.ToString())
                End Using
            Catch ex As Exception
                fMakeCSV_GRID = 1
                pstrErr = ex.Message
            End Try


        Else
            ' -1 means the dialog was cancelled and nothing was written.
            fMakeCSV_GRID = -1
        End If

    End Function

    'CSV in ArrayList
    Public Shared Function fCsvToArrayList(csvFilePath As String) As ArrayList
        ' The file is read as code page 932, and each list item holds one line's fields as a
        ' String array.
        Dim arr As ArrayList = New ArrayList()

        'CSVファイルを開く
        Using MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser =
          New Microsoft.VisualBasic.FileIO.TextFieldParser(csvFilePath,
            System.Text.Encoding.GetEncoding(932))

            'フィールドが文字で区切られているとする
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            ','で区切られているとする
            MyReader.Delimiters = New String() {","}
            ' Quoted fields may hold commas and line breaks, and doubled quotes inside them are
            ' read as one quote character.
            MyReader.HasFieldsEnclosedInQuotes = True
            ' Leading and trailing whitespace is removed from each field.
            MyReader.TrimWhiteSpace = True

            '読み込みできる文字がなくなるまで繰り返す
            While Not MyReader.EndOfData
                ' ReadFields skips blank lines and throws MalformedLineException for a line it
                ' cannot parse, which ends the whole read with no list returned; lines may yield
                ' arrays of different lengths.
                Dim strs() As String = MyReader.ReadFields
                arr.Add(strs)
            End While

            'ファイルを閉じる
            MyReader.Close()
        End Using
        ' An empty file gives an empty ArrayList.
        Return arr

    End Function
    '汎用処理（CSVファイルを読み込む）
    Shared Function ReadCSV(ByVal hasHeader As Boolean, ByVal fileName As String,
                ByVal separator As String, ByVal quote As Boolean) As DataTable
        ' Builds a DataTable whose column count is fixed by the first record: with hasHeader its
        ' fields become column names, otherwise unnamed columns are added and the first record is
        ' kept as data. An empty file returns a table with no columns.
        Dim dt As New DataTable
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding("shift_jis"))
            parser.TextFieldType = FileIO.FieldType.Delimited
            ' separator is the only delimiter and may be longer than one character; quote switches
            ' HasFieldsEnclosedInQuotes.
            parser.SetDelimiters(separator)
            parser.HasFieldsEnclosedInQuotes = quote

            'テキストフィールドの終端に達した場合
            If parser.EndOfData Then Return dt

            'テキストから１行読み込んで配列に１レコード格納
            Dim record As String() = parser.ReadFields()

            'フィールド数
            Dim cNum As Integer = record.Length

            If hasHeader Then
                'ヘッダーがある場合、列名を作成
                For n As Integer = 0 To cNum - 1
                    ' An empty header field gets a default column name from the collection, and a
                    ' repeated name throws DuplicateNameException.
                    dt.Columns.Add(New DataColumn(record(n)))
                Next
            Else
                'ヘッダーがない場合、列番号を列名に設定
                For n As Integer = 0 To cNum - 1
                    ' Columns added without a name get default names such as Column1, Column2.
                    dt.Columns.Add(New DataColumn())
                Next
                '１行目をテーブルに追加
                Dim dr As DataRow = dt.NewRow()
                For n As Integer = 0 To cNum - 1
                    dr(n) = record(n)
                Next
                dt.Rows.Add(dr)
            End If

            'テキストフィールドの終わりまで繰り返し
            While Not parser.EndOfData
                'テキストから１行読み込んで配列に１レコード格納
                record = parser.ReadFields()
                Dim dr As DataRow = dt.NewRow()
                ' Each later record fills exactly dt.Columns.Count fields: a shorter record throws
                ' IndexOutOfRangeException and extra fields in a longer one are dropped.
                For n As Integer = 0 To dt.Columns.Count - 1
                    dr(n) = record(n)
                Next
                'レコードを追加
                dt.Rows.Add(dr)
            End While

            Return dt
        End Using
    End Function
    ''' <summary>
    '''  期間の重複チェック
    ''' </summary>
    ''' <param name="psA"></param>
    ''' <param name="peA"></param>
    ''' <param name="psB"></param>
    ''' <param name="peB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function fChkOverlap(psA As Integer, peA As Integer, psB As Integer, peB As Integer) As Integer
        '入力なし時は重複を調べない
        If psA = 0 Then Return 0
        ' A zero in any of the four bounds counts as not entered and gives 0, no overlap.
        If peA = 0 Then Return 0
        If psB = 0 Then Return 0
        If peB = 0 Then Return 0
        'Start1 ~ End1
        'Start2 ~ End2
        '重複が存在する条件は
        'Start1 <= End2 And End1 >= Start2

        If psA <= peB AndAlso _
            peA >= psB Then
            ' Bounds are inclusive: A 20240101 to 20240110 and B 20240110 to 20240120 share
            ' 20240110 and give 1, while B starting at 20240111 gives 0. Reversed bounds are not
            ' swapped first.
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' SCom defines its own Left, Mid and Right, so unqualified calls inside this class, such as
    ''' Mid in Chk_HanZenString, use these. A length past the end returns the whole string, so
    ''' Left("abc", 5) gives abc; a negative length makes Substring throw.
    ''' </summary>
    Public Shared Function Left(ByVal stTarget As String, ByVal iLength As Integer) As String

        '文字列の長さと指定長より
        If stTarget.Length >= iLength Then
            'SubStringでの取得
            Left = stTarget.Substring(0, iLength)
        Else
            Left = stTarget
        End If

    End Function


    ''' <summary>
    ''' iStart is 1-based like VB Mid: Mid("20240105", 5) gives 0105, a start past the end gives an
    ''' empty string, and a start of 0 or less makes Substring throw.
    ''' </summary>
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer) As String

        '文字列長最大を超えた場所からの取得の場合
        If iStart <= stTarget.Length Then
            'SubStringでの取得
            Mid = stTarget.Substring(iStart - 1)
        Else
            Mid = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Also 1-based: Mid("20240105", 5, 2) gives 01, and a length running past the end is cut, so
    ''' Mid("abc", 2, 5) gives bc.
    ''' </summary>
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String

        '文字列長最大を超えた場所からであれば
        If iStart <= stTarget.Length Then
            '文字列最後までの長さに足りない場合
            If iStart + iLength - 1 <= stTarget.Length Then
                'SubStringでの取得
                Mid = stTarget.Substring(iStart - 1, iLength)
            Else
                'SubStringでの取得
                Mid = stTarget.Substring(iStart - 1)
            End If
        Else
            Mid = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Takes the last iLength characters, so Right("0930", 2) gives 30; a longer iLength returns
    ''' the whole string.
    ''' </summary>
    Public Shared Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String

        '文字列の長さと指定長より
        If stTarget.Length >= iLength Then
            'SubStringでの取得
            Right = stTarget.Substring(stTarget.Length - iLength)
        Else
            Right = stTarget
        End If

    End Function
#Region "文字列（ Double-byte Character Set）関数 "
    'Visual Basic 2005
    'LenB 関数　は使えないようです。
    'MidB,LeftB,RightB も文字化けが生じてしまします。
    '暫定対応です。


    Public Shared Function LenB(ByVal st_Value As String) As Integer
        ' Counts Shift_JIS bytes: ASCII and half-width katakana take one byte and full-width
        ' characters two, so aあ gives 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(st_Value)
    End Function

    Public Shared Function LeftB(ByVal st_Value As String, _
                                    ByVal i_Length As Integer) As String
        ' Clamps the byte count to the string's size, then decodes the first i_SubStr bytes; a cut
        ' in the middle of a two-byte character leaves a lone byte decoded on its own, so
        ' LeftB(aあb, 2) does not end with あ.
        Dim i_Size As Integer = 0
        Dim i_SubStr As Integer = i_Length '切り取り開始バイト

        If st_Value.Length = 0 Then Return ""
        '文字列のバイト数を取得
        i_Size = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(st_Value)
        '文字列長より大きい場合は文字列の
        '終わりまで取得になるためその長さにする
        If i_Size < i_SubStr Then
            i_SubStr = i_Size
        End If
        'バイト型にする
        Dim b_Value As [Byte]() = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(st_Value)
        Return New String(System.Text.Encoding.GetEncoding("Shift_JIS").GetChars(b_Value, 0, i_SubStr))
    End Function


    Public Shared Function RightB(ByVal st_Value As String, _
                                    ByVal i_Length As Integer) As String
        ' Skips i_Start bytes so the last i_SubStr bytes are decoded: RightB(aあ, 2) skips a and
        ' gives あ; a length past the byte size returns the whole string.
        Dim i_Size As Integer = 0
        Dim i_Start As Integer = 0 '切り取り開始バイト
        Dim i_SubStr As Integer = i_Length '切り取り文字数

        If st_Value.Length = 0 Then Return ""

        '文字列のバイト数を取得
        i_Size = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(st_Value)
        '文字列長より大きい場合は文字列の
        '終わりまで取得になるためその長さにする
        If i_Size < i_SubStr Then
            i_SubStr = i_Size
        Else
            '取得開始位置を求める
            i_Start = i_Size - i_SubStr
        End If
        'バイト変換
        Dim b_Value As [Byte]() = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(st_Value)
        Return New String(System.Text.Encoding.GetEncoding("Shift_JIS").GetChars(b_Value, i_Start, i_SubStr))
    End Function


    Public Shared Function MidB(ByVal st_Value As String, _
                                    ByVal i_Start As Integer, _
                                    Optional ByVal i_Length As Integer = 0) As String
        ' i_Start is a 1-based byte position, st its 0-based form, and i_Length 0 means to the
        ' end: MidB(abcde, 2, 3) decodes bytes 1 to 3 and gives bcd, MidB(abc, 2) gives bc.
        Dim i_Size As Integer = 0
        Dim st As Integer = i_Start - 1 '切り取り開始バイト
        Dim i_SubStr As Integer = i_Length '切り取り文字数

        If st_Value.Length = 0 Then Return ""
        '文字列のバイト数を取得
        i_Size = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(st_Value)
        '長さ省略(0)は終わりまで取得になるため 0 判定
        If i_Length = 0 Then
            'その長さにする
            i_SubStr = i_Size - st
        End If

        '指定開始バイトが文字列長より長い場合は
        '空文字を返す
        If i_Size < i_Start Then
            ' A start past the byte size gives an empty string; otherwise a length running past
            ' the end is cut to the remaining bytes, so MidB(abc, 2, 9) gives bc.
            Return ""
        Else
            '指定開始位置 + 指定文字列長が超える場合
            If i_Size < (i_Length + st) Then
                '指定開始位置から文字列長分にする
                i_SubStr = i_Size - st
            End If
        End If

        'バイト両変換
        Dim b_Value As [Byte]() = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(st_Value)
        Return New String(System.Text.Encoding.GetEncoding("Shift_JIS").GetChars(b_Value, st, i_SubStr))
    End Function
#End Region

#Region "半角・全角チェック"
    ''' <summary>
    ''' Returns the 1-based position of the first character that is one Shift_JIS byte when
    ''' PIintChktype is 0, or more than one byte when it is 1; half-width katakana count as one
    ''' byte. No match, or any other PIintChktype, gives 0: (ABあ, 1) gives 3 and (あいA, 0) gives 3.
    ''' </summary>
    Public Shared Function Chk_HanZenString(ByVal PIstrChkstr As String, ByVal PIintChktype As Integer) As Long
        Const INT_HANKAKU = 0
        Const INT_ZENKAKU = 1


        Dim varEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Dim varChkstring As String = ""

        Dim varRtn As Long = 0

        Dim vari_Len As Long = 0
        Dim vari As Long = 0
        vari_Len = PIstrChkstr.Length

        For vari = 1 To vari_Len
            varChkstring = Mid(PIstrChkstr, vari, 1)

            'VB6.0ではとても難しかった、文字を二分以下に変換できるかチェック。

            If varEncoding.GetByteCount(varChkstring) = 1 Then
                Select Case PIintChktype
                    Case INT_HANKAKU
                        varRtn = vari
                        Exit For
                End Select
            Else
                Select Case PIintChktype
                    Case INT_ZENKAKU
                        varRtn = vari
                        Exit For
                End Select
            End If
        Next vari

        Chk_HanZenString = varRtn
    End Function
    ''' <summary>
    ''' Matches only when every character lies in U+FF66 to U+FF9F, half-width katakana from ｦ to
    ''' the semi-voiced mark; half-width punctuation U+FF61 to U+FF65 and spaces fail, and an empty
    ''' string fails because of +.
    ''' </summary>
    Public Shared Function IsKatakanaHalf(pstrText As String) As Boolean
        '半角カナかチェックする
        Return System.Text.RegularExpressions.Regex.IsMatch(pstrText, "^[\uFF66-\uFF9F]+$")
    End Function
#End Region

#Region "郵便番号チェック"

    ''' <summary>
    ''' In .NET, \d without RegexOptions.ECMAScript matches any Unicode decimal digit, so full-width
    ''' digits pass as well as 0 to 9; the shape is three digits, a hyphen and four digits, as in
    ''' 123-4567.
    ''' </summary>
    Public Shared Function IsPostalCode(pstrText As String) As Boolean
        '郵便番号かチェックする
        '「\d」は、「0～9」と同じ。全角数字もはじくことができる
        Return System.Text.RegularExpressions.Regex.IsMatch(pstrText, "^\d\d\d-\d\d\d\d$")
    End Function

#End Region

#Region "メール"
    ''' <summary>
    ''' Null or empty gives False; otherwise the text counts as valid when
    ''' System.Net.Mail.MailAddress can parse it, which also accepts a display name before an
    ''' address in angle brackets. Only FormatException is turned into False.
    ''' </summary>
    Public Shared Function IsValidMailAddress(address As String) As Boolean
        If String.IsNullOrEmpty(address) Then
            Return False
        End If

        Try
            Dim m As New System.Net.Mail.MailAddress(address)
        Catch ex As FormatException
            Return False
        End Try

        Return True

    End Function
#End Region

#Region "TEL/FAX/郵便番号"
    ''' <summary>
    ''' Accepts three hyphen-separated digit groups of 2 to 5, 1 to 4 and 1 to 4 digits, as in
    ''' 12-345-678; text without hyphens fails, and \d also matches full-width digits.
    ''' </summary>
    Public Shared Function IsTelNo(pstrText As String) As Boolean
        'FAXかチェックする
        Return System.Text.RegularExpressions.Regex.IsMatch(pstrText, "^\d{2,5}-\d{1,4}-\d{1,4}$")
    End Function
#End Region


End Class
