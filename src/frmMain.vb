' Reads employee and family CSV files into two grids and writes the rows of both grids into one
' Excel file built from a template. Each row is checked and reshaped into the column set of the
' template version held in SCom.m_Ver ("Ver.19" or "Ver.4"). pInit builds an empty schema table
' that every load and every export clones, so the grids and the exported table share one column
' order. pSubReadCSV maps source columns by index, puts a text marker on failing or inapplicable
' values, counts OK and NG rows into the four form counters, and hands the rows to sReDraw for
' binding. The CellFormatting handler colours the markers and hides them, the export strips them
' before clsExcel.fOut, and pSubFormReDraw turns the counters into the export state, the status
' text and the grid heights.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' The state shared between handlers is the schema table, the template path and the four counters.
''' The loaded rows live only in the grids' data sources, and the export reads them back from the
''' grids cell by cell.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Used only as a lower bound in pSubReadCSV. The employee mappings read source indices up to
    ''' 332 for Ver.19 and 320 for Ver.4, both below this count, so a file that passes the check can
    ''' be indexed without going out of range.
    ''' </summary>
    Private Const CON_COLUMNS_CNT1 As Integer = 493
    ''' <summary>
    ''' Ver.19 family rows read source indices up to 28, so a file with 39 or more columns covers
    ''' every index the family mapping uses.
    ''' </summary>
    Private Const CON_COLUMNS_CNT2 As Integer = 39
    Private Const CON_COLUMNS_CNT2_VER4 As Integer = 45
    Private Const CON_ERROR_MARK As String = "@Error@"
    ''' <summary>
    ''' Stored as the whole value of a field the current source cannot fill. The grid paints such
    ''' cells grey and shows them empty, and the export writes them as empty text.
    ''' </summary>
    Private Const CON_NONE_MARK As String = "@None@"

    ''' <summary>
    ''' Holds columns and never rows. pSubReadCSV and mnuItemExcel_Click each clone it, so its
    ''' column order decides both the order shown in the grids and the order of the table handed to
    ''' the Excel writer.
    ''' </summary>
    Private m_dtList As New DataTable
    ''' <summary>
    ''' Default path until pInit runs. pInit replaces it only when the version is Ver.19 or Ver.4,
    ''' and otherwise leaves the current value in place.
    ''' </summary>
    Private m_strTemplateFile As String = Application.StartupPath & "\template.xlsx"

    ''' <summary>
    ''' Rows that passed or failed all checks, per list: 1 is employee and 2 is family.
    ''' pSubFormReDraw uses them for export enabling, the status text and the grid heights.
    ''' </summary>
    Private m_List1OKcnt As Long = 0
    Private m_List2OKcnt As Long = 0
    Private m_List1NGcnt As Long = 0
    Private m_List2NGcnt As Long = 0

#Region " 初期処理 "
    ''' <summary>
    ''' Load処理(初期処理)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any exception raised while setting up the form lands in the Catch below. That Catch
        ' shows the full exception text, stack trace included, while the other handlers in this
        ' form show only ex.Message.
        Try
            ' IntPtr.Size reports the pointer width of the running process: 4 bytes for a 32-bit
            ' process and 8 for a 64-bit one. The label therefore shows the process mode, which is
            ' 32-bit even on 64-bit Windows when the process runs as 32-bit.
            If IntPtr.Size = 4 Then
                lblOsType.Text = "動作環境：32bit"
            ElseIf IntPtr.Size = 8 Then
                lblOsType.Text = "動作環境：64bit"
            End If

            ' Must run before any CSV load, because the row mapping writes into schema columns by
            ' name, and a name missing from the table throws.
            pInit()

        Catch ex As Exception
            Dim strMessage As String = String.Format("Load中エラー:{0}{1}", vbCrLf, ex.ToString)
            MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' 初期化処理(テンプレートVersionに合わせた列定義)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pInit()
        ' A fresh table on each call, so a version switch replaces the old column set instead of
        ' adding to it. DataColumnCollection.Add would reject the repeated names.
        m_dtList = New DataTable
        With m_dtList.Columns
            ' Ver.19 defines 41 text columns and Ver.4 defines 32. Any other version string leaves
            ' the table with no columns and matches none of the mapping branches in pSubReadCSV.
            If SCom.m_Ver = "Ver.19" Then
                ' Every column is typed String, so that marked values such as "@Error@" followed
                ' by unparsable date text can sit in date columns as well as in text ones.
                .Add("従業員番号", Type.GetType("System.String"))
                .Add("続柄", Type.GetType("System.String"))
                .Add("姓", Type.GetType("System.String"))
                .Add("名", Type.GetType("System.String"))
                .Add("姓 (カナ)", Type.GetType("System.String"))
                .Add("名 (カナ)", Type.GetType("System.String"))
                .Add("性別", Type.GetType("System.String"))
                ' In Ver.19 the birth date follows gender, while in Ver.4 it directly follows the
                ' relationship. Columns are copied by position at export time, so this order is
                ' exactly the order of the table passed to clsExcel.fOut.
                .Add("生年月日", Type.GetType("System.String"))
                .Add("郵便番号", Type.GetType("System.String"))
                .Add("都道府県", Type.GetType("System.String"))
                .Add("市区郡及び町村名", Type.GetType("System.String"))
                .Add("丁目・番地", Type.GetType("System.String"))
                .Add("アパート・マンション名等", Type.GetType("System.String"))
                .Add("市区郡及び町村名 (カナ)", Type.GetType("System.String"))
                .Add("丁目・番地 (カナ)", Type.GetType("System.String"))
                .Add("アパート・マンション名等 (カナ)", Type.GetType("System.String"))
                .Add("電話番号", Type.GetType("System.String"))
                .Add("基礎年金番号", Type.GetType("System.String"))
                .Add("入社年月日", Type.GetType("System.String"))
                .Add("退職年月日", Type.GetType("System.String"))
                .Add("育児休業期間 (開始)", Type.GetType("System.String"))
                .Add("育児休業期間 (終了)", Type.GetType("System.String"))
                .Add("出産年月日", Type.GetType("System.String"))
                .Add("在留期間", Type.GetType("System.String"))
                .Add("健康保険 加入区分", Type.GetType("System.String"))
                .Add("健康保険 資格取得年月日", Type.GetType("System.String"))
                .Add("健康保険 資格喪失年月日", Type.GetType("System.String"))
                .Add("健康保険被保険者証番号", Type.GetType("System.String"))
                .Add("厚生年金 加入区分", Type.GetType("System.String"))
                .Add("厚生年金 資格取得年月日", Type.GetType("System.String"))
                .Add("厚生年金 資格喪失年月日", Type.GetType("System.String"))
                .Add("厚生年金整理番号", Type.GetType("System.String"))
                .Add("改定年月", Type.GetType("System.String"))
                .Add("標準報酬月額", Type.GetType("System.String"))
                .Add("雇用保険 加入区分", Type.GetType("System.String"))
                .Add("雇用保険 資格取得年月日", Type.GetType("System.String"))
                .Add("離職等年月日", Type.GetType("System.String"))
                .Add("被保険者番号", Type.GetType("System.String"))
                ' The three columns prefixed 扶： receive real values only from family rows.
                ' Employee rows put the none marker in all three.
                .Add("扶：続柄詳細", Type.GetType("System.String"))
                .Add("扶：扶養になった日", Type.GetType("System.String"))
                .Add("扶：扶養から除かれた日", Type.GetType("System.String"))
            ElseIf SCom.m_Ver = "Ver.4" Then
                ' Compared with Ver.19, this set adds メールアドレス. It drops the enrolment-type
                ' columns, the childcare leave period, childbirth date, residence period, revision
                ' month, standard monthly pay and relationship detail, and names its last column
                ' 扶：扶養を外れた日.
                .Add("従業員番号", Type.GetType("System.String"))
                .Add("続柄", Type.GetType("System.String"))
                .Add("生年月日", Type.GetType("System.String"))
                .Add("姓", Type.GetType("System.String"))
                .Add("名", Type.GetType("System.String"))
                .Add("姓 (カナ)", Type.GetType("System.String"))
                .Add("名 (カナ)", Type.GetType("System.String"))
                .Add("性別", Type.GetType("System.String"))
                .Add("郵便番号", Type.GetType("System.String"))
                .Add("都道府県", Type.GetType("System.String"))
                .Add("市区郡及び町村名", Type.GetType("System.String"))
                .Add("丁目・番地", Type.GetType("System.String"))
                .Add("アパート・マンション名等", Type.GetType("System.String"))
                .Add("市区郡及び町村名 (カナ)", Type.GetType("System.String"))
                .Add("丁目・番地 (カナ)", Type.GetType("System.String"))
                .Add("アパート・マンション名等 (カナ)", Type.GetType("System.String"))
                .Add("電話番号", Type.GetType("System.String"))
                .Add("メールアドレス", Type.GetType("System.String"))
                .Add("基礎年金番号", Type.GetType("System.String"))
                .Add("入社年月日", Type.GetType("System.String"))
                .Add("退職年月日", Type.GetType("System.String"))
                .Add("健康保険 資格取得年月日", Type.GetType("System.String"))
                .Add("健康保険 資格喪失年月日", Type.GetType("System.String"))
                .Add("健康保険被保険者証番号", Type.GetType("System.String"))
                .Add("厚生年金 資格取得年月日", Type.GetType("System.String"))
                .Add("厚生年金 資格喪失年月日", Type.GetType("System.String"))
                .Add("厚生年金整理番号", Type.GetType("System.String"))
                .Add("雇用保険 資格取得年月日", Type.GetType("System.String"))
                .Add("離職等年月日", Type.GetType("System.String"))
                .Add("被保険者番号", Type.GetType("System.String"))
                .Add("扶：扶養になった日", Type.GetType("System.String"))
                .Add("扶：扶養を外れた日", Type.GetType("System.String"))
            End If
        End With

        ' Refreshes the buttons and labels from the counters. On the first load all four counters
        ' are zero, so export starts disabled.
        pSubFormReDraw()

        ' The file version is read from the running assembly's file on disk. The active template
        ' version is appended so the title shows which column set the grids use.
        Me.Text = String.Format("{0}  (ver.{1})--【利用テンプレートVersion:{2}】", "従業員一括取込フォーマット変換システム", FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion, SCom.m_Ver)

        ' The template path is checked for existence only when it is used, in
        ' mnuItemTemplate_Click and mnuItemExcel_Click, not here.
        If SCom.m_Ver = "Ver.19" Then
            m_strTemplateFile = Application.StartupPath & "\template_Ver19.xlsx"
        ElseIf SCom.m_Ver = "Ver.4" Then
            m_strTemplateFile = Application.StartupPath & "\template_Ver4.xlsx"
        End If
    End Sub

    ''' <summary>
    ''' The sender's name is read through late binding, which needs Option Strict off. Any sender
    ''' whose name is not "btnCls1" clears the family list.
    ''' </summary>
    Private Sub btnCls_Click(sender As Object, e As EventArgs) Handles btnCls1.Click, btnCls2.Click
        If sender.name = "btnCls1" Then
            dgvList1.DataSource = Nothing
            txtErr1.Text = ""

            ' Zeroing both counters of the list is what disables export (when the other list has
            ' no OK rows) and clears this list's NG text once pSubFormReDraw runs below.
            m_List1OKcnt = 0
            m_List1NGcnt = 0
        Else
            dgvList2.DataSource = Nothing
            txtErr2.Text = ""

            m_List2OKcnt = 0
            m_List2NGcnt = 0
        End If

        pSubFormReDraw()
    End Sub
