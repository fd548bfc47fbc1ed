Imports XLSforCSVSystem

''' <summary>
''' バージョン情報とテンプレートVersion の選択 (frmVersion)
''' </summary>
Public Class frmVersionTests
    Implements IDisposable

    <Fact>
    Public Sub ChooseVer19_ClearsListsAndRebuildsTitle()
        Using frm = ShowMain()
            ' Loads one row into dgvList1 so that the later clearing of the list can be observed.
            ClickWithFile(frm.btnReadCSV1, WriteCsv(493, New Dictionary(Of Integer, String) From {{2, "1"}, {3, "山田 太郎"}, {6, "1980/1/2"}}))

            ' Closing without a change keeps the loaded list.
            Dim strShown As String = Nothing
            Using ans As New DialogAnswerer With {.OnForm = Sub(f)
                                                                Dim dlg = CType(f, frmVersion)
                                                                ' Captures the labels and the Ver.4 radio state
                                                                ' before anything changes, so the assertion sees the
                                                                ' dialog's initial state, which follows SCom.m_Ver
                                                                ' at its Ver.4 default.
                                                                strShown = String.Format("{0}|{1}|{2}", dlg.lblSystemName.Text, dlg.lblVersion.Text, dlg.rdoVer4.Checked)
                                                                ' Selecting Ver.19 and then cancelling checks that
                                                                ' changing the radio button alone commits nothing.
                                                                dlg.rdoVer19.Checked = True
                                                                dlg.btnCancel.PerformClick()
                                                            End Sub}
                frm.mnuItemVersion.PerformClick()
            End Using
            ' Builds the expected version text from the assembly's file version instead of a fixed
            ' number.
            Dim strFileVer = FileVersionInfo.GetVersionInfo(GetType(frmMain).Assembly.Location).FileVersion
            Assert.Equal("従業員一括取込フォーマット変換システム|Version " & strFileVer & "|True", strShown)
            ' SCom.m_Ver is shared state, and it must still be Ver.4 after the cancel.
            Assert.Equal("Ver.4", SCom.m_Ver)
            Assert.Equal(1, Rows(frm.dgvList1).Count)

            ' OK with Ver.19 empties the lists and rebuilds the columns and the title.
            Using ans As New DialogAnswerer With {.OnForm = Sub(f)
                                                                Dim dlg = CType(f, frmVersion)
                                                                dlg.rdoVer19.Checked = True
                                                                dlg.btnOK.PerformClick()
                                                            End Sub}
                frm.mnuItemVersion.PerformClick()
            End Using
            Assert.Equal("Ver.19", SCom.m_Ver)
            Assert.EndsWith("【利用テンプレートVersion:Ver.19】", frm.Text)
            ' After OK, the grid has no data source, both counts read zero and Excel output is
            ' disabled.
            Assert.Null(frm.dgvList1.DataSource)
            Assert.Equal("従業員情報OK：0件    家族情報OK：0件", frm.lblStatusKensuOK.Text)
            Assert.False(frm.btnExcelOut.Enabled)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test instance, so this puts the shared version back to Ver.4 for the
        ' next test.
        SCom.m_Ver = "Ver.4"
    End Sub
End Class
