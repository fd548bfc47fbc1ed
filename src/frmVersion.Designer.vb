<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVersion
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
        Me.lblSystemName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.gbxTemplate = New System.Windows.Forms.GroupBox()
        Me.rdoVer19 = New System.Windows.Forms.RadioButton()
        Me.rdoVer4 = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gbxTemplate.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSystemName
        '
        Me.lblSystemName.AutoSize = True
        Me.lblSystemName.Location = New System.Drawing.Point(12, 15)
        Me.lblSystemName.Name = "lblSystemName"
        Me.lblSystemName.Size = New System.Drawing.Size(209, 12)
        Me.lblSystemName.TabIndex = 0
        Me.lblSystemName.Text = "従業員一括取込フォーマット変換システム"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(12, 37)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(47, 12)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = "Version"
        '
        'gbxTemplate
        '
        Me.gbxTemplate.Controls.Add(Me.rdoVer19)
        Me.gbxTemplate.Controls.Add(Me.rdoVer4)
        Me.gbxTemplate.Location = New System.Drawing.Point(12, 60)
        Me.gbxTemplate.Name = "gbxTemplate"
        Me.gbxTemplate.Size = New System.Drawing.Size(260, 50)
        Me.gbxTemplate.TabIndex = 2
        Me.gbxTemplate.TabStop = False
        Me.gbxTemplate.Text = "＜利用テンプレートVersion＞"
        '
        'rdoVer19
        '
        Me.rdoVer19.AutoSize = True
        Me.rdoVer19.Location = New System.Drawing.Point(16, 21)
        Me.rdoVer19.Name = "rdoVer19"
        Me.rdoVer19.Size = New System.Drawing.Size(60, 16)
        Me.rdoVer19.TabIndex = 0
        Me.rdoVer19.Text = "Ver.19"
        Me.rdoVer19.UseVisualStyleBackColor = True
        '
        'rdoVer4
        '
        Me.rdoVer4.AutoSize = True
        Me.rdoVer4.Location = New System.Drawing.Point(110, 21)
        Me.rdoVer4.Name = "rdoVer4"
        Me.rdoVer4.Size = New System.Drawing.Size(54, 16)
        Me.rdoVer4.TabIndex = 1
        Me.rdoVer4.Text = "Ver.4"
        Me.rdoVer4.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(116, 122)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 27)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(197, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmVersion
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 161)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbxTemplate)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblSystemName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.gbxTemplate.ResumeLayout(False)
        Me.gbxTemplate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblSystemName As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents gbxTemplate As GroupBox
    Friend WithEvents rdoVer19 As RadioButton
    Friend WithEvents rdoVer4 As RadioButton
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