#End Region

#Region " CSV読込 "
    ''' <summary>
    ''' CSVを読込み対象のDGVを再描画する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReadCSV_Click(sender As Object, e As EventArgs) Handles btnReadCSV1.Click, btnReadCSV2.Click
        ' Both buttons share this handler. Only btnReadCSV1 loads the employee list, and every
        ' other sender goes through mnuItemCsv2_Click to the family list.
        If sender.name = "btnReadCSV1" Then
            mnuItemCsv1_Click(sender, e)
        Else
            mnuItemCsv2_Click(sender, e)
        End If
    End Sub
#End Region

#Region " Excel出力 "
    ''' <summary>
    ''' Excel出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExcelOut_Click(sender As Object, e As EventArgs) Handles btnExcelOut.Click
        ' The button and the menu item run the same export. pSubFormReDraw always sets their
        ' enabled states together, so they cannot disagree.
        mnuItemExcel_Click(sender, e)
    End Sub
#End Region

#Region " エラー情報の色設定 "
    ''' <summary>
    ''' 不適要素の色変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvList1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvList1.CellFormatting, dgvList2.CellFormatting
        ' Only the displayed value and the colour change here; the bound DataTable keeps the
        ' marker, which is why the export strips the markers again. The error marker is tested
        ' first. A cell with no marker keeps the default style set in sReDraw.
        If e.Value.ToString.IndexOf(CON_ERROR_MARK) > -1 Then
            e.Value = e.Value.ToString.Replace(CON_ERROR_MARK, "")
            ' A marked cell is shown without its marker. An empty required field appears as an
            ' empty red cell, and "@Error@ABC" shows as "ABC" on red.
            e.CellStyle.BackColor = Color.Red
        ElseIf e.Value.ToString.IndexOf(CON_NONE_MARK) > -1 Then
            e.Value = e.Value.ToString.Replace(CON_NONE_MARK, "")
            ' Not-applicable cells hold only the none marker, so once it is removed they display
            ' empty on grey.
            e.CellStyle.BackColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Ticking the box allows export even with NG rows, so the enabled state is recomputed as soon
    ''' as the box changes.
    ''' </summary>
    Private Sub chkExcel_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcel.CheckedChanged
        pSubFormReDraw()
    End Sub
#End Region

