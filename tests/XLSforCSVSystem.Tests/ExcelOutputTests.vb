Imports ClosedXML.Excel
Imports XLSforCSVSystem

''' <summary>
''' Excel出力 (frmMain → clsExcel.fOut → stubs の Excel 代替)。
''' テンプレートはプログラムと同じく Application.StartupPath に置く。
''' </summary>
Public Class ExcelOutputTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new instance, so each test gets its own unused temp .xlsx path. Nothing
    ''' creates the file until an export writes it (or until Ver19_AsksBeforeOverwriting writes it),
    ''' and Dispose deletes it.
    ''' </summary>
    Private ReadOnly m_OutFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")

    ''' <summary>
    ''' Copies both templates from the test output folder into Application.StartupPath, overwriting,
    ''' before every test. A template that MissingOrBrokenTemplate deletes or corrupts therefore
    ''' never carries into the next test.
    ''' </summary>
    Public Sub New()
        For Each strName In {"template_Ver4.xlsx", "template_Ver19.xlsx"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strName), Template(strName), True)
        Next
    End Sub

    Private Shared Function Template(pName As String) As String
        Return Path.Combine(Application.StartupPath, pName)
    End Function

    ''' <summary>
    ''' 出力ボタンを押し、出力ファイル名のダイアログに答える。表示されたメッセージを返す。
    ''' </summary>
    Private Function Export(frm As frmMain, Optional pYesNo As DialogResult = DialogResult.Yes) As List(Of String)
        ' The queued path answers the save dialog, and pYesNo answers any overwrite question. Both
        ' dialogs are modal, so PerformClick returns only after the answerer has closed them and
        ' recorded their text.
        Using ans As New DialogAnswerer With {.YesNo = pYesNo}
            ans.Paths.Enqueue(m_OutFile)
            frm.btnExcelOut.PerformClick()
            Return ans.Messages
        End Using
    End Function

    ''' <summary>
    ''' Reads sheet rows 8 to 11 and columns 1 to 200 as text. rows(0) is header row 8 and rows(1)
    ''' is row 9, and a 1-based column c sits at index c - 1, so rows(0)(4) is row 8, column 5.
    ''' </summary>
    Private Shared Function Sheet(pPath As String) As String()()
        Using book As New XLWorkbook(pPath)
            Dim ws = book.Worksheet(1)
            Return Enumerable.Range(8, 4).Select(Function(r) Enumerable.Range(1, 200).Select(Function(c) ws.Cell(r, c).GetString()).ToArray()).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Ver4_WritesBothListsFromRow9()
        ' Kept so the end of the test can prove that exporting leaves the template bytes
        ' unchanged.
        Dim before = File.ReadAllBytes(Template("template_Ver4.xlsx"))
        Using frm = ShowMain()
            ' Dictionary keys are 0-based CSV field positions (see WriteCsv). The two employees
            ' land in rows 9 and 10, and the family row follows in row 11.
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493,
                New Dictionary(Of Integer, String) From {{2, "123"}, {3, "山田　太郎"}, {6, "1980/1/2"}, {26, "x"}, {320, "2022/9/30"}},
                New Dictionary(Of Integer, String) From {{2, "7"}, {3, "佐藤 一"}, {5, "3"}, {6, "1970/1/1"}}))
            ClickWithFile(frm.btnReadCSV2, WriteCsv(45, New Dictionary(Of Integer, String) From {{2, "123"}, {6, "山田 花子"}, {13, "2010/5/6"}, {15, "妻"}, {26, "2021/3/31"}}))
            ' Export stays disabled until this box is checked, as frmMainTests also shows.
            frm.chkExcel.Checked = True

            ' Only the completion message appears, because the output file does not exist yet and
            ' so no overwrite question is asked.
            Assert.Equal({"Excel出力を完了しました。"}, Export(frm))
        End Using

        Dim rows = Sheet(m_OutFile)
        Assert.Equal("従業員番号", rows(0)(4))
        ' The 1-based template columns that the Ver.4 layout fills. The first five are checked per
        ' row, and the final check proves every other column of rows 9 and 11 is empty.
        Dim cols = {5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 39, 40, 57, 73, 77, 132, 133, 134, 137, 138, 139, 163, 164, 165, 195, 196}
        ' Expects the employee number padded to six digits, an empty relation, the date rewritten
        ' as yyyy/MM/dd, and the name split at the full-width space.
        Assert.Equal({"000123", "", "1980/01/02", "山田", "太郎"}, cols.Take(5).Select(Function(c) rows(1)(c - 1)))
        ' Index 163 is column 164, which receives CSV field 320 as 2022/09/30.
        Assert.Equal("2022/09/30", rows(1)(163))
        Assert.Equal({"000007", "3"}, {rows(2)(4), rows(2)(11)})
        ' The family row keeps the employee number unpadded and fills the relation column that
        ' stays empty for employees.
        Assert.Equal({"123", "妻", "2010/05/06", "山田", "花子"}, cols.Take(5).Select(Function(c) rows(3)(c - 1)))
        Assert.Equal("2021/03/31", rows(3)(195))
        ' Nothing lands outside the Ver.4 columns.
        Assert.All(Enumerable.Range(1, 200).Except(cols), Sub(c) Assert.Equal("", rows(1)(c - 1) & rows(3)(c - 1)))
        Assert.Equal(before, File.ReadAllBytes(Template("template_Ver4.xlsx")))
    End Sub

    <Fact>
    Public Sub Ver19_AsksBeforeOverwriting()
        ' Creating the output file first makes the export ask before overwriting.
        File.WriteAllText(m_OutFile, "x")
        Using frm = ShowMain("Ver.19")
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493, New Dictionary(Of Integer, String) From {{1, "42"}, {3, "田中 一郎"}, {6, "1990/12/31"}}))
            ClickWithFile(frm.btnReadCSV2, WriteCsv(39, New Dictionary(Of Integer, String) From {{1, "42"}, {5, "田中 花"}, {11, "2012/2/3"}, {13, "子"}, {18, "2020/1/1"}}))

            ' Answering No keeps the old content and shows no completion message. The next Export
            ' queues the path again because the first dialog consumed it.
            Assert.Equal({"上書きしますか？"}, Export(frm, DialogResult.No))
            Assert.Equal("x", File.ReadAllText(m_OutFile))
            Assert.Equal({"上書きしますか？", "Excel出力を完了しました。"}, Export(frm))
        End Using

        ' In the Ver.19 layout the employee row starts at column 3 with the relation 本人.
        Dim rows = Sheet(m_OutFile)
        Assert.Equal({"000042", "本人", "田中", "一郎"}, {rows(1)(2), rows(1)(3), rows(1)(4), rows(1)(5)})
        ' The family row writes 子 both in column 4 and in column 122.
        Assert.Equal({"42", "子", "子", "2020/01/01"}, {rows(2)(2), rows(2)(3), rows(2)(121), rows(2)(129)})
        ' Column 130 is filled only for the family row.
        Assert.Equal("", rows(1)(129))
    End Sub

    <Fact>
    Public Sub MissingOrBrokenTemplate()
        Using frm = ShowMain()
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493, New Dictionary(Of Integer, String) From {{2, "1"}, {3, "山田 太郎"}, {6, "1980/1/2"}}))

            ' Deleting the current template must stop both the export and the template menu item
            ' with the same message.
            File.Delete(Template("template_Ver4.xlsx"))
            Assert.Equal({"テンプレートファイル(template.xlsx)が存在しません。"}, Export(frm))
            Using ans As New DialogAnswerer
                frm.mnuItemTemplate.PerformClick()
                Assert.Equal({"テンプレートファイル(template.xlsx)が存在しません。"}, ans.Messages)
            End Using

            ' A file that exists but is not a workbook makes opening fail, and the test expects
            ' the failure message plus a longer error log instead of a crash.
            File.WriteAllText(Template("template_Ver4.xlsx"), "not a workbook")
            ' The error log name carries today's date as yyyyMMdd, and lenBefore is 0 when that
            ' log does not exist yet.
            Dim errLog = Path.Combine(Application.StartupPath, "log", "ErrorLog" & Date.Now.ToString("yyyyMMdd") & ".txt")
            Dim lenBefore = If(File.Exists(errLog), New FileInfo(errLog).Length, 0)
            Assert.Equal({"Excel出力に失敗しました。"}, Export(frm))
            Assert.True(New FileInfo(errLog).Length > lenBefore)
        End Using
        ' None of the failed exports leaves an output file behind.
        Assert.False(File.Exists(m_OutFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_OutFile)
        File.Delete(Template("template_Ver4.xlsx"))
        File.Delete(Template("template_Ver19.xlsx"))
        Dim strLog = Path.Combine(Application.StartupPath, "log")
        If Directory.Exists(strLog) Then Directory.Delete(strLog, True)
        ' SCom.m_Ver is Shared and outlives the test, so it is set back to Ver.4 after the files
        ' and the log folder are removed.
        SCom.m_Ver = "Ver.4"
    End Sub
End Class
