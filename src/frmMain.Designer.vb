<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.dgvList1 = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatusKensuOK = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusKensuNG = New System.Windows.Forms.ToolStripStatusLabel()
        Me.proBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblOsType = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gbpxJyouken1 = New System.Windows.Forms.GroupBox()
        Me.dgvList2 = New System.Windows.Forms.DataGridView()
        Me.txtErr2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtErr1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCls2 = New System.Windows.Forms.Button()
        Me.btnCls1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnReadCSV2 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnReadCSV1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkExcelOpen = New System.Windows.Forms.CheckBox()
        Me.chkExcel = New System.Windows.Forms.CheckBox()
        Me.btnExcelOut = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuItemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuItemEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemCsv1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemCsv2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemVersion = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.gbpxJyouken1.SuspendLayout()
        CType(Me.dgvList2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvList1
        '
        Me.dgvList1.AllowUserToAddRows = False
        Me.dgvList1.AllowUserToDeleteRows = False
        Me.dgvList1.AllowUserToResizeRows = False
        Me.dgvList1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvList1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvList1.Location = New System.Drawing.Point(6, 47)
        Me.dgvList1.MultiSelect = False
        Me.dgvList1.Name = "dgvList1"
        Me.dgvList1.RowHeadersVisible = False
        Me.dgvList1.RowTemplate.Height = 21
        Me.dgvList1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvList1.Size = New System.Drawing.Size(884, 142)
        Me.dgvList1.StandardTab = True
        Me.dgvList1.TabIndex = 9
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatusKensuOK, Me.lblStatusKensuNG, Me.proBar, Me.lblOsType})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 637)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(920, 22)
        Me.StatusStrip1.TabIndex = 397
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatusKensuOK
        '
        Me.lblStatusKensuOK.BackColor = System.Drawing.Color.Transparent
        Me.lblStatusKensuOK.Name = "lblStatusKensuOK"
        Me.lblStatusKensuOK.Size = New System.Drawing.Size(235, 17)
        Me.lblStatusKensuOK.Text = "従業員情報OK：{0}件    家族情報OK：{1}件"
        Me.lblStatusKensuOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatusKensuNG
        '
        Me.lblStatusKensuNG.ForeColor = System.Drawing.Color.Red
        Me.lblStatusKensuNG.Name = "lblStatusKensuNG"
        Me.lblStatusKensuNG.Size = New System.Drawing.Size(577, 17)
        Me.lblStatusKensuNG.Spring = True
        Me.lblStatusKensuNG.Text = "従業員情報NG：{2}件    家族情報NG：{3}件"
        Me.lblStatusKensuNG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'proBar
        '
        Me.proBar.Name = "proBar"
        Me.proBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.proBar.Size = New System.Drawing.Size(100, 17)
        Me.proBar.Visible = False
        '
        'lblOsType
        '
        Me.lblOsType.Name = "lblOsType"
        Me.lblOsType.Size = New System.Drawing.Size(93, 17)
        Me.lblOsType.Text = "動作環境：64bit"
        '
        'gbpxJyouken1
        '
        Me.gbpxJyouken1.Controls.Add(Me.dgvList2)
        Me.gbpxJyouken1.Controls.Add(Me.dgvList1)
        Me.gbpxJyouken1.Controls.Add(Me.txtErr2)
        Me.gbpxJyouken1.Controls.Add(Me.Label3)
        Me.gbpxJyouken1.Controls.Add(Me.txtErr1)
        Me.gbpxJyouken1.Controls.Add(Me.Label1)
        Me.gbpxJyouken1.Controls.Add(Me.btnCls2)
        Me.gbpxJyouken1.Controls.Add(Me.btnCls1)
        Me.gbpxJyouken1.Controls.Add(Me.Label2)
        Me.gbpxJyouken1.Controls.Add(Me.btnReadCSV2)
        Me.gbpxJyouken1.Controls.Add(Me.Label5)
        Me.gbpxJyouken1.Controls.Add(Me.btnReadCSV1)
        Me.gbpxJyouken1.Location = New System.Drawing.Point(12, 32)
        Me.gbpxJyouken1.Name = "gbpxJyouken1"
        Me.gbpxJyouken1.Size = New System.Drawing.Size(896, 541)
        Me.gbpxJyouken1.TabIndex = 399
        Me.gbpxJyouken1.TabStop = False
        Me.gbpxJyouken1.Text = "＜csv読込＞"
        '
        'dgvList2
        '
        Me.dgvList2.AllowUserToAddRows = False
        Me.dgvList2.AllowUserToDeleteRows = False
        Me.dgvList2.AllowUserToResizeRows = False
        Me.dgvList2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvList2.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvList2.Location = New System.Drawing.Point(6, 300)
        Me.dgvList2.MultiSelect = False
        Me.dgvList2.Name = "dgvList2"
        Me.dgvList2.RowHeadersVisible = False
        Me.dgvList2.RowTemplate.Height = 21
        Me.dgvList2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvList2.Size = New System.Drawing.Size(884, 142)
        Me.dgvList2.StandardTab = True
        Me.dgvList2.TabIndex = 256
        '
        'txtErr2
        '
        Me.txtErr2.BackColor = System.Drawing.Color.Linen
        Me.txtErr2.ForeColor = System.Drawing.Color.Red
        Me.txtErr2.Location = New System.Drawing.Point(8, 473)
        Me.txtErr2.Multiline = True
        Me.txtErr2.Name = "txtErr2"
        Me.txtErr2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErr2.Size = New System.Drawing.Size(882, 45)
        Me.txtErr2.TabIndex = 263
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(6, 458)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 12)
        Me.Label3.TabIndex = 262
        Me.Label3.Text = "エラー情報"
        '
        'txtErr1
        '
        Me.txtErr1.BackColor = System.Drawing.Color.Linen
        Me.txtErr1.ForeColor = System.Drawing.Color.Red
        Me.txtErr1.Location = New System.Drawing.Point(8, 217)
        Me.txtErr1.Multiline = True
        Me.txtErr1.Name = "txtErr1"
        Me.txtErr1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErr1.Size = New System.Drawing.Size(882, 45)
        Me.txtErr1.TabIndex = 261
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(6, 202)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 12)
        Me.Label1.TabIndex = 260
        Me.Label1.Text = "エラー情報"
        '
        'btnCls2
        '
        Me.btnCls2.BackColor = System.Drawing.SystemColors.Control
        Me.btnCls2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCls2.Location = New System.Drawing.Point(702, 266)
        Me.btnCls2.Name = "btnCls2"
        Me.btnCls2.Size = New System.Drawing.Size(50, 31)
        Me.btnCls2.TabIndex = 259
        Me.btnCls2.Text = "クリア"
        Me.btnCls2.UseVisualStyleBackColor = False
        '
        'btnCls1
        '
        Me.btnCls1.BackColor = System.Drawing.SystemColors.Control
        Me.btnCls1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCls1.Location = New System.Drawing.Point(702, 12)
        Me.btnCls1.Name = "btnCls1"
        Me.btnCls1.Size = New System.Drawing.Size(50, 31)
        Me.btnCls1.TabIndex = 258
        Me.btnCls1.Text = "クリア"
        Me.btnCls1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 282)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 257
        Me.Label2.Text = "◎家族情報"
        '
        'btnReadCSV2
        '
        Me.btnReadCSV2.BackColor = System.Drawing.SystemColors.Control
        Me.btnReadCSV2.Image = My.Resources.Resources.FindHS
        Me.btnReadCSV2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReadCSV2.Location = New System.Drawing.Point(758, 266)
        Me.btnReadCSV2.Name = "btnReadCSV2"
        Me.btnReadCSV2.Size = New System.Drawing.Size(132, 31)
        Me.btnReadCSV2.TabIndex = 255
        Me.btnReadCSV2.Text = "読み込み"
        Me.btnReadCSV2.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 12)
        Me.Label5.TabIndex = 254
        Me.Label5.Text = "◎従業員情報"
        '
        'btnReadCSV1
        '
        Me.btnReadCSV1.BackColor = System.Drawing.SystemColors.Control
        Me.btnReadCSV1.Image = My.Resources.Resources.FindHS
        Me.btnReadCSV1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReadCSV1.Location = New System.Drawing.Point(758, 13)
        Me.btnReadCSV1.Name = "btnReadCSV1"
        Me.btnReadCSV1.Size = New System.Drawing.Size(132, 31)
        Me.btnReadCSV1.TabIndex = 8
        Me.btnReadCSV1.Text = "読み込み"
        Me.btnReadCSV1.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkExcelOpen)
        Me.GroupBox1.Controls.Add(Me.chkExcel)
        Me.GroupBox1.Controls.Add(Me.btnExcelOut)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 579)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(896, 46)
        Me.GroupBox1.TabIndex = 400
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "＜Excel出力＞"
        '
        'chkExcelOpen
        '
        Me.chkExcelOpen.AutoSize = True
        Me.chkExcelOpen.Location = New System.Drawing.Point(449, 19)
        Me.chkExcelOpen.Name = "chkExcelOpen"
        Me.chkExcelOpen.Size = New System.Drawing.Size(145, 16)
        Me.chkExcelOpen.TabIndex = 400
        Me.chkExcelOpen.Text = "出力後対象ファイルを開く"
        Me.chkExcelOpen.UseVisualStyleBackColor = True
        '
        'chkExcel
        '
        Me.chkExcel.AutoSize = True
        Me.chkExcel.Location = New System.Drawing.Point(612, 19)
        Me.chkExcel.Name = "chkExcel"
        Me.chkExcel.Size = New System.Drawing.Size(140, 16)
        Me.chkExcel.TabIndex = 399
        Me.chkExcel.Text = "エラーがあっても出力する"
        Me.chkExcel.UseVisualStyleBackColor = True
        '
        'btnExcelOut
        '
        Me.btnExcelOut.BackColor = System.Drawing.SystemColors.Control
        Me.btnExcelOut.Image = My.Resources.Resources.excel
        Me.btnExcelOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExcelOut.Location = New System.Drawing.Point(758, 11)
        Me.btnExcelOut.Name = "btnExcelOut"
        Me.btnExcelOut.Size = New System.Drawing.Size(132, 31)
        Me.btnExcelOut.TabIndex = 398
        Me.btnExcelOut.Text = "出力"
        Me.btnExcelOut.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemFile, Me.mnuItemCsv, Me.mnuItemExcel, Me.mnuItemHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(920, 24)
        Me.MenuStrip1.TabIndex = 402
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuItemFile
        '
        Me.mnuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemTemplate, Me.ToolStripSeparator1, Me.mnuItemEnd})
        Me.mnuItemFile.Name = "mnuItemFile"
        Me.mnuItemFile.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuItemFile.Size = New System.Drawing.Size(70, 20)
        Me.mnuItemFile.Text = "ファイル (F)"
        '
        'mnuItemTemplate
        '
        Me.mnuItemTemplate.Name = "mnuItemTemplate"
        Me.mnuItemTemplate.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuItemTemplate.Size = New System.Drawing.Size(213, 22)
        Me.mnuItemTemplate.Text = "テンプレートファイル (T)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'mnuItemEnd
        '
        Me.mnuItemEnd.Name = "mnuItemEnd"
        Me.mnuItemEnd.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuItemEnd.Size = New System.Drawing.Size(213, 22)
        Me.mnuItemEnd.Text = "終了 (X)"
        '
        'mnuItemCsv
        '
        Me.mnuItemCsv.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemCsv1, Me.mnuItemCsv2})
        Me.mnuItemCsv.Name = "mnuItemCsv"
        Me.mnuItemCsv.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuItemCsv.Size = New System.Drawing.Size(78, 20)
        Me.mnuItemCsv.Text = "csv読込 (C)"
        '
        'mnuItemCsv1
        '
        Me.mnuItemCsv1.Name = "mnuItemCsv1"
        Me.mnuItemCsv1.Size = New System.Drawing.Size(134, 22)
        Me.mnuItemCsv1.Text = "従業員情報"
        '
        'mnuItemCsv2
        '
        Me.mnuItemCsv2.Name = "mnuItemCsv2"
        Me.mnuItemCsv2.Size = New System.Drawing.Size(134, 22)
        Me.mnuItemCsv2.Text = "家族情報"
        '
        'mnuItemExcel
        '
        Me.mnuItemExcel.Name = "mnuItemExcel"
        Me.mnuItemExcel.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuItemExcel.Size = New System.Drawing.Size(84, 20)
        Me.mnuItemExcel.Text = "Excel出力(E)"
        '
        'mnuItemHelp
        '
        Me.mnuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemVersion})
        Me.mnuItemHelp.Name = "mnuItemHelp"
        Me.mnuItemHelp.Size = New System.Drawing.Size(65, 20)
        Me.mnuItemHelp.Text = "ヘルプ(H)"
        '
        'mnuItemVersion
        '
        Me.mnuItemVersion.Name = "mnuItemVersion"
        Me.mnuItemVersion.Size = New System.Drawing.Size(157, 22)
        Me.mnuItemVersion.Text = "バージョン情報(V)"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 659)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbpxJyouken1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "従業員一括取込フォーマット変換システム"
        CType(Me.dgvList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.gbpxJyouken1.ResumeLayout(False)
        Me.gbpxJyouken1.PerformLayout()
        CType(Me.dgvList2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnReadCSV1 As Button
    Friend WithEvents dgvList1 As DataGridView
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblStatusKensuOK As ToolStripStatusLabel
    Friend WithEvents proBar As ToolStripProgressBar
    Friend WithEvents btnExcelOut As Button
    Friend WithEvents gbpxJyouken1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnReadCSV2 As Button
    Friend WithEvents dgvList2 As DataGridView
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnCls1 As Button
    Friend WithEvents btnCls2 As Button
    Friend WithEvents txtErr1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtErr2 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuItemFile As ToolStripMenuItem
    Friend WithEvents mnuItemTemplate As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuItemEnd As ToolStripMenuItem
    Friend WithEvents mnuItemCsv As ToolStripMenuItem
    Friend WithEvents mnuItemCsv1 As ToolStripMenuItem
    Friend WithEvents mnuItemCsv2 As ToolStripMenuItem
    Friend WithEvents mnuItemExcel As ToolStripMenuItem
    Friend WithEvents lblStatusKensuNG As ToolStripStatusLabel
    Friend WithEvents chkExcel As CheckBox
    Friend WithEvents chkExcelOpen As CheckBox
    Friend WithEvents lblOsType As ToolStripStatusLabel
    Friend WithEvents mnuItemHelp As ToolStripMenuItem
    Friend WithEvents mnuItemVersion As ToolStripMenuItem
End Class