#Region " メニュー "
    Private Sub mnuItemTemplate_Click(sender As Object, e As EventArgs) Handles mnuItemTemplate.Click
        '存在チェック
        If IO.File.Exists(m_strTemplateFile) = True Then
            MessageBox.Show("テンプレートファイルは特別な事情が無い限り、変更・修正を行わないでください", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Process.Start on a file path opens the file with the program Windows associates with
            ' its extension, so the template opens in that program.
            System.Diagnostics.Process.Start(m_strTemplateFile)
        Else
            MessageBox.Show("テンプレートファイル(template.xlsx)が存在しません。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub mnuItemEnd_Click(sender As Object, e As EventArgs) Handles mnuItemEnd.Click
        Me.Close()
    End Sub

    Private Sub mnuItemCsv1_Click(sender As Object, e As EventArgs) Handles mnuItemCsv1.Click
        Dim strCsvPath = ""         'csvパス

        'ファイル選択
        Dim dlgOpen As New OpenFileDialog()
        dlgOpen.Filter = "csvﾌｧｲﾙ|*.csv|すべてのファイル|*.*"
        ' Only an OK result sets the path. A cancel leaves it empty, and the check below then
        ' returns before the current list is touched.
        If dlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strCsvPath = dlgOpen.FileName
        End If
        ' The dialog is disposed right after its file name has been copied out, before the CSV
        ' load, which may take long, starts.
        dlgOpen.Dispose()

        'csvファイル読込
        If strCsvPath = "" Then Exit Sub
        ' The mode text must equal "従業員情報" exactly for pSubReadCSV to take the employee branches,
        ' use txtErr1 and bind dgvList1.
        pSubReadCSV("従業員情報", strCsvPath)
    End Sub

    Private Sub mnuItemCsv2_Click(sender As Object, e As EventArgs) Handles mnuItemCsv2.Click
        Dim strCsvPath = ""         'csvパス

        'ファイル選択
        Dim dlgOpen As New OpenFileDialog()
        dlgOpen.Filter = "csvﾌｧｲﾙ|*.csv|すべてのファイル|*.*"
        If dlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strCsvPath = dlgOpen.FileName
        End If
        dlgOpen.Dispose()

        'csvファイル読込
        If strCsvPath = "" Then Exit Sub
        ' Any mode text other than "従業員情報" is treated as the family list, so this literal only has
        ' to differ from the employee one.
        pSubReadCSV("家族情報", strCsvPath)
    End Sub

    Private Sub mnuItemExcel_Click(sender As Object, e As EventArgs) Handles mnuItemExcel.Click
        '存在チェック
        If IO.File.Exists(m_strTemplateFile) = False Then
            ' The template is checked before the output dialog opens, so no output name is
            ' requested when the file to copy from is absent.
            MessageBox.Show("テンプレートファイル(template.xlsx)が存在しません。", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' An open-file dialog with CheckFileExists and CheckPathExists switched off serves as a
        ' save dialog here. The user may type the name of a file that does not exist yet.
        Dim openDia As New OpenFileDialog()
        Dim strXlsxFile As String = String.Empty

        openDia.FileName = String.Empty
        openDia.InitialDirectory = String.Empty
        openDia.Filter = "Excelファイル(*.xlsx)|*.xlsx"
        openDia.FilterIndex = 1
        openDia.Title = "出力するExcelファイル名を入力してください"
        openDia.RestoreDirectory = True
        openDia.CheckFileExists = False
        openDia.CheckPathExists = False

        Dim dlgResult As DialogResult = openDia.ShowDialog()
        ' The chosen name is read before Dispose. On cancel it is ignored, because of the
        ' DialogResult test below.
        strXlsxFile = openDia.FileName
        openDia.Dispose()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            ' An existing file is replaced only after a Yes. No returns before the cursor or the
            ' labels change.
            If System.IO.File.Exists(strXlsxFile) Then
                If MessageBox.Show("上書きしますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Try
                ' The Finally block puts the cursor back and hides the progress bar, whatever
                ' happens between here and there.
                Cursor.Current = Cursors.WaitCursor
                lblStatusKensuOK.Text = "出力中・・・"
                lblStatusKensuNG.Text = ""

                ' Clone copies the schema columns of m_dtList but no rows. The result is an empty
                ' table with the same column order the grids use.
                Dim dtWork As DataTable = m_dtList.Clone

                'DGV1の反映
                For intRowCnt As Integer = 0 To dgvList1.RowCount - 1
                    ' Employee rows come first and family rows follow in the same table. Each grid
                    ' cell goes to the column at the same position, which lines up because both
                    ' grids are bound to clones of m_dtList. A grid with no data source has zero
                    ' rows and adds nothing.
                    Dim dr As DataRow = dtWork.NewRow
                    For intClmCnt As Integer = 0 To dgvList1.ColumnCount - 1
                        ' Both markers are removed, so "@Error@ABC" is exported as "ABC" and
                        ' "@None@" as an empty string. When the override checkbox allowed export,
                        ' failing values therefore reach the Excel file without any mark.
                        dr(intClmCnt) = dgvList1.Rows(intRowCnt).Cells(intClmCnt).Value.ToString.Replace(CON_ERROR_MARK, "").Replace(CON_NONE_MARK, "")
                    Next
                    dtWork.Rows.Add(dr)
                Next

                'DGV2の反映
                For intRowCnt As Integer = 0 To dgvList2.RowCount - 1
                    Dim dr As DataRow = dtWork.NewRow
                    For intClmCnt As Integer = 0 To dgvList2.ColumnCount - 1
                        dr(intClmCnt) = dgvList2.Rows(intRowCnt).Cells(intClmCnt).Value.ToString.Replace(CON_ERROR_MARK, "").Replace(CON_NONE_MARK, "")
                    Next
                    dtWork.Rows.Add(dr)
                Next

                ' clsExcel.fOut receives the template path, the output path and the combined
                ' table. A False result shows the failure message, while an exception goes to the
                ' Catch below.
                If clsExcel.fOut(m_strTemplateFile, strXlsxFile, dtWork) = True Then
                    MessageBox.Show("Excel出力を完了しました。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If chkExcelOpen.Checked = True Then
                        ' The finished file is opened with its associated program only when
                        ' chkExcelOpen is ticked.
                        System.Diagnostics.Process.Start(strXlsxFile)
                    End If
                Else
                    MessageBox.Show("Excel出力に失敗しました。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            Catch ex As Exception
                ' The full exception text goes to the error log, while the labels and the message
                ' box show only ex.Message.
                clsStreamWriter.fERRLOG(ex.ToString)
                lblStatusKensuOK.Text = "エラー"
                lblStatusKensuNG.Text = ex.Message
                Dim strMessage As String = String.Format("エラー:{0}{1}", vbCrLf, ex.Message)
                MessageBox.Show(strMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The Finally block also runs pSubFormReDraw, which rewrites both status labels.
                ' This replaces "出力中・・・" and also the error text the Catch just wrote.
                Cursor.Current = Cursors.Default
                proBar.Visible = False
                pSubFormReDraw()
            End Try
        End If
    End Sub

    Private Sub mnuItemVersion_Click(sender As Object, e As EventArgs) Handles mnuItemVersion.Click
        ' The version is saved before the dialog opens, so a change made inside it can be detected
        ' after it closes.
        Dim strBackupVer As String = SCom.m_Ver

        Dim frm1 As New frmVersion
        frm1.ShowDialog(Me)
        frm1.Dispose()

        ' On a version change, both lists are emptied before pInit rebuilds the schema. Otherwise
        ' rows bound under the old column set would be copied by position into the new one at
        ' export. pInit then calls pSubFormReDraw, which sees the zeroed counters.
        If strBackupVer <> SCom.m_Ver Then
            dgvList1.DataSource = Nothing
            txtErr1.Text = ""
            m_List1OKcnt = 0
            m_List1NGcnt = 0

            dgvList2.DataSource = Nothing
            txtErr2.Text = ""
            m_List2OKcnt = 0
            m_List2NGcnt = 0

            pInit()
        End If
    End Sub
#End Region

#Region "csv読込み処理"
    ''' <summary>
    ''' csvファイルを読込む処理
    ''' </summary>
    ''' <param name="pstrMode"></param>
    ''' <param name="pCsvPath"></param>
    ''' <remarks></remarks>
    Private Sub pSubReadCSV(pstrMode As String, pCsvPath As String)
        ' Reads one CSV into one list. The mode picks the error box, counters and grid that
        ' receive the result, and SCom.m_Ver picks the column mapping. Every source row is added
        ' even when it fails, with its failures marked in the cells and described in the error
        ' box.
        Try
            ' The label text, the bar set to 20 and DoEvents let the window repaint before the
            ' file is read. The bar is hidden again in Finally.
            Cursor.Current = Cursors.WaitCursor
            lblStatusKensuOK.Text = "検索中・・・"
            proBar.Visible = True
            proBar.Value = 20
            Application.DoEvents()

            ' Counted locally and copied into the form fields only after every row has been
            ' processed. An exception part-way through leaves the fields at the zeros set just
            ' below.
            Dim intOK As Long = 0

            Dim intNG As Long = 0

            Dim txtErrSub As TextBox

            ' Only this list's counters and error box are reset. The other list keeps its rows,
            ' messages and counts.
            If pstrMode = "従業員情報" Then
                txtErrSub = txtErr1
                m_List1OKcnt = 0
                m_List1NGcnt = 0
            Else
                txtErrSub = txtErr2
                m_List2OKcnt = 0
                m_List2NGcnt = 0
            End If

            ' Clearing the box also matters for the OK/NG test after each row, which compares the
            ' box text with the accumulated messages.
            txtErrSub.Text = "" 'エラー内容のクリア

            '■文字コードの自動認識
            Dim dtRead As DataTable = SCom.ReadCSV(True, pCsvPath, ",", True)

            ' The employee CSV needs at least 493 columns and the family CSV at least 39 (45 for
            ' Ver.4, whose rules read up to column index 44). A file with fewer is rejected before
            ' any row is read; extra columns are accepted.
            Dim intCnt As Integer = 0
            If pstrMode = "従業員情報" Then
                intCnt = CON_COLUMNS_CNT1
            ElseIf SCom.m_Ver = "Ver.4" Then
                intCnt = CON_COLUMNS_CNT2_VER4
            Else
                intCnt = CON_COLUMNS_CNT2
            End If
            '項目数チェック
            If dtRead.Columns.Count < intCnt Then
                ' The message states the required column count, for example "■全493列" for an
                ' employee file.
                Dim strMessage As String = String.Format("{0}{1}", "csvファイルのフォーマットが異なります。", vbCrLf) _
                                                & String.Format("■全{0}列{1}", intCnt, vbCrLf)
                MessageBox.Show(strMessage, "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Exit Sub inside the Try still runs the Finally block, so pSubFormReDraw runs
                ' with this list's counters already zeroed above.
                Exit Sub
            End If

            Dim dr As DataRow = Nothing
            ' A fresh clone for each load. Rows built into it are bound to the grid only after the
            ' loop ends, so the grid shows nothing new until every row is done.
            Dim dtTemp As DataTable = m_dtList.Clone
            ' Collects the messages for all rows in order. Each message carries the 1-based
            ' position of the row in the table read, for example "【3行目】(姓):必須項目です。".
            Dim strErr1 As String = ""
            For intRowCnt As Integer = 0 To dtRead.Rows.Count - 1
                dr = dtTemp.NewRow

                Dim strTemp As String
                Dim strChk As String
                Dim arrWorkKana() As String
                Dim arrChk() As String
                ' Four mappings follow: Ver.19 employee, Ver.19 family, Ver.4 employee and Ver.4
                ' family. Each one assigns every column of its version's schema, from a source
                ' column by zero-based index or with the none marker. The grid formatter and the
                ' export can therefore call ToString on every cell.
                If SCom.m_Ver = "Ver.19" Then
                    If pstrMode = "従業員情報" Then
                        '従業員番号(必須だが設定) (50byte)
                        strTemp = dtRead.Rows(intRowCnt).Item(1).ToString
                        ' The employee number comes from source index 1. It is required and may
                        ' have at most 50 characters.
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "従業員番号", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        ElseIf strTemp.Length > 50 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "従業員番号", 50, vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        '6桁0パディング(Integer を超える桁数の数字も Decimal で変換する)
                        If IsNumeric(strTemp) = True Then
                            ' Numeric values are zero-padded to at least six digits: "123" becomes
                            ' "000123", and "1234567" stays "1234567". A value already carrying
                            ' the error marker is not numeric, so an empty or over-long number is
                            ' never padded.
                            strTemp = String.Format("{0:000000}", CDec(strTemp))
                        End If
                        dr.Item("従業員番号") = strTemp

                        '続柄□
                        arrChk = New String() {"本人",
                                       "夫",
                                       "妻",
                                       "父", "母", "子", "兄", "弟", "姉", "妹", "祖父", "祖母", "孫",
                                       "その他"}
                        ' Every Ver.19 employee row gets 本人, which is in the list, so this check
                        ' adds no message for these rows.
                        strTemp = "本人"
                        If Array.IndexOf(arrChk, strTemp) = -1 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "続柄", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        dr.Item("続柄") = strTemp

                        '姓/名
                        Dim strSei As String = ""
                        Dim strMei As String = ""
                        ' Surname and given name share one source field, index 3, and are
                        ' separated by a space.
                        strTemp = dtRead.Rows(intRowCnt).Item(3).ToString
                        If strTemp = "" Then
                            strSei = strTemp
                            strMei = ""
                        Else
                            ' The full-width space is tried first. Only when that yields fewer
                            ' than two parts is the text split on the half-width space instead.
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            ' Exactly two parts fill both names. Any other count puts the first
                            ' part in the surname and leaves the given name empty, which then
                            ' fails as required. For example, "AA BB" gives AA and BB, while "AA
                            ' BB" with two half-width spaces gives three parts and an empty given
                            ' name.
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        ' The surname is required and limited to 20 characters. The marker is
                        ' added after the length is measured, so it never counts towards the
                        ' limit.
                        If strSei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "姓", vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        ElseIf strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓") = strSei

                        If strMei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "名", vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        ElseIf strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名") = strMei

                        '姓/名(フリガナ)
                        strSei = ""
                        strMei = ""
                        ' Kana names come from source index 4 and are optional. Only the
                        ' 20-character limit applies, and an empty field stays empty without a
                        ' message.
                        strTemp = dtRead.Rows(intRowCnt).Item(4).ToString
                        If strTemp = "" Then
                            strSei = ""
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓 (カナ)", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        ' StrConv with VbStrConv.Wide and locale &H411 (Japanese) turns half-width
                        ' characters, katakana included, into their full-width forms. The length
                        ' was measured before this conversion.
                        dr.Item("姓 (カナ)") = StrConv(strSei, VbStrConv.Wide, &H411)

                        If strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名 (カナ)", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名 (カナ)") = StrConv(strMei, VbStrConv.Wide, &H411)

                        '性別□
                        arrChk = New String() {"男", "女"}
                        ' Source index 5. Each "1" becomes 男 and each "2" becomes 女 before the
                        ' check, so "1" passes as 男 while "12" becomes "男女" and fails. An empty
                        ' value passes unchanged.
                        strTemp = dtRead.Rows(intRowCnt).Item(5).ToString
                        strTemp = strTemp.Replace("1", "男")
                        strTemp = strTemp.Replace("2", "女")
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "性別", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("性別") = strTemp

                        '生年月日(必須だが設定)
                        strTemp = dtRead.Rows(intRowCnt).Item(6).ToString
                        ' The birth date is required. A value accepted by IsDate is parsed by
                        ' CDate under the current culture and rewritten as yyyy/MM/dd, so a
                        ' one-digit month or day gains a leading zero.
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        Else
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("生年月日") = strTemp

                        '郵便番号
                        strTemp = dtRead.Rows(intRowCnt).Item(7).ToString
                        ' Source index 7. An empty postal code is accepted, and any other value
                        ' must pass SCom.IsPostalCode.
                        If strTemp <> "" Then
                            If SCom.IsPostalCode(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "郵便番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("郵便番号") = strTemp

                        '都道府県
                        strTemp = dtRead.Rows(intRowCnt).Item(8).ToString
                        ' The pattern has three groups. The first is the prefecture: two
                        ' characters, an optional third, then one of 都道府県, so three- and
                        ' four-character names such as 東京都 and 神奈川県 both fit. The second is the
                        ' city part: a 郡 followed by 町 or 村, a 市 followed by 区 or 町, or text up to
                        ' a 市区町村 character. The third is all remaining text.
                        strChk = "(...??[都道府県])(.+?郡.+?[町村]|.+?市.+?区|.+?市.+?町|.+?[市区町村])(.+)"
                        ' Regex.Split includes captured groups in its result. "東京都" + "○○区" +
                        ' "1-2-3" yields {"", "東京都", "○○区", "1-2-3", ""}, and indexes 1, 2 and 3
                        ' feed the prefecture, city and street columns.
                        arrWorkKana = System.Text.RegularExpressions.Regex.Split(strTemp, strChk)
                        arrChk = New String() {"北海道",
                   "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県", "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県",
                   "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", "静岡県", "愛知県", "三重県",
                   "滋賀県", "京都府", "大阪府", "兵庫県", "奈良県", "和歌山県",
                   "鳥取県", "島根県", "岡山県", "広島県", "山口県",
                   "徳島県", "香川県", "愛媛県", "高知県",
                   "福岡県", "佐賀県", "長崎県", "熊本県", "大分県", "宮崎県", "鹿児島県",
                   "沖縄県"}
                        ' An address the pattern does not match yields a one-element array holding
                        ' the original text. The prefecture, city and street then all stay empty
                        ' and no message is added.
                        If arrWorkKana.Length < 2 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(1)
                        End If
                        ' A captured prefecture that is not one of the 47 names in arrChk is
                        ' marked as an error. An empty one is accepted.
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "都道府県", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("都道府県") = strTemp

                        '市区郡及び町村名
                        If arrWorkKana.Length < 3 Then
                            strTemp = ""
                        Else
                            ' The city part is index 2 of the split result and is limited to 100
                            ' characters.
                            strTemp = arrWorkKana(2)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名") = strTemp

                        '住所：丁目・番地
                        If arrWorkKana.Length < 4 Then
                            strTemp = ""
                        Else
                            ' Index 3 holds everything after the city part, so the block number
                            ' and any building name written in the same source field stay together
                            ' in this column.
                            strTemp = arrWorkKana(3)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：丁目・番地", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("丁目・番地") = strTemp

                        '住所：アパート・マンション名等
                        strTemp = dtRead.Rows(intRowCnt).Item(9).ToString
                        ' The building name comes from its own source field, index 9, and only its
                        ' length is checked.
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：アパート・マンション名等", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("アパート・マンション名等") = strTemp

                        '市区郡及び町村名 (カナ)
                        strTemp = dtRead.Rows(intRowCnt).Item(10).ToString
                        ' pFncDelKenKana removes prefecture readings from the kana city text, and
                        ' the result is widened again. The 100-character limit is therefore
                        ' measured on the full-width form.
                        strTemp = pFncDelKenKana(strTemp)
                        strTemp = StrConv(strTemp, VbStrConv.Wide, &H411)
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名 (カナ)", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名 (カナ)") = strTemp
                        '住所：丁目・番地 (カナ)
                        dr.Item("丁目・番地 (カナ)") = CON_NONE_MARK
                        dr.Item("アパート・マンション名等 (カナ)") = CON_NONE_MARK

                        '電話番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(11).ToString
                        ' Source index 11. When not empty, the value must pass SCom.IsTelNo.
                        If strTemp <> "" Then
                            If SCom.IsTelNo(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。{2}", intRowCnt + 1, "電話番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("電話番号") = strTemp

                        '基礎年金番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(45).ToString
                        ' Source index 45. A present value must be exactly 10 characters; which
                        ' characters they are is not checked.
                        If strTemp <> "" Then
                            If strTemp.Length <> 10 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):10桁固定です。{2}", intRowCnt + 1, "基礎年金番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("基礎年金番号") = strTemp

                        '入社年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(12).ToString
                        ' The hire date (index 12) and leave date (index 13) are optional. Present
                        ' values must parse as dates and are normalised to yyyy/MM/dd.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "入社年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("入社年月日") = strTemp
                        '退職年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(13).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "退職年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("退職年月日") = strTemp

                        '育児休業期間 (開始)
                        strTemp = dtRead.Rows(intRowCnt).Item(31).ToString
                        ' The childcare leave start and end come from indices 31 and 32 and are
                        ' checked independently; the two dates are never compared with each other.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "育児休業期間 (開始)", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("育児休業期間 (開始)") = strTemp
                        '育児休業期間 (終了)
                        strTemp = dtRead.Rows(intRowCnt).Item(32).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "育児休業期間 (終了)", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("育児休業期間 (終了)") = strTemp

                        '出産年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(332).ToString
                        ' Source index 332 supplies the childbirth date, under the same optional
                        ' date rule.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "出産年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("出産年月日") = strTemp

                        '在留期間
                        strTemp = dtRead.Rows(intRowCnt).Item(232).ToString
                        ' Source index 232. The residence period is checked and formatted as a
                        ' single date.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "在留期間", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("在留期間") = strTemp

                        '健康保険 加入区分□
                        strTemp = dtRead.Rows(intRowCnt).Item(48).ToString
                        ' Any non-empty value in source index 48 sets the enrolment text to
                        ' 加入している, and an empty one leaves it empty. The same index supplies the
                        ' acquisition date just below, so one source date both marks enrolment and
                        ' fills the date column.
                        If strTemp <> "" Then
                            strTemp = "加入している"
                        End If
                        dr.Item("健康保険 加入区分") = strTemp

                        '健康保険 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(48).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "健康保険 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("健康保険 資格取得年月日") = strTemp

                        '健康保険 資格喪失年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(50).ToString
                        ' The loss dates come from index 50 (health insurance) and index 51
                        ' (pension). They are read independently of the acquisition dates.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "健康保険 資格喪失年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("健康保険 資格喪失年月日") = strTemp

                        '健康保険被保険者証番号
                        strTemp = dtRead.Rows(intRowCnt).Item(44).ToString
                        ' Source index 44. Up to 8 characters are accepted; their content is not
                        ' checked.
                        If strTemp <> "" Then
                            If strTemp.Length > 8 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～8桁です。{2}", intRowCnt + 1, "健康保険被保険者証番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("健康保険被保険者証番号") = strTemp

                        '厚生年金 加入区分□
                        strTemp = dtRead.Rows(intRowCnt).Item(49).ToString
                        ' Works like the health insurance pair: source index 49 gives both the
                        ' enrolment text and, below, the acquisition date.
                        If strTemp <> "" Then
                            strTemp = "加入している"
                        End If
                        dr.Item("厚生年金 加入区分") = strTemp

                        '厚生年金 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(49).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "厚生年金 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("厚生年金 資格取得年月日") = strTemp

                        '厚生年金 資格喪失年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(51).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "厚生年金 資格喪失年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("厚生年金 資格喪失年月日") = strTemp

                        '厚生年金整理番号
                        strTemp = dtRead.Rows(intRowCnt).Item(140).ToString
                        ' Source index 140. Values of up to six characters pass without further
                        ' checks.
                        If strTemp <> "" Then
                            ' Longer values are accepted only when the text before the last six
                            ' characters parses as an integer equal to zero. "00123456" leaves
                            ' prefix "00", which is zero, so "123456" is kept. "12123456" leaves
                            ' "12" and is marked. "ab123456" fails the parse and is marked.
                            If strTemp.Length > 6 Then
                                Dim intwork6 As Integer = 0
                                Dim strwork6 As String = ""
                                strwork6 = strTemp.Replace(strTemp.Substring(strTemp.Length - 6), "")
                                If Integer.TryParse(strwork6, intwork6) = True Then
                                    If CDbl(strwork6) = 0 Then
                                        strTemp = strTemp.Substring(strTemp.Length - 6)
                                    Else
                                        strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～6桁です。{2}", intRowCnt + 1, "厚生年金整理番号", vbCrLf)
                                        strTemp = CON_ERROR_MARK & strTemp
                                    End If
                                Else
                                    strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～6桁です。{2}", intRowCnt + 1, "厚生年金整理番号", vbCrLf)
                                    strTemp = CON_ERROR_MARK & strTemp
                                End If
                            End If
                        End If
                        dr.Item("厚生年金整理番号") = strTemp

                        '改定年月
                        strTemp = dtRead.Rows(intRowCnt).Item(104).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "改定年月", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                ' The revision month keeps only year and month, so a full date
                                ' parsed by CDate is written as yyyy/MM and its day is dropped.
                                strTemp = CDate(strTemp).ToString("yyyy/MM")
                            End If
                        End If
                        dr.Item("改定年月") = strTemp

                        '標準報酬月額
                        strTemp = dtRead.Rows(intRowCnt).Item(124).ToString
                        ' Numeric input is multiplied by 1000 before the length rule, and the
                        ' Long result is turned back into a string implicitly. Example: "300"
                        ' becomes 300000 (six digits, accepted) and "10000" becomes 10000000
                        ' (eight digits, flagged), as does an input above the Integer range.
                        ' Non-numeric text is kept as it is and only its length is checked.
                        If IsNumeric(strTemp) = True Then
                            strTemp = CLng(strTemp) * 1000
                        End If
                        If strTemp <> "" Then
                            If strTemp.Length > 7 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～7桁です。{2}", intRowCnt + 1, "標準報酬月額", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("標準報酬月額") = strTemp

                        '雇用保険 加入区分□
                        strTemp = dtRead.Rows(intRowCnt).Item(200).ToString
                        ' Source index 200 gives the employment insurance enrolment text and,
                        ' below, the acquisition date. Index 206 gives the separation date.
                        If strTemp <> "" Then
                            strTemp = "加入している"
                        End If
                        dr.Item("雇用保険 加入区分") = strTemp

                        '雇用保険 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(200).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "雇用保険 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("雇用保険 資格取得年月日") = strTemp

                        '離職等年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(206).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "離職等年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("離職等年月日") = strTemp

                        '被保険者番号
                        strTemp = dtRead.Rows(intRowCnt).Item(198).ToString
                        ' Source index 198. Bare ten- and eleven-character values are hyphenated
                        ' before the pattern check: "1234567890" becomes "1234-567890", and
                        ' "12345678901" becomes "1234-567890-1". Values of any other length,
                        ' including an already hyphenated "1234-567890-1", reach the pattern
                        ' unchanged.
                        If strTemp.Length = 10 Then
                            '10桁だった場合は[XXXX-XXXXXX]に補正する。
                            strTemp = String.Format("{0}-{1}", strTemp.Substring(0, 4), strTemp.Substring(4, 6))
                        ElseIf strTemp.Length = 11 Then
                            '11桁だった場合は[XXXX-XXXXXX-X]に補正する。
                            strTemp = String.Format("{0}-{1}-{2}", strTemp.Substring(0, 4), strTemp.Substring(4, 6), strTemp.Substring(10, 1))
                        End If
                        If strTemp <> "" Then
                            ' The pattern accepts four digits, a hyphen and six digits, optionally
                            ' followed by a hyphen and one more digit. A ten-character value
                            ' containing letters is hyphenated above and then fails here; for
                            ' example, "12AB567890" becomes "12AB-567890" and is marked.
                            Dim regex1 As New Regex("^\d\d\d\d-\d\d\d\d\d\d-\d$|^\d\d\d\d-\d\d\d\d\d\d$")
                            If regex1.IsMatch(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。([XXXX-XXXXXX-X]または[XXXX-XXXXXX]){2}", intRowCnt + 1, "被保険者番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("被保険者番号") = strTemp

                        '扶養者異動届 2021/01/18
                        dr.Item("扶：続柄詳細") = CON_NONE_MARK
                        dr.Item("扶：扶養になった日") = CON_NONE_MARK
                        dr.Item("扶：扶養から除かれた日") = CON_NONE_MARK

                    Else
                        '従業員番号(必須だが設定) (50byte)
                        strTemp = dtRead.Rows(intRowCnt).Item(1).ToString
                        ' For family rows the employee number also comes from source index 1, but
                        ' it is not zero-padded as employee rows are.
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "従業員番号", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        ElseIf strTemp.Length > 50 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "従業員番号", 50, vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        dr.Item("従業員番号") = strTemp

                        '続柄□
                        arrChk = New String() {"本人",
                    "夫",
                    "妻",
                    "父", "母", "子", "兄", "弟", "姉", "妹", "祖父", "祖母", "孫",
                    "その他"}
                        ' Source index 13. 長男, 次男, 三男, 長女, 次女 and 三女 are replaced by 子, and the
                        ' result must be one of the 14 values in arrChk. An empty relationship is
                        ' not in that list, so it is marked as invalid.
                        strTemp = dtRead.Rows(intRowCnt).Item(13).ToString
                        strTemp = strTemp.Replace("長男", "子").Replace("次男", "子").Replace("三男", "子")
                        strTemp = strTemp.Replace("長女", "子").Replace("次女", "子").Replace("三女", "子")
                        If Array.IndexOf(arrChk, strTemp) = -1 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "続柄", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        dr.Item("続柄") = strTemp

                        '姓/名
                        Dim strSei As String = ""
                        Dim strMei As String = ""
                        ' The family member's name is source index 5 and is split exactly as
                        ' employee names are.
                        strTemp = dtRead.Rows(intRowCnt).Item(5).ToString
                        If strTemp = "" Then
                            strSei = strTemp
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "姓", vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        ElseIf strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓") = strSei

                        If strMei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "名", vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        ElseIf strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名") = strMei

                        '姓/名(フリガナ)
                        strSei = ""
                        strMei = ""
                        strTemp = dtRead.Rows(intRowCnt).Item(6).ToString
                        ' Two half-width spaces in a row are first reduced to one, so a kana name
                        ' typed with a double space still splits into two parts. A run of three
                        ' spaces reduces only to two and still gives three parts.
                        strTemp = strTemp.Replace("  ", " ")
                        If strTemp = "" Then
                            strSei = ""
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓 (カナ)", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓 (カナ)") = StrConv(strSei, VbStrConv.Wide, &H411)

                        If strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名 (カナ)", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名 (カナ)") = StrConv(strMei, VbStrConv.Wide, &H411)

                        '性別□
                        arrChk = New String() {"男", "女"}
                        ' Family gender is source index 12 and the birth date index 11, under the
                        ' same rules as for employees; the birth date is required here as well.
                        strTemp = dtRead.Rows(intRowCnt).Item(12).ToString
                        strTemp = strTemp.Replace("1", "男")
                        strTemp = strTemp.Replace("2", "女")
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "性別", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("性別") = strTemp

                        '生年月日(必須だが設定)
                        strTemp = dtRead.Rows(intRowCnt).Item(11).ToString
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        Else
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("生年月日") = strTemp

                        '郵便番号
                        strTemp = dtRead.Rows(intRowCnt).Item(7).ToString
                        ' The postal code, address and building name come from indices 7, 8 and 9,
                        ' the same indices the Ver.19 employee mapping uses.
                        If strTemp <> "" Then
                            If SCom.IsPostalCode(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "郵便番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("郵便番号") = strTemp

                        '都道府県
                        strTemp = dtRead.Rows(intRowCnt).Item(8).ToString
                        strChk = "(...??[都道府県])(.+?郡.+?[町村]|.+?市.+?区|.+?市.+?町|.+?[市区町村])(.+)"
                        arrWorkKana = System.Text.RegularExpressions.Regex.Split(strTemp, strChk)
                        arrChk = New String() {"北海道",
                   "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県", "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県",
                   "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", "静岡県", "愛知県", "三重県",
                   "滋賀県", "京都府", "大阪府", "兵庫県", "奈良県", "和歌山県",
                   "鳥取県", "島根県", "岡山県", "広島県", "山口県",
                   "徳島県", "香川県", "愛媛県", "高知県",
                   "福岡県", "佐賀県", "長崎県", "熊本県", "大分県", "宮崎県", "鹿児島県",
                   "沖縄県"}
                        If arrWorkKana.Length < 2 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(1)
                        End If
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "都道府県", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("都道府県") = strTemp

                        '市区郡及び町村名
                        If arrWorkKana.Length < 3 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(2)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名") = strTemp

                        '住所：丁目・番地
                        If arrWorkKana.Length < 4 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(3)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：丁目・番地", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("丁目・番地") = strTemp

                        '住所：アパート・マンション名等
                        strTemp = dtRead.Rows(intRowCnt).Item(9).ToString
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：アパート・マンション名等", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("アパート・マンション名等") = strTemp

                        '住所：丁目・番地 (カナ)
                        dr.Item("市区郡及び町村名 (カナ)") = CON_NONE_MARK
                        dr.Item("丁目・番地 (カナ)") = CON_NONE_MARK
                        dr.Item("アパート・マンション名等 (カナ)") = CON_NONE_MARK

                        '電話番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(10).ToString
                        ' Family phone numbers come from source index 10 and must pass
                        ' SCom.IsTelNo when present.
                        If strTemp <> "" Then
                            If SCom.IsTelNo(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "電話番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("電話番号") = strTemp

                        '基礎年金番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(27) & dtRead.Rows(intRowCnt).Item(28)
                        ' The basic pension number is built from the text of source indices 27 and
                        ' 28. For example, "1234" and "567890" give "1234567890", which passes the
                        ' 10-character rule, and two empty parts give an empty value with no
                        ' message.
                        If strTemp <> "" Then
                            If strTemp.Length <> 10 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):10桁固定です。{2}", intRowCnt + 1, "基礎年金番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("基礎年金番号") = strTemp

                        '入社年月日
                        '退職年月日
                        dr.Item("入社年月日") = CON_NONE_MARK
                        dr.Item("退職年月日") = CON_NONE_MARK

                        '育児休業期間 (開始)
                        '育児休業期間 (終了)
                        dr.Item("育児休業期間 (開始)") = CON_NONE_MARK
                        dr.Item("育児休業期間 (終了)") = CON_NONE_MARK

                        '出産年月日
                        '在留期間
                        dr.Item("出産年月日") = CON_NONE_MARK
                        dr.Item("在留期間") = CON_NONE_MARK

                        '健康保険 加入区分□
                        '健康保険 資格取得年月日
                        '健康保険 資格喪失年月日
                        '健康保険被保険者証番号
                        dr.Item("健康保険 加入区分") = CON_NONE_MARK
                        dr.Item("健康保険 資格取得年月日") = CON_NONE_MARK
                        dr.Item("健康保険 資格喪失年月日") = CON_NONE_MARK
                        dr.Item("健康保険被保険者証番号") = CON_NONE_MARK
                        '厚生年金 加入区分□
                        '厚生年金 資格取得年月日
                        '厚生年金 資格喪失年月日
                        '厚生年金整理番号
                        dr.Item("厚生年金 加入区分") = CON_NONE_MARK
                        dr.Item("厚生年金 資格取得年月日") = CON_NONE_MARK
                        dr.Item("厚生年金 資格喪失年月日") = CON_NONE_MARK
                        dr.Item("厚生年金整理番号") = CON_NONE_MARK
                        '改定年月
                        dr.Item("改定年月") = CON_NONE_MARK
                        '標準報酬月額
                        dr.Item("標準報酬月額") = CON_NONE_MARK
                        '雇用保険 加入区分□
                        '雇用保険 資格取得年月日
                        '離職等年月日
                        dr.Item("雇用保険 加入区分") = CON_NONE_MARK
                        dr.Item("雇用保険 資格取得年月日") = CON_NONE_MARK
                        dr.Item("離職等年月日") = CON_NONE_MARK
                        '被保険者番号
                        dr.Item("被保険者番号") = CON_NONE_MARK

                        '扶養者異動届 2021/01/18
                        '扶：続柄詳細
                        strTemp = dtRead.Rows(intRowCnt).Item(13).ToString
                        ' The relationship detail keeps the raw text of index 13, so a value such
                        ' as 長男 survives here even though the 続柄 column holds 子.
                        dr.Item("扶：続柄詳細") = strTemp
                        '扶：扶養になった日
                        strTemp = dtRead.Rows(intRowCnt).Item(17).ToString
                        ' Indices 17 and 18 give the dates the person became and stopped being a
                        ' dependant. Both are optional and normalised to yyyy/MM/dd.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "扶：扶養になった日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("扶：扶養になった日") = strTemp
                        '扶：扶養から除かれた日
                        strTemp = dtRead.Rows(intRowCnt).Item(18).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "扶：扶養から除かれた日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("扶：扶養から除かれた日") = strTemp
                    End If
                ElseIf SCom.m_Ver = "Ver.4" Then
                    ' Ver.4 employee files use other indices: the employee number is at index 2
                    ' and the birth date at index 6. There is no relationship value either; the 続柄
                    ' column gets the none marker instead of 本人.
                    If pstrMode = "従業員情報" Then
                        'NO　※今回は未使用
                        '従業員番号(必須だが仮設定) (50byte)
                        strTemp = dtRead.Rows(intRowCnt).Item(2).ToString
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "従業員番号", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        ElseIf strTemp.Length > 50 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "従業員番号", 50, vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        '6桁0パディング(Integer を超える桁数の数字も Decimal で変換する)
                        If IsNumeric(strTemp) = True Then
                            strTemp = String.Format("{0:000000}", CDec(strTemp))
                        End If
                        dr.Item("従業員番号") = strTemp

                        '続柄□
                        dr.Item("続柄") = CON_NONE_MARK

                        '生年月日(必須だが設定)
                        strTemp = dtRead.Rows(intRowCnt).Item(6).ToString
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        Else
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("生年月日") = strTemp

                        '姓/名
                        Dim strSei As String = ""
                        Dim strMei As String = ""
                        ' The names (indices 3 and 4), gender (5), postal code (7), address (8 and
                        ' 9) and kana city (10) use the same indices and rules as the Ver.19
                        ' employee mapping.
                        strTemp = dtRead.Rows(intRowCnt).Item(3).ToString
                        If strTemp = "" Then
                            strSei = strTemp
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "姓", vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        ElseIf strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓") = strSei

                        If strMei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "名", vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        ElseIf strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名") = strMei

                        '姓/名(フリガナ)
                        strSei = ""
                        strMei = ""
                        strTemp = dtRead.Rows(intRowCnt).Item(4).ToString
                        If strTemp = "" Then
                            strSei = ""
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓 (カナ)", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓 (カナ)") = StrConv(strSei, VbStrConv.Wide, &H411)

                        If strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名 (カナ)", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名 (カナ)") = StrConv(strMei, VbStrConv.Wide, &H411)

                        '性別□
                        arrChk = New String() {"男", "女"}
                        strTemp = dtRead.Rows(intRowCnt).Item(5).ToString
                        strTemp = strTemp.Replace("1", "男")
                        strTemp = strTemp.Replace("2", "女")
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "性別", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("性別") = strTemp

                        '郵便番号
                        strTemp = dtRead.Rows(intRowCnt).Item(7).ToString
                        If strTemp <> "" Then
                            If SCom.IsPostalCode(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "郵便番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("郵便番号") = strTemp

                        '都道府県
                        strTemp = dtRead.Rows(intRowCnt).Item(8).ToString
                        strChk = "(...??[都道府県])(.+?郡.+?[町村]|.+?市.+?区|.+?市.+?町|.+?[市区町村])(.+)"
                        arrWorkKana = System.Text.RegularExpressions.Regex.Split(strTemp, strChk)
                        arrChk = New String() {"北海道",
                   "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県", "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県",
                   "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", "静岡県", "愛知県", "三重県",
                   "滋賀県", "京都府", "大阪府", "兵庫県", "奈良県", "和歌山県",
                   "鳥取県", "島根県", "岡山県", "広島県", "山口県",
                   "徳島県", "香川県", "愛媛県", "高知県",
                   "福岡県", "佐賀県", "長崎県", "熊本県", "大分県", "宮崎県", "鹿児島県",
                   "沖縄県"}
                        If arrWorkKana.Length < 2 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(1)
                        End If
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "都道府県", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("都道府県") = strTemp

                        '市区郡及び町村名
                        If arrWorkKana.Length < 3 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(2)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名") = strTemp

                        '住所：丁目・番地
                        If arrWorkKana.Length < 4 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(3)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：丁目・番地", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("丁目・番地") = strTemp

                        '住所：アパート・マンション名等
                        strTemp = dtRead.Rows(intRowCnt).Item(9).ToString
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：アパート・マンション名等", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("アパート・マンション名等") = strTemp

                        '市区郡及び町村名 (カナ)
                        strTemp = dtRead.Rows(intRowCnt).Item(10).ToString
                        strTemp = pFncDelKenKana(strTemp)
                        strTemp = StrConv(strTemp, VbStrConv.Wide, &H411)
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名 (カナ)", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名 (カナ)") = strTemp
                        '住所：丁目・番地 (カナ)
                        dr.Item("丁目・番地 (カナ)") = CON_NONE_MARK
                        dr.Item("アパート・マンション名等 (カナ)") = CON_NONE_MARK

                        '電話番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(11).ToString
                        If strTemp <> "" Then
                            If SCom.IsTelNo(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。{2}", intRowCnt + 1, "電話番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        ' When index 11 is empty, index 12 serves as a second phone source. A
                        ' value from index 11 that fails the check already carries the marker and
                        ' so is not empty, which means the fallback is skipped for it.
                        If strTemp = "" Then
                            strTemp = dtRead.Rows(intRowCnt).Item(12).ToString
                            If strTemp <> "" Then
                                If SCom.IsTelNo(strTemp) = False Then
                                    strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。{2}", intRowCnt + 1, "電話番号", vbCrLf)
                                    strTemp = CON_ERROR_MARK & strTemp
                                End If
                            End If
                        End If
                        dr.Item("電話番号") = strTemp

                        'メールアドレス
                        strTemp = dtRead.Rows(intRowCnt).Item(14).ToString
                        If strTemp <> "" Then
                            ' Source index 14. A present address must pass
                            ' SCom.IsValidMailAddress.
                            If SCom.IsValidMailAddress(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。{2}", intRowCnt + 1, "メールアドレス", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("メールアドレス") = strTemp

                        '基礎年金番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(66).ToString
                        ' In Ver.4 employee files the basic pension number is at source index 66,
                        ' with the same 10-character rule.
                        If strTemp <> "" Then
                            If strTemp.Length <> 10 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):10桁固定です。{2}", intRowCnt + 1, "基礎年金番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("基礎年金番号") = strTemp

                        '入社年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(13).ToString
                        ' The hire date comes from index 13 and the leave date from index 15.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "入社年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("入社年月日") = strTemp
                        '退職年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(15).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "退職年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("退職年月日") = strTemp


                        '健康保険 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(67).ToString
                        ' The health insurance acquisition date, loss date and card number come
                        ' from indices 67, 69 and 65. The pension acquisition and loss dates come
                        ' from 68 and 70.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "健康保険 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("健康保険 資格取得年月日") = strTemp

                        '健康保険 資格喪失年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(69).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "健康保険 資格喪失年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("健康保険 資格喪失年月日") = strTemp

                        '健康保険被保険者証番号
                        strTemp = dtRead.Rows(intRowCnt).Item(65).ToString
                        If strTemp <> "" Then
                            If strTemp.Length > 8 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～8桁です。{2}", intRowCnt + 1, "健康保険被保険者証番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("健康保険被保険者証番号") = strTemp

                        '厚生年金 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(68).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "厚生年金 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("厚生年金 資格取得年月日") = strTemp

                        '厚生年金 資格喪失年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(70).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "厚生年金 資格喪失年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("厚生年金 資格喪失年月日") = strTemp

                        '厚生年金整理番号
                        strTemp = dtRead.Rows(intRowCnt).Item(220).ToString
                        ' Source index 220, with the same rule as Ver.19: up to six characters
                        ' pass, and longer values need a zero prefix before the last six
                        ' characters.
                        If strTemp <> "" Then
                            If strTemp.Length > 6 Then
                                Dim intwork6 As Integer = 0
                                Dim strwork6 As String = ""
                                strwork6 = strTemp.Replace(strTemp.Substring(strTemp.Length - 6), "")
                                If Integer.TryParse(strwork6, intwork6) = True Then
                                    If CDbl(strwork6) = 0 Then
                                        strTemp = strTemp.Substring(strTemp.Length - 6)
                                    Else
                                        strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～6桁です。{2}", intRowCnt + 1, "厚生年金整理番号", vbCrLf)
                                        strTemp = CON_ERROR_MARK & strTemp
                                    End If
                                Else
                                    strErr1 = strErr1 & String.Format("【{0}行目】({1}):1～6桁です。{2}", intRowCnt + 1, "厚生年金整理番号", vbCrLf)
                                    strTemp = CON_ERROR_MARK & strTemp
                                End If
                            End If
                        End If
                        dr.Item("厚生年金整理番号") = strTemp

                        '雇用保険 資格取得年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(313).ToString
                        ' The employment insurance acquisition date, separation date and insured
                        ' number come from indices 313, 320 and 310.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "雇用保険 資格取得年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("雇用保険 資格取得年月日") = strTemp

                        '離職等年月日
                        strTemp = dtRead.Rows(intRowCnt).Item(320).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "離職等年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("離職等年月日") = strTemp

                        '被保険者番号
                        strTemp = dtRead.Rows(intRowCnt).Item(310).ToString
                        If strTemp.Length = 10 Then
                            '10桁だった場合は[XXXX-XXXXXX]に補正する。
                            strTemp = String.Format("{0}-{1}", strTemp.Substring(0, 4), strTemp.Substring(4, 6))
                        ElseIf strTemp.Length = 11 Then
                            '11桁だった場合は[XXXX-XXXXXX-X]に補正する。
                            strTemp = String.Format("{0}-{1}-{2}", strTemp.Substring(0, 4), strTemp.Substring(4, 6), strTemp.Substring(10, 1))
                        End If
                        If strTemp <> "" Then
                            Dim regex1 As New Regex("^\d\d\d\d-\d\d\d\d\d\d-\d$|^\d\d\d\d-\d\d\d\d\d\d$")
                            If regex1.IsMatch(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な形式です。([XXXX-XXXXXX-X]または[XXXX-XXXXXX]){2}", intRowCnt + 1, "被保険者番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("被保険者番号") = strTemp

                        '扶養者異動届 2021/01/18
                        dr.Item("扶：扶養になった日") = CON_NONE_MARK
                        ' In Ver.4 the last schema column is named 扶：扶養を外れた日, so this assignment
                        ' must use that name and not the Ver.19 one.
                        dr.Item("扶：扶養を外れた日") = CON_NONE_MARK

                    Else
                        'NO　※今回は未使用
                        '従業員番号(必須だが仮設定) (50byte)
                        strTemp = dtRead.Rows(intRowCnt).Item(2).ToString
                        ' Ver.4 family indices: employee number 2, relationship 15, birth date 13,
                        ' names 6 and 7, gender 14, postal code 8, address 9 and 10, kana city 11,
                        ' phone 12.
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "従業員番号", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        ElseIf strTemp.Length > 50 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "従業員番号", 50, vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        dr.Item("従業員番号") = strTemp

                        '続柄□
                        arrChk = New String() {"本人",
                    "夫",
                    "妻",
                    "父", "母", "子", "兄", "弟", "姉", "妹", "祖父", "祖母", "孫",
                    "その他"}
                        ' The same mapping of eldest, second and third sons and daughters to 子
                        ' applies as in the Ver.19 family rows, here read from index 15.
                        strTemp = dtRead.Rows(intRowCnt).Item(15).ToString
                        strTemp = strTemp.Replace("長男", "子").Replace("次男", "子").Replace("三男", "子")
                        strTemp = strTemp.Replace("長女", "子").Replace("次女", "子").Replace("三女", "子")
                        If Array.IndexOf(arrChk, strTemp) = -1 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "続柄", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        End If
                        dr.Item("続柄") = strTemp

                        '生年月日(必須だが設定)
                        strTemp = dtRead.Rows(intRowCnt).Item(13).ToString
                        If strTemp = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                            strTemp = CON_ERROR_MARK & strTemp
                        Else
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "生年月日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("生年月日") = strTemp

                        '姓/名
                        Dim strSei As String = ""
                        Dim strMei As String = ""
                        strTemp = dtRead.Rows(intRowCnt).Item(6).ToString
                        If strTemp = "" Then
                            strSei = strTemp
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "姓", vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        ElseIf strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓") = strSei

                        If strMei = "" Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):必須項目です。{2}", intRowCnt + 1, "名", vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        ElseIf strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名") = strMei

                        '姓/名(フリガナ)
                        strSei = ""
                        strMei = ""
                        strTemp = dtRead.Rows(intRowCnt).Item(7).ToString
                        strTemp = strTemp.Replace("  ", " ")
                        If strTemp = "" Then
                            strSei = ""
                            strMei = ""
                        Else
                            arrWorkKana = strTemp.Split("　")
                            If arrWorkKana.Length < 2 Then
                                arrWorkKana = strTemp.Split(" ")
                            End If
                            If arrWorkKana.Length = 2 Then
                                strSei = arrWorkKana(0)
                                strMei = arrWorkKana(1)
                            Else
                                strSei = arrWorkKana(0)
                                strMei = ""
                            End If
                        End If

                        If strSei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "姓 (カナ)", 20, vbCrLf)
                            strSei = CON_ERROR_MARK & strSei
                        End If
                        dr.Item("姓 (カナ)") = StrConv(strSei, VbStrConv.Wide, &H411)

                        If strMei.Length > 20 Then
                            strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "名 (カナ)", 20, vbCrLf)
                            strMei = CON_ERROR_MARK & strMei
                        End If
                        dr.Item("名 (カナ)") = StrConv(strMei, VbStrConv.Wide, &H411)

                        '性別□
                        arrChk = New String() {"男", "女"}
                        strTemp = dtRead.Rows(intRowCnt).Item(14).ToString
                        strTemp = strTemp.Replace("1", "男")
                        strTemp = strTemp.Replace("2", "女")
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "性別", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("性別") = strTemp

                        '郵便番号
                        strTemp = dtRead.Rows(intRowCnt).Item(8).ToString
                        If strTemp <> "" Then
                            If SCom.IsPostalCode(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "郵便番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("郵便番号") = strTemp

                        '都道府県
                        strTemp = dtRead.Rows(intRowCnt).Item(9).ToString
                        strChk = "(...??[都道府県])(.+?郡.+?[町村]|.+?市.+?区|.+?市.+?町|.+?[市区町村])(.+)"
                        arrWorkKana = System.Text.RegularExpressions.Regex.Split(strTemp, strChk)
                        arrChk = New String() {"北海道",
                   "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県", "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県",
                   "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", "静岡県", "愛知県", "三重県",
                   "滋賀県", "京都府", "大阪府", "兵庫県", "奈良県", "和歌山県",
                   "鳥取県", "島根県", "岡山県", "広島県", "山口県",
                   "徳島県", "香川県", "愛媛県", "高知県",
                   "福岡県", "佐賀県", "長崎県", "熊本県", "大分県", "宮崎県", "鹿児島県",
                   "沖縄県"}
                        If arrWorkKana.Length < 2 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(1)
                        End If
                        If strTemp <> "" Then
                            If Array.IndexOf(arrChk, strTemp) = -1 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "都道府県", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("都道府県") = strTemp

                        '市区郡及び町村名
                        If arrWorkKana.Length < 3 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(2)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名") = strTemp

                        '住所：丁目・番地
                        If arrWorkKana.Length < 4 Then
                            strTemp = ""
                        Else
                            strTemp = arrWorkKana(3)
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：丁目・番地", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("丁目・番地") = strTemp

                        '住所：アパート・マンション名等
                        strTemp = dtRead.Rows(intRowCnt).Item(10).ToString
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "住所：アパート・マンション名等", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("アパート・マンション名等") = strTemp

                        '市区郡及び町村名 (カナ)
                        strTemp = dtRead.Rows(intRowCnt).Item(11).ToString
                        ' Unlike Ver.19 family rows, Ver.4 family rows fill the kana city, from
                        ' source index 11, after removing prefecture readings.
                        strTemp = pFncDelKenKana(strTemp)
                        strTemp = StrConv(strTemp, VbStrConv.Wide, &H411)
                        If strTemp <> "" Then
                            If strTemp.Length > 100 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):{2}文字以下です。{3}", intRowCnt + 1, "市区郡及び町村名 (カナ)", 100, vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("市区郡及び町村名 (カナ)") = strTemp
                        '住所：丁目・番地 (カナ)
                        '住所：アパート・マンション名等 (カナ)
                        dr.Item("丁目・番地 (カナ)") = CON_NONE_MARK
                        dr.Item("アパート・マンション名等 (カナ)") = CON_NONE_MARK

                        '電話番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(12).ToString
                        If strTemp <> "" Then
                            If SCom.IsTelNo(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な値です。{2}", intRowCnt + 1, "電話番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("電話番号") = strTemp


                        'メールアドレス
                        dr.Item("メールアドレス") = CON_NONE_MARK

                        '基礎年金番号□
                        strTemp = dtRead.Rows(intRowCnt).Item(43) & dtRead.Rows(intRowCnt).Item(44)
                        ' Indices 43 and 44 are joined as text. These are the highest indices the
                        ' Ver.4 family mapping reads, which the 45-column minimum covers.
                        If strTemp <> "" Then
                            If strTemp.Length <> 10 Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):10桁固定です。{2}", intRowCnt + 1, "基礎年金番号", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            End If
                        End If
                        dr.Item("基礎年金番号") = strTemp

                        '入社年月日
                        '退職年月日
                        dr.Item("入社年月日") = CON_NONE_MARK
                        dr.Item("退職年月日") = CON_NONE_MARK


                        '健康保険 資格取得年月日
                        '健康保険 資格喪失年月日
                        '健康保険被保険者証番号
                        dr.Item("健康保険 資格取得年月日") = CON_NONE_MARK
                        dr.Item("健康保険 資格喪失年月日") = CON_NONE_MARK
                        dr.Item("健康保険被保険者証番号") = CON_NONE_MARK
                        '厚生年金 資格取得年月日
                        '厚生年金 資格喪失年月日
                        '厚生年金整理番号
                        dr.Item("厚生年金 資格取得年月日") = CON_NONE_MARK
                        dr.Item("厚生年金 資格喪失年月日") = CON_NONE_MARK
                        dr.Item("厚生年金整理番号") = CON_NONE_MARK
                        '雇用保険 資格取得年月日
                        '離職等年月日
                        dr.Item("雇用保険 資格取得年月日") = CON_NONE_MARK
                        dr.Item("離職等年月日") = CON_NONE_MARK
                        '被保険者番号
                        dr.Item("被保険者番号") = CON_NONE_MARK

                        '扶養者異動届 2021/01/18
                        '扶：扶養になった日
                        strTemp = dtRead.Rows(intRowCnt).Item(25).ToString
                        ' The dependant dates come from indices 25 and 26 and follow the optional
                        ' date rule.
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "扶：扶養になった日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("扶：扶養になった日") = strTemp
                        '扶：扶養を外れた日
                        strTemp = dtRead.Rows(intRowCnt).Item(26).ToString
                        If strTemp <> "" Then
                            If IsDate(strTemp) = False Then
                                strErr1 = strErr1 & String.Format("【{0}行目】({1}):不正な日付です。{2}", intRowCnt + 1, "扶：扶養から除かれた日", vbCrLf)
                                strTemp = CON_ERROR_MARK & strTemp
                            Else
                                strTemp = CDate(strTemp).ToString("yyyy/MM/dd")
                            End If
                        End If
                        dr.Item("扶：扶養を外れた日") = strTemp
                    End If
                End If

                ' txtErrSub still holds the messages collected up to the previous row, so equal
                ' text means this row added none and counts as OK. If row 1 is clean, both texts
                ' stay empty and OK becomes 1; if row 2 then appends "【2行目】(姓):必須項目です。", the texts
                ' differ and NG becomes 1. The test relies on the box returning exactly the text
                ' assigned to it.
                If txtErrSub.Text = strErr1 Then
                    intOK = intOK + 1
                Else
                    intNG = intNG + 1
                End If
                ' Writing the box after each row keeps it equal to strErr1 for the next row's
                ' comparison and shows the messages as they build up.
                txtErrSub.Text = strErr1
                ' Failing rows are added too, so the grid shows every source row, with its bad
                ' cells marked.
                dtTemp.Rows.Add(dr)
                ' DoEvents repaints the label and box between rows. It also lets other UI events
                ' run while the loop is still in progress.
                Application.DoEvents()
                ' The first number is the zero-based index of the row just handled, so a three-row
                ' file ends showing "2/3". pSubFormReDraw in Finally replaces this text once
                ' loading stops.
                lblStatusKensuOK.Text = String.Format("検索中・・・{0}/{1}", intRowCnt, dtRead.Rows.Count)
            Next
            txtErrSub.Text = strErr1
            ' The counters reach the form fields only here, after every row has been processed
            ' without an exception.
            If pstrMode = "従業員情報" Then
                m_List1OKcnt = intOK
                m_List1NGcnt = intNG
            Else
                m_List2OKcnt = intOK
                m_List2NGcnt = intNG
            End If

            If dtTemp IsNot Nothing Then
                ' sReDraw binds the new rows to this mode's grid and replaces its earlier data
                ' source.
                sReDraw(pstrMode, dtTemp)
            End If

            ' Exit Sub skips the Catch but still runs the Finally block below.
            Exit Sub

        Catch ex As Exception
            ' An exception in any row ends the whole load. dtTemp is not bound and this list's
            ' counters stay at zero, while txtErrSub keeps the messages written so far.
            clsStreamWriter.fERRLOG(ex.ToString)
            lblStatusKensuOK.Text = "エラー"
            lblStatusKensuNG.Text = ex.Message
            Dim strMessage As String = String.Format("エラー:{0}{1}", vbCrLf, ex.Message)
            MessageBox.Show(strMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs after success, column-count rejection and failure alike, so the cursor, the bar
            ' and the status labels are always restored.
            Cursor.Current = Cursors.Default
            proBar.Visible = False
            pSubFormReDraw()
        End Try
    End Sub
#End Region

#Region " 再描画 "
    ''' <summary>
    ''' DataGridView再描画処理
    ''' </summary>
    ''' <param name="pDt"></param>
    ''' <remarks></remarks>
    Private Sub sReDraw(pstrMode As String, pDt As DataTable)
        ' Binds a finished table to one grid. The grid is read-only and its columns cannot be
        ' sorted, so rows stay in source order, which is also the order the export reads them in.
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dgvWork As DataGridView
            If pstrMode = "従業員情報" Then
                dgvWork = dgvList1
            Else
                dgvWork = dgvList2
            End If
            With dgvWork
                'データ追加時処理
                .ReadOnly = True
                ' Clearing the source first makes the grid regenerate its columns from pDt, whose
                ' columns come from the current schema.
                .DataSource = Nothing
                ' Automatic column sizing is switched off before binding, so column widths are not
                ' recalculated from the loaded cell contents.
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .DataSource = pDt
                ' No cell is current after binding, so no row starts out highlighted.
                .CurrentCell = Nothing
                ' The default colours are reset, which leaves the CellFormatting handler as the
                ' only source of red and grey cells.
                .DefaultCellStyle.BackColor = SystemColors.Window
                .DefaultCellStyle.ForeColor = SystemColors.ControlText
                .BackgroundColor = SystemColors.Window
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Columns exist only after DataSource has been assigned above, so their sort mode
                ' can be set only at this point.
                For Each dClm As DataGridViewColumn In .Columns
                    dClm.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With

        Catch ex As Exception
            clsStreamWriter.fERRLOG(ex.ToString)
            lblStatusKensuOK.Text = "エラー"
            lblStatusKensuNG.Text = ex.Message
            Dim strMessage As String = String.Format("エラー:{0}{1}", vbCrLf, ex.Message)
            MessageBox.Show(strMessage, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.Default
            proBar.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' フォームの再描画
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pSubFormReDraw()
        ' Export is enabled when neither list has NG rows, or when chkExcel is ticked, and in both
        ' cases only if at least one list has an OK row. With 5 OK and 1 NG employee rows and the
        ' box clear, export is disabled; ticking the box enables it. With 0 OK and 3 NG rows it
        ' stays disabled even when the box is ticked.
        If (m_List1NGcnt = 0 AndAlso m_List2NGcnt = 0) OrElse chkExcel.Checked = True Then
            If m_List1OKcnt > 0 OrElse m_List2OKcnt > 0 Then
                btnExcelOut.Enabled = True
                mnuItemExcel.Enabled = True
            Else
                btnExcelOut.Enabled = False
                mnuItemExcel.Enabled = False
            End If
        Else
            btnExcelOut.Enabled = False
            mnuItemExcel.Enabled = False
        End If

        ' The OK label always shows both counts, zeros included. The NG label below names only the
        ' lists that have failures.
        lblStatusKensuOK.Text = String.Format("従業員情報OK：{0}件    家族情報OK：{1}件", m_List1OKcnt, m_List2OKcnt)
        ' The four branches cover no failures, employee failures only, family failures only, and
        ' both; the label is blank only when both NG counts are zero.
        If m_List1NGcnt = 0 AndAlso m_List2NGcnt = 0 Then
            lblStatusKensuNG.Text = ""
        ElseIf m_List1NGcnt > 0 AndAlso m_List2NGcnt = 0 Then
            lblStatusKensuNG.Text = String.Format("    従業員情報NG：{0}件", m_List1NGcnt)
        ElseIf m_List1NGcnt = 0 AndAlso m_List2NGcnt > 0 Then
            lblStatusKensuNG.Text = String.Format("    家族情報NG：{0}件", m_List2NGcnt)
        Else
            lblStatusKensuNG.Text = String.Format("    従業員情報NG：{0}件    家族情報NG：{1}件", m_List1NGcnt, m_List2NGcnt)
        End If

        ' Each grid shrinks from 215 to 142 pixels only when its own list has NG rows; the height
        ' depends on nothing else.
        If m_List1NGcnt = 0 Then
            dgvList1.Height = 215
        Else
            dgvList1.Height = 142
        End If

        If m_List2NGcnt = 0 Then
            dgvList2.Height = 215
        Else
            dgvList2.Height = 142
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 都道府県のフリガナを削除する処理
    ''' </summary>
    ''' <param name="pVal"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function pFncDelKenKana(pVal As String) As String
        '「市区郡及び町村名_kana」に記載した都道府県のフリガナを削除する処理
        pVal = StrConv(pVal, VbStrConv.Narrow, &H411)
        ' The input is first narrowed to half-width under the Japanese locale, so full- and
        ' half-width katakana both match the half-width readings listed here. Every occurrence of
        ' each reading is deleted, wherever it stands in the text. The text is returned
        ' half-width, and both callers widen it again afterwards.
        pVal = pVal.Replace("ﾎｯｶｲﾄﾞｳ", "").Replace("ｱｵﾓﾘｹﾝ", "").Replace("ｲﾜﾃｹﾝ", "").Replace("ﾐﾔｷﾞｹﾝ", "").Replace("ｱｷﾀｹﾝ", "").Replace("ﾔﾏｶﾞﾀｹﾝ", "").Replace("ﾌｸｼﾏｹﾝ", "")
        pVal = pVal.Replace("ｲﾊﾞﾗｷｹﾝ", "").Replace("ﾄﾁｷﾞｹﾝ", "").Replace("ｸﾞﾝﾏｹﾝ", "").Replace("ｻｲﾀﾏｹﾝ", "").Replace("ﾁﾊﾞｹﾝ", "").Replace("ﾄｳｷｮｳﾄ", "")
        pVal = pVal.Replace("ｶﾅｶﾞﾜｹﾝ", "").Replace("ﾆｲｶﾞﾀｹﾝ", "").Replace("ﾄﾔﾏｹﾝ", "").Replace("ｲｼｶﾜｹﾝ", "").Replace("ﾌｸｲｹﾝ", "").Replace("ﾔﾏﾅｼｹﾝ", "")
        pVal = pVal.Replace("ﾅｶﾞﾉｹﾝ", "").Replace("ｷﾞﾌｹﾝ", "").Replace("ｼｽﾞｵｶｹﾝ", "").Replace("ｱｲﾁｹﾝ", "").Replace("ﾐｴｹﾝ", "").Replace("ｼｶﾞｹﾝ", "")
        pVal = pVal.Replace("ｷｮｳﾄﾌ", "").Replace("ｵｵｻｶﾌ", "").Replace("ﾋｮｳｺﾞｹﾝ", "").Replace("ﾅﾗｹﾝ", "").Replace("ﾜｶﾔﾏｹﾝ", "")
        pVal = pVal.Replace("ﾄｯﾄﾘｹﾝ", "").Replace("ｼﾏﾈｹﾝ", "").Replace("ｵｶﾔﾏｹﾝ", "").Replace("ﾋﾛｼﾏｹﾝ", "").Replace("ﾔﾏｸﾞﾁｹﾝ", "")
        pVal = pVal.Replace("ﾄｸｼﾏｹﾝ", "").Replace("ｶｶﾞﾜｹﾝ", "").Replace("ｴﾋﾒｹﾝ", "").Replace("ｺｳﾁｹﾝ", "")
        pVal = pVal.Replace("ﾌｸｵｶｹﾝ", "").Replace("ｻｶﾞｹﾝ", "").Replace("ﾅｶﾞｻｷｹﾝ", "").Replace("ｸﾏﾓﾄｹﾝ", "").Replace("ｵｵｲﾀｹﾝ", "").Replace("ﾐﾔｻﾞｷｹﾝ", "").Replace("ｶｺﾞｼﾏｹﾝ", "").Replace("ｵｷﾅﾜｹﾝ", "")

        Return pVal
    End Function
End Class
