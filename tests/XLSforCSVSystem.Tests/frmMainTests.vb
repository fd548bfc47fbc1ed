Imports XLSforCSVSystem

''' <summary>
''' 起動・CSV読込・クリア・終了 (frmMain)
''' </summary>
Public Class frmMainTests

    ''' <summary>Ver.4 の従業員情報：正しい行</summary>
    Private Shared ReadOnly m_Employee4 As New Dictionary(Of Integer, String) From {
        {2, "123"}, {3, "山田　太郎"}, {4, "ﾔﾏﾀﾞ ﾀﾛｳ"}, {5, "1"}, {6, "1980/1/2"}, {7, "100-0001"},
        {8, "東京都千代田区千代田1-1"}, {10, "ﾄｳｷｮｳﾄﾁﾖﾀﾞｸ"}, {12, "03-1234-5678"}, {13, "2020/4/1"},
        {14, "taro@example.com"}, {220, "00123456"}, {310, "12345678901"}}
    ''' <summary>Ver.4 の従業員情報：名・性別・生年月日・被保険者番号が不正な行</summary>
    Private Shared ReadOnly m_EmployeeBad4 As New Dictionary(Of Integer, String) From {
        {2, "abc"}, {3, "佐藤"}, {5, "3"}, {310, "123"}}
    ''' <summary>Ver.4 の従業員情報：Integer を超える従業員番号の行(そのまま正しい行)</summary>
    Private Shared ReadOnly m_EmployeeLongNo4 As New Dictionary(Of Integer, String) From {
        {2, "12345678901"}, {3, "鈴木　一"}, {6, "1990/1/1"}}
    ''' <summary>Ver.4 の家族情報：正しい行</summary>
    Private Shared ReadOnly m_Family4 As New Dictionary(Of Integer, String) From {
        {2, "123"}, {6, "山田 次郎"}, {7, "ﾔﾏﾀﾞ  ｼﾞﾛｳ"}, {13, "2010/5/6"}, {14, "1"}, {15, "長男"},
        {43, "1234"}, {44, "567890"}, {25, "2010/5/6"}, {26, "2021/3/31"}}

    <Fact>
    Public Sub Start_ShowsVersionTitleAndEmptyCounts()
        Using frm = ShowMain()
            ' The title combines the assembly's file version with the template version that
            ' ShowMain set.
            Dim strFileVer = FileVersionInfo.GetVersionInfo(GetType(frmMain).Assembly.Location).FileVersion
            Assert.Equal(String.Format("従業員一括取込フォーマット変換システム  (ver.{0})--【利用テンプレートVersion:Ver.4】", strFileVer), frm.Text)
            ' With nothing read, both OK counts are 0, the NG label is empty and export is off.
            Assert.Equal("従業員情報OK：0件    家族情報OK：0件", frm.lblStatusKensuOK.Text)
            Assert.Equal("", frm.lblStatusKensuNG.Text)
            ' Either bitness text is accepted, since it depends on the running process.
            Assert.Contains(frm.lblOsType.Text, {"動作環境：32bit", "動作環境：64bit"})
            Assert.False(frm.mnuItemExcel.Enabled)
            Assert.False(frm.btnExcelOut.Enabled)
            Assert.NotNull(frm.Icon)
            Assert.NotNull(frm.btnReadCSV1.Image)
            Assert.NotNull(frm.btnExcelOut.Image)
        End Using
    End Sub

    <Fact>
    Public Sub ReadEmployee_Ver4_ConvertsGoodRowAndMarksBadRow()
        Using frm = ShowMain()
            ' A valid read shows no message box. The three rows are the good row, the bad row and
            ' the row with an 11-digit employee number.
            Assert.Empty(ClickWithFile(frm.btnReadCSV1, WriteCsv(493, m_Employee4, m_EmployeeBad4, m_EmployeeLongNo4)))

            Dim good = Rows(frm.dgvList1)(0)
            ' Shows all 32 Ver.4 employee columns in order: the number padded to 000123, @None@
            ' for columns this format does not fill, dates as yyyy/MM/dd, and the name split at
            ' the full-width space. It also shows kana turned full-width, gender 1 as 男, the
            ' address split into three parts, 00123456 as 123456, and 12345678901 as
            ' 1234-567890-1.
            Assert.Equal({"000123", "@None@", "1980/01/02", "山田", "太郎", "ヤマダ", "タロウ", "男", "100-0001", "東京都", "千代田区", "千代田1-1", "", "チヨダク", "@None@", "@None@",
                          "03-1234-5678", "taro@example.com", "", "2020/04/01", "", "", "", "", "", "", "123456", "", "", "1234-567890-1", "@None@", "@None@"},
                         good.ItemArray.Cast(Of String)().ToArray())
            Dim bad = Rows(frm.dgvList1)(1)
            ' The number abc stays unmarked. A bad value keeps its original text behind @Error@,
            ' and a missing required value becomes @Error@ alone.
            Assert.Equal("abc", bad("従業員番号"))
            Assert.Equal("@Error@", bad("名"))
            Assert.Equal("@Error@3", bad("性別"))
            Assert.Equal("@Error@", bad("生年月日"))
            Assert.Equal("@Error@123", bad("被保険者番号"))
            ' Eleven digits exceed Integer but are kept as they are, without padding.
            Assert.Equal("12345678901", Rows(frm.dgvList1)(2)("従業員番号"))
            ' Errors read 【n行目】(column):message, where n counts data rows after the header, so the
            ' bad row is row 2.
            Assert.Equal("【2行目】(生年月日):必須項目です。" & vbCrLf & "【2行目】(名):必須項目です。" & vbCrLf & "【2行目】(性別):不正な値です。" & vbCrLf &
                         "【2行目】(被保険者番号):不正な形式です。([XXXX-XXXXXX-X]または[XXXX-XXXXXX])" & vbCrLf, frm.txtErr1.Text)

            ' The grid hides both marks.
            Assert.Equal("3", frm.dgvList1.Rows(1).Cells("性別").FormattedValue)
            Assert.Equal("", frm.dgvList1.Rows(0).Cells("続柄").FormattedValue)

            ' OK counts the good row and the long-number row, and NG counts the row carrying
            ' errors.
            Assert.Equal("従業員情報OK：2件    家族情報OK：0件", frm.lblStatusKensuOK.Text)
            Assert.Equal("    従業員情報NG：1件", frm.lblStatusKensuNG.Text)
            ' Data alone does not enable export, but checking chkExcel enables both the button and
            ' its menu item.
            Assert.False(frm.btnExcelOut.Enabled)
            frm.chkExcel.Checked = True
            Assert.True(frm.btnExcelOut.Enabled)
            Assert.True(frm.mnuItemExcel.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReadFamily_Ver4_FromMenu()
        ' Field 43 without field 44, and no relation at field 15, produce the two errors checked
        ' below.
        Dim bad As New Dictionary(Of Integer, String) From {{2, "9"}, {6, "鈴木 花子"}, {13, "2011/1/1"}, {43, "12"}}
        Using frm = ShowMain()
            ' The menu item opens the same file dialog and fills dgvList2.
            Assert.Empty(ClickWithFile(frm.mnuItemCsv2, WriteCsv(45, m_Family4, bad)))

            Dim good = Rows(frm.dgvList2)(0)
            Assert.Equal("123", good("従業員番号"))
            ' The relation 長男 is stored as 子.
            Assert.Equal("子", good("続柄"))
            Assert.Equal("2010/05/06", good("生年月日"))
            ' The double space in the kana name still splits into surname and given name.
            Assert.Equal("ヤマダ", good("姓 (カナ)"))
            Assert.Equal("ジロウ", good("名 (カナ)"))
            Assert.Equal("男", good("性別"))
            ' Fields 43 and 44 are joined into one 10-digit number, and a shorter result is marked
            ' @Error@ with the joined text.
            Assert.Equal("1234567890", good("基礎年金番号"))
            ' Columns the family format does not supply, such as mail address and hire date, hold
            ' @None@.
            Assert.Equal("@None@", good("メールアドレス"))
            Assert.Equal("@None@", good("入社年月日"))
            Assert.Equal("2021/03/31", good("扶：扶養を外れた日"))
            Assert.Equal("@Error@", Rows(frm.dgvList2)(1)("続柄"))
            Assert.Equal("@Error@12", Rows(frm.dgvList2)(1)("基礎年金番号"))
            Assert.Equal("【2行目】(続柄):不正な値です。" & vbCrLf & "【2行目】(基礎年金番号):10桁固定です。" & vbCrLf, frm.txtErr2.Text)
            ' Reading the family file changes only the family counts.
            Assert.Equal("従業員情報OK：0件    家族情報OK：1件", frm.lblStatusKensuOK.Text)
            Assert.Equal("    家族情報NG：1件", frm.lblStatusKensuNG.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReadBoth_Ver19_Rules()
        ' Ver.19 reads other CSV positions (the employee number at field 1 instead of 2) and
        ' builds a 41-column employee table.
        Dim employee As New Dictionary(Of Integer, String) From {
            {1, "42"}, {3, "田中 一郎"}, {5, "2"}, {6, "1990/12/31"}, {8, "北海道札幌市中央区北1条"}, {48, "2015/4/1"},
            {104, "2021/4/1"}, {124, "300"}, {140, "12123456"}, {198, "1234567890"}, {332, "x"}}
        ' Integer を超える従業員番号・標準報酬月額
        Dim employeeLong As New Dictionary(Of Integer, String) From {{1, "12345678901"}, {3, "田中 二郎"}, {6, "1991/1/1"}, {124, "2500000"}}
        Dim family As New Dictionary(Of Integer, String) From {
            {1, "42"}, {5, "田中 花"}, {11, "2012/2/3"}, {12, "2"}, {13, "次女"}, {27, "1234"}, {28, "567890"}, {17, "2012/2/3"}}
        Using frm = ShowMain("Ver.19")
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493, employee, employeeLong))
            ClickWithFile(frm.btnReadCSV2, WriteCsv(39, family))

            Dim emp = Rows(frm.dgvList1)(0)
            Assert.Equal(41, emp.ItemArray.Length)
            Assert.Equal("000042", emp("従業員番号"))
            Assert.Equal("本人", emp("続柄"))
            ' Gender 2 maps to 女.
            Assert.Equal("女", emp("性別"))
            Assert.Equal("北海道", emp("都道府県"))
            Assert.Equal("札幌市中央区", emp("市区郡及び町村名"))
            ' With field 48 given, 健康保険 加入区分 reads 加入している, while 厚生年金 加入区分 is left empty.
            Assert.Equal("加入している", emp("健康保険 加入区分"))
            Assert.Equal("2015/04/01", emp("健康保険 資格取得年月日"))
            Assert.Equal("", emp("厚生年金 加入区分"))
            ' The revision date keeps only year and month.
            Assert.Equal("2021/04", emp("改定年月"))
            ' The monthly salary is stored multiplied by 1000: 300 becomes 300000, and 2500000 in
            ' the second row becomes 2500000000, which fails the 1 to 7 digit rule.
            Assert.Equal("300000", emp("標準報酬月額"))
            ' An eight-digit pension number breaks the 1 to 6 digit rule.
            Assert.Equal("@Error@12123456", emp("厚生年金整理番号"))
            ' A 10-digit insured number is written as 4-6 digits, without a trailing digit.
            Assert.Equal("1234-567890", emp("被保険者番号"))
            Assert.Equal("@Error@x", emp("出産年月日"))
            Assert.Equal("@None@", emp("扶：続柄詳細"))
            Assert.Equal({"12345678901", "@Error@2500000000"}, {Rows(frm.dgvList1)(1)("従業員番号"), Rows(frm.dgvList1)(1)("標準報酬月額")})
            ' Row 1 lists 出産年月日 before 厚生年金整理番号, and row 2 reports only the salary.
            Assert.Equal("【1行目】(出産年月日):不正な日付です。" & vbCrLf & "【1行目】(厚生年金整理番号):1～6桁です。" & vbCrLf &
                         "【2行目】(標準報酬月額):1～7桁です。" & vbCrLf, frm.txtErr1.Text)

            Dim fam = Rows(frm.dgvList2)(0)
            ' 次女 becomes 子, with the detail kept in 扶：続柄詳細.
            Assert.Equal("子", fam("続柄"))
            Assert.Equal("次女", fam("扶：続柄詳細"))
            Assert.Equal("2012/02/03", fam("生年月日"))
            Assert.Equal("1234567890", fam("基礎年金番号"))
            Assert.Equal("2012/02/03", fam("扶：扶養になった日"))
            Assert.Equal("@None@", fam("標準報酬月額"))
            Assert.Equal("従業員情報OK：0件    家族情報OK：1件", frm.lblStatusKensuOK.Text)
            ' Both employee rows carry errors, so employee OK is 0 and NG is 2.
            Assert.Equal("    従業員情報NG：2件", frm.lblStatusKensuNG.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TooFewColumns_WarnsAndReadsNothing()
        Using frm = ShowMain()
            ' One column short of 493 is refused with a message naming the required count, and no
            ' table is bound.
            Dim msgs = ClickWithFile(frm.btnReadCSV1, WriteCsv(492, m_Employee4))
            Assert.Equal({"csvファイルのフォーマットが異なります。" & vbCrLf & "■全493列" & vbCrLf}, msgs)
            Assert.Null(frm.dgvList1.DataSource)

            ' The Ver.4 family file needs 45 columns.
            msgs = ClickWithFile(frm.btnReadCSV2, WriteCsv(38, m_Family4))
            Assert.Equal({"csvファイルのフォーマットが異なります。" & vbCrLf & "■全45列" & vbCrLf}, msgs)
            Assert.Null(frm.dgvList2.DataSource)
            Assert.Equal("従業員情報OK：0件    家族情報OK：0件", frm.lblStatusKensuOK.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Clear_EmptiesOnlyThatList()
        Using frm = ShowMain()
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493, m_Employee4, m_EmployeeBad4))
            ClickWithFile(frm.btnReadCSV2, WriteCsv(45, m_Family4))

            ' Clearing list 1 empties only its grid, its error text and the NG label, while the
            ' family data and its count stay.
            frm.btnCls1.PerformClick()
            Assert.Null(frm.dgvList1.DataSource)
            Assert.Equal("", frm.txtErr1.Text)
            Assert.Equal("従業員情報OK：0件    家族情報OK：1件", frm.lblStatusKensuOK.Text)
            Assert.Equal("", frm.lblStatusKensuNG.Text)
            ' Export remains enabled while the family row is still loaded.
            Assert.True(frm.btnExcelOut.Enabled)
            Assert.Equal(1, Rows(frm.dgvList2).Count)

            frm.btnCls2.PerformClick()
            ' With both lists cleared, export is disabled again.
            Assert.Null(frm.dgvList2.DataSource)
            Assert.Equal("従業員情報OK：0件    家族情報OK：0件", frm.lblStatusKensuOK.Text)
            Assert.False(frm.btnExcelOut.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ClosesMainWindow()
        ' No Using here, because closing through mnuItemEnd is expected to dispose the form
        ' itself.
        Dim frm = ShowMain()
        frm.mnuItemEnd.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
