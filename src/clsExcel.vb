' Fills a copy of an Excel template with the rows of a DataTable through Office COM automation and
' saves it under a new file name. One Excel instance is started, the template is opened, and its
' first worksheet receives one sheet row per table row, starting at row 9, with a field-to-column
' layout chosen by the shared SCom.m_Ver value. Every COM object is held in its own variable and
' released in nested Finally blocks in the reverse order it was obtained, ending with the instance
' being quit. Any exception raised inside the nested blocks is logged and turned into a False
' return value instead of reaching the caller.
Imports Microsoft.Office.Interop

''' <summary>
''' Holds only a shared export function and no instance state, so it is called without creating an
''' object of the class.
''' </summary>
Public Class clsExcel

    ''' <summary>
    ''' excel出力処理
    ''' </summary>
    Public Overloads Shared Function fOut(pstrTemplateFileName As String, pstrOutFileName As String, dt As DataTable) As Boolean

        ' Starts as success and is only cleared by the outer Catch, so the function returns True
        ' exactly when no step between opening the template and releasing the objects threw.
        Dim blnRetstatus As Boolean = True
        ' The instance is created before the outer Try, so a failure to start Excel is not logged
        ' here and propagates to the caller as an exception rather than a False result.
        Dim app As Excel.Application = New Excel.Application()
        Try
            ' The collection is kept in its own variable rather than reached through a chained
            ' expression, so that its runtime callable wrapper can be released explicitly and the
            ' Excel process is not kept alive by an unreleased intermediate reference.
            Dim workbooks As Excel.Workbooks = app.Workbooks
            Try
                ' The template is opened as an ordinary workbook; because the result is later
                ' written under pstrOutFileName and the workbook is closed without saving, the
                ' template file on disk is left unchanged.
                Dim workbook As Excel.Workbook = workbooks.Open(pstrTemplateFileName)
                Try
                    Dim worksheets As Excel.Sheets = workbook.Worksheets
                    Try
                        ' Takes the first sheet by position, since COM collection indexes are
                        ' one-based, so the template's data sheet must stay in front of any other
                        ' sheets.
                        Dim worksheet As Excel.Worksheet = worksheets.Item(1)
                        Try
                            ' The whole-sheet cell collection is used below as a two-argument
                            ' indexer, range(row, column), with both numbers one-based.
                            Dim range As Excel.Range = worksheet.Cells
                            Try
                                ' Only these two exact strings select a layout; for any other
                                ' value no cells are written, but the untouched template is still
                                ' saved under the output name and True is returned.
                                If SCom.m_Ver = "Ver.19" Then
                                    ' Table row k goes to sheet row k + 9, so the first data row
                                    ' lands on row 9 and rows 1 to 8 of the template keep their
                                    ' contents; an empty table skips the loop and saves an
                                    ' unfilled copy.
                                    For k = 0 To (dt.Rows.Count - 1)
                                        ' Field 0 goes to column 3 and the next fifteen fields
                                        ' follow contiguously up to column 18; after that the
                                        ' columns are sparse, so each assignment's column number
                                        ' has to be checked against the template when the layout
                                        ' changes.
                                        Dim range1 As Excel.Range = range(k + 9, 3)
                                        Dim range2 As Excel.Range = range(k + 9, 4)
                                        Dim range3 As Excel.Range = range(k + 9, 5)
                                        Dim range4 As Excel.Range = range(k + 9, 6)
                                        Dim range5 As Excel.Range = range(k + 9, 7)
                                        Dim range6 As Excel.Range = range(k + 9, 8)
                                        Dim range7 As Excel.Range = range(k + 9, 9)
                                        Dim range8 As Excel.Range = range(k + 9, 10)
                                        Dim range9 As Excel.Range = range(k + 9, 11)
                                        Dim range10 As Excel.Range = range(k + 9, 12)
                                        Dim range11 As Excel.Range = range(k + 9, 13)
                                        Dim range12 As Excel.Range = range(k + 9, 14)
                                        Dim range13 As Excel.Range = range(k + 9, 15)
                                        Dim range14 As Excel.Range = range(k + 9, 16)
                                        Dim range15 As Excel.Range = range(k + 9, 17)
                                        Dim range16 As Excel.Range = range(k + 9, 18)
                                        ' Field 16 jumps to column 28, leaving columns 19 through
                                        ' 27 of each data row as the template has them; for
                                        ' example the second table row writes this field to cell
                                        ' (10, 28).
                                        Dim range17 As Excel.Range = range(k + 9, 28)
                                        Dim range18 As Excel.Range = range(k + 9, 37)
                                        Dim range19 As Excel.Range = range(k + 9, 45)
                                        Dim range20 As Excel.Range = range(k + 9, 46)
                                        Dim range21 As Excel.Range = range(k + 9, 49)
                                        Dim range22 As Excel.Range = range(k + 9, 50)
                                        Dim range23 As Excel.Range = range(k + 9, 51)
                                        Dim range24 As Excel.Range = range(k + 9, 57)
                                        Dim range25 As Excel.Range = range(k + 9, 64)
                                        Dim range26 As Excel.Range = range(k + 9, 65)
                                        Dim range27 As Excel.Range = range(k + 9, 66)
                                        Dim range28 As Excel.Range = range(k + 9, 67)
                                        Dim range29 As Excel.Range = range(k + 9, 68)
                                        Dim range30 As Excel.Range = range(k + 9, 69)
                                        Dim range31 As Excel.Range = range(k + 9, 70)
                                        Dim range32 As Excel.Range = range(k + 9, 71)
                                        Dim range33 As Excel.Range = range(k + 9, 84)
                                        Dim range34 As Excel.Range = range(k + 9, 85)
                                        Dim range35 As Excel.Range = range(k + 9, 89)
                                        Dim range36 As Excel.Range = range(k + 9, 90)
                                        Dim range37 As Excel.Range = range(k + 9, 91)
                                        Dim range38 As Excel.Range = range(k + 9, 92)
                                        ' The largest gap in this layout: field 38 goes to column
                                        ' 122, after field 37 in column 92.
                                        Dim range39 As Excel.Range = range(k + 9, 122)
                                        Dim range40 As Excel.Range = range(k + 9, 129)
                                        Dim range41 As Excel.Range = range(k + 9, 130)
                                        ' All 41 cell objects exist before the writes start, so
                                        ' the Finally below can release them whether or not an
                                        ' assignment fails part way through a row.
                                        Try
                                            ' Every field is written as its ToString text, so a
                                            ' DBNull field becomes an empty string and numbers or
                                            ' dates arrive as their culture-formatted text; the
                                            ' table must have at least 41 columns or the indexer
                                            ' throws, the exception reaches the outer Catch, and
                                            ' nothing is saved.
                                            range1.Value = dt.Rows(k)(0).ToString
                                            range2.Value = dt.Rows(k)(1).ToString()
                                            range3.Value = dt.Rows(k)(2).ToString()
                                            range4.Value = dt.Rows(k)(3).ToString()
                                            range5.Value = dt.Rows(k)(4).ToString()
                                            range6.Value = dt.Rows(k)(5).ToString()
                                            range7.Value = dt.Rows(k)(6).ToString()
                                            range8.Value = dt.Rows(k)(7).ToString()
                                            range9.Value = dt.Rows(k)(8).ToString()
                                            range10.Value = dt.Rows(k)(9).ToString()
                                            range11.Value = dt.Rows(k)(10).ToString()
                                            range12.Value = dt.Rows(k)(11).ToString()
                                            range13.Value = dt.Rows(k)(12).ToString()
                                            range14.Value = dt.Rows(k)(13).ToString()
                                            range15.Value = dt.Rows(k)(14).ToString()
                                            range16.Value = dt.Rows(k)(15).ToString()
                                            range17.Value = dt.Rows(k)(16).ToString()
                                            range18.Value = dt.Rows(k)(17).ToString()
                                            range19.Value = dt.Rows(k)(18).ToString()
                                            range20.Value = dt.Rows(k)(19).ToString()
                                            range21.Value = dt.Rows(k)(20).ToString()
                                            range22.Value = dt.Rows(k)(21).ToString()
                                            range23.Value = dt.Rows(k)(22).ToString()
                                            range24.Value = dt.Rows(k)(23).ToString()
                                            range25.Value = dt.Rows(k)(24).ToString()
                                            range26.Value = dt.Rows(k)(25).ToString()
                                            range27.Value = dt.Rows(k)(26).ToString()
                                            range28.Value = dt.Rows(k)(27).ToString()
                                            range29.Value = dt.Rows(k)(28).ToString()
                                            range30.Value = dt.Rows(k)(29).ToString()
                                            range31.Value = dt.Rows(k)(30).ToString()
                                            range32.Value = dt.Rows(k)(31).ToString()
                                            range33.Value = dt.Rows(k)(32).ToString()
                                            range34.Value = dt.Rows(k)(33).ToString()
                                            range35.Value = dt.Rows(k)(34).ToString()
                                            range36.Value = dt.Rows(k)(35).ToString()
                                            range37.Value = dt.Rows(k)(36).ToString()
                                            range38.Value = dt.Rows(k)(37).ToString()
                                            range39.Value = dt.Rows(k)(38).ToString()
                                            range40.Value = dt.Rows(k)(39).ToString()
                                            range41.Value = dt.Rows(k)(40).ToString()
                                        Finally
                                            ' The 41 cells are all assigned before the Try, so a
                                            ' non-null first cell implies the others are set too
                                            ' and a single check covers all of them; releasing per
                                            ' row keeps the number of live wrappers bounded by one
                                            ' row instead of growing with the table size.
                                            If range1 IsNot Nothing Then
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range1)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range2)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range3)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range4)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range5)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range6)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range7)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range8)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range9)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range10)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range11)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range12)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range13)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range14)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range15)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range16)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range17)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range18)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range19)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range20)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range21)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range22)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range23)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range24)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range25)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range26)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range27)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range28)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range29)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range30)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range31)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range32)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range33)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range34)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range35)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range36)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range37)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range38)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range39)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range40)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range41)
                                            End If
                                        End Try
                                    Next k
                                ElseIf SCom.m_Ver = "Ver.4" Then
                                    ' Same per-row scheme as above with a 32-field layout; row k
                                    ' again lands on sheet row k + 9.
                                    For k = 0 To (dt.Rows.Count - 1)
                                        ' In this layout field 0 starts at column 5, and fields 0
                                        ' to 15 fill columns 5 through 20 contiguously.
                                        Dim range1 As Excel.Range = range(k + 9, 5)
                                        Dim range2 As Excel.Range = range(k + 9, 6)
                                        Dim range3 As Excel.Range = range(k + 9, 7)
                                        Dim range4 As Excel.Range = range(k + 9, 8)
                                        Dim range5 As Excel.Range = range(k + 9, 9)
                                        Dim range6 As Excel.Range = range(k + 9, 10)
                                        Dim range7 As Excel.Range = range(k + 9, 11)
                                        Dim range8 As Excel.Range = range(k + 9, 12)
                                        Dim range9 As Excel.Range = range(k + 9, 13)
                                        Dim range10 As Excel.Range = range(k + 9, 14)
                                        Dim range11 As Excel.Range = range(k + 9, 15)
                                        Dim range12 As Excel.Range = range(k + 9, 16)
                                        Dim range13 As Excel.Range = range(k + 9, 17)
                                        Dim range14 As Excel.Range = range(k + 9, 18)
                                        Dim range15 As Excel.Range = range(k + 9, 19)
                                        Dim range16 As Excel.Range = range(k + 9, 20)
                                        ' Field 16 goes to column 39, so for instance the third
                                        ' table row (k = 2) writes it to cell (11, 39); columns 21
                                        ' to 38 stay as in the template.
                                        Dim range17 As Excel.Range = range(k + 9, 39)
                                        Dim range18 As Excel.Range = range(k + 9, 40)
                                        Dim range19 As Excel.Range = range(k + 9, 57)
                                        Dim range20 As Excel.Range = range(k + 9, 73)
                                        Dim range21 As Excel.Range = range(k + 9, 77)
                                        Dim range22 As Excel.Range = range(k + 9, 132)
                                        Dim range23 As Excel.Range = range(k + 9, 133)
                                        Dim range24 As Excel.Range = range(k + 9, 134)
                                        Dim range25 As Excel.Range = range(k + 9, 137)
                                        Dim range26 As Excel.Range = range(k + 9, 138)
                                        Dim range27 As Excel.Range = range(k + 9, 139)
                                        Dim range28 As Excel.Range = range(k + 9, 163)
                                        Dim range29 As Excel.Range = range(k + 9, 164)
                                        Dim range30 As Excel.Range = range(k + 9, 165)
                                        ' The last two fields, 30 and 31, go to columns 195 and
                                        ' 196, the rightmost cells written in either layout.
                                        Dim range31 As Excel.Range = range(k + 9, 195)
                                        Dim range32 As Excel.Range = range(k + 9, 196)
                                        ' As in the other branch, the cells are created before the
                                        ' Try so a failed write still reaches the release block
                                        ' for that row.
                                        Try
                                            ' Needs at least 32 columns in the table; a narrower
                                            ' table throws here on the first row and the function
                                            ' returns False without writing any output file.
                                            range1.Value = dt.Rows(k)(0).ToString
                                            range2.Value = dt.Rows(k)(1).ToString()
                                            range3.Value = dt.Rows(k)(2).ToString()
                                            range4.Value = dt.Rows(k)(3).ToString()
                                            range5.Value = dt.Rows(k)(4).ToString()
                                            range6.Value = dt.Rows(k)(5).ToString()
                                            range7.Value = dt.Rows(k)(6).ToString()
                                            range8.Value = dt.Rows(k)(7).ToString()
                                            range9.Value = dt.Rows(k)(8).ToString()
                                            range10.Value = dt.Rows(k)(9).ToString()
                                            range11.Value = dt.Rows(k)(10).ToString()
                                            range12.Value = dt.Rows(k)(11).ToString()
                                            range13.Value = dt.Rows(k)(12).ToString()
                                            range14.Value = dt.Rows(k)(13).ToString()
                                            range15.Value = dt.Rows(k)(14).ToString()
                                            range16.Value = dt.Rows(k)(15).ToString()
                                            range17.Value = dt.Rows(k)(16).ToString()
                                            range18.Value = dt.Rows(k)(17).ToString()
                                            range19.Value = dt.Rows(k)(18).ToString()
                                            range20.Value = dt.Rows(k)(19).ToString()
                                            range21.Value = dt.Rows(k)(20).ToString()
                                            range22.Value = dt.Rows(k)(21).ToString()
                                            range23.Value = dt.Rows(k)(22).ToString()
                                            range24.Value = dt.Rows(k)(23).ToString()
                                            range25.Value = dt.Rows(k)(24).ToString()
                                            range26.Value = dt.Rows(k)(25).ToString()
                                            range27.Value = dt.Rows(k)(26).ToString()
                                            range28.Value = dt.Rows(k)(27).ToString()
                                            range29.Value = dt.Rows(k)(28).ToString()
                                            range30.Value = dt.Rows(k)(29).ToString()
                                            range31.Value = dt.Rows(k)(30).ToString()
                                            range32.Value = dt.Rows(k)(31).ToString()
                                        Finally
                                            ' One check on the first cell stands for all 32,
                                            ' because they are all assigned before the Try begins.
                                            If range1 IsNot Nothing Then
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range1)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range2)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range3)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range4)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range5)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range6)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range7)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range8)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range9)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range10)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range11)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range12)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range13)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range14)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range15)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range16)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range17)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range18)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range19)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range20)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range21)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range22)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range23)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range24)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range25)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range26)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range27)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range28)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range29)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range30)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range31)
                                                System.Runtime.InteropServices.Marshal.ReleaseComObject(range32)
                                            End If
                                        End Try
                                    Next k
                                End If
                            Finally
                                ' The cell collection is released before saving because only the
                                ' individual cell wrappers were needed to write values, and it is
                                ' no longer used after the loop.
                                If range IsNot Nothing Then
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(range)
                                End If
                            End Try
                            ' With alerts off, SaveAs replaces an existing file at the output path
                            ' instead of stopping at an overwrite confirmation that no user would
                            ' see in this automated instance.
                            app.DisplayAlerts = False

                            ' Saves the whole workbook to the new path; from here on the open
                            ' workbook refers to the output file, which is why it is later closed
                            ' without saving again.
                            worksheet.SaveAs(pstrOutFileName)
                            ' Restored only when SaveAs succeeds; on failure control jumps to the
                            ' Finally blocks, and the instance is quit at the end either way.
                            app.DisplayAlerts = True
                        Finally
                            ' Released after the save because SaveAs is called on this worksheet
                            ' object.
                            If worksheet IsNot Nothing Then
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(worksheet)
                            End If
                        End Try
                    Finally
                        ' Released after the worksheet it was used to obtain, keeping the reverse
                        ' order of acquisition.
                        If worksheets IsNot Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(worksheets)
                        End If
                    End Try
                Finally
                    ' Null only if Open never returned; an exception from Open skips this block's
                    ' body and goes straight to releasing the workbooks collection.
                    If workbook IsNot Nothing Then
                        Try
                            ' The workbook is closed without saving before it is released, so no
                            ' save prompt can stall this instance after a failed write, and the
                            ' output file is no longer held open after the function returns.
                            workbook.Close(False)
                        Finally
                            ' Released in its own Finally so that an exception from Close still
                            ' lets the wrapper go before the error travels outward to the Catch.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(workbook)
                        End Try
                    End If
                End Try
            Finally
                ' Closing the collection closes any other workbook this instance may still hold,
                ' so Quit below does not wait on an open document.
                If workbooks IsNot Nothing Then
                    Try
                        workbooks.Close()
                    Finally
                        ' Released even if Close throws, for the same reason as the workbook
                        ' above.
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(workbooks)
                    End Try
                End If
            End Try
        Catch ex As Exception
            ' Any exception from the writes, the save or the close calls in the nested Finally
            ' blocks ends up here after those blocks have run, and the full text including the
            ' stack trace is written to the error log.
            Call clsStreamWriter.fERRLOG(ex.ToString)
            ' Failure is reported only through the return value, so the caller must check it to
            ' know whether an output file was produced.
            blnRetstatus = False
        Finally
            If app IsNot Nothing Then
                Try
                    ' Quit ends the Excel instance started by this call; it comes after every
                    ' child object has been released, because remaining references can keep the
                    ' process running.
                    app.Quit()
                Finally
                    ' Released in a Finally so that the last reference is dropped even when Quit
                    ' itself throws.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(app)
                End Try
            End If
        End Try
        ' True only when every step ran without an exception; a table with no rows, or a version
        ' value that matches neither layout, still returns True.
        Return blnRetstatus

    End Function

End Class
