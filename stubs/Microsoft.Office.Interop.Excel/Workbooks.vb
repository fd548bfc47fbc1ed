' Excel のオートメーション インターフェイス (Microsoft.Office.Interop.Excel) の代替 (stand-in)。
' Workbooks / Workbook / Sheets / Worksheet / Range を ClosedXML のブック・シート・セルで行う。
Imports ClosedXML.Excel

''' <summary>
''' 開いているブックの一覧 (代替)
''' </summary>
Public Class Workbooks
    Private ReadOnly m_lstBooks As New List(Of Workbook)

    ''' <summary>
    ''' テンプレートファイルを読み込む(ファイル自体は変更しない)
    ''' </summary>
    Public Function Open(Filename As String) As Workbook
        Dim book As New Workbook(New XLWorkbook(Filename))
        m_lstBooks.Add(book)
        Return book
    End Function

    Public Sub Close()
        For Each book In m_lstBooks
            book.Close()
        Next
        m_lstBooks.Clear()
    End Sub
End Class

''' <summary>
''' ブック (代替)
''' </summary>
Public Class Workbook
    Private m_Book As XLWorkbook

    Friend Sub New(pBook As XLWorkbook)
        m_Book = pBook
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return New Sheets(m_Book)
        End Get
    End Property

    ''' <summary>
    ''' ブックを閉じる(保存は SaveAs だけが行うため、SaveChanges は受け取るだけ)
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
        If m_Book IsNot Nothing Then
            m_Book.Dispose()
            m_Book = Nothing
        End If
    End Sub
End Class

''' <summary>
''' シートの一覧 (代替)
''' </summary>
Public Class Sheets
    Private ReadOnly m_Book As XLWorkbook

    Friend Sub New(pBook As XLWorkbook)
        m_Book = pBook
    End Sub

    ''' <summary>
    ''' 1始まりの位置でシートを返す
    ''' </summary>
    Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            Return New Worksheet(m_Book.Worksheet(CInt(Index)))
        End Get
    End Property
End Class

''' <summary>
''' シート (代替)
''' </summary>
Public Class Worksheet
    Private ReadOnly m_Sheet As IXLWorksheet

    Friend Sub New(pSheet As IXLWorksheet)
        m_Sheet = pSheet
    End Sub

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(m_Sheet, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' ブック全体を別名で保存する(テンプレートファイルは変更しない)
    ''' </summary>
    Public Sub SaveAs(Filename As String)
        m_Sheet.Workbook.SaveAs(Filename)
    End Sub
End Class

''' <summary>
''' セル範囲 (代替)：シート全体、または1セル
''' </summary>
Public Class Range
    Private ReadOnly m_Sheet As IXLWorksheet
    Private ReadOnly m_Cell As IXLCell

    Friend Sub New(pSheet As IXLWorksheet, pCell As IXLCell)
        m_Sheet = pSheet
        m_Cell = pCell
    End Sub

    ''' <summary>
    ''' 1始まりの行・列で1セルの範囲を返す
    ''' </summary>
    Default Public ReadOnly Property Item(RowIndex As Object, ColumnIndex As Object) As Range
        Get
            Return New Range(m_Sheet, m_Sheet.Cell(CInt(RowIndex), CInt(ColumnIndex)))
        End Get
    End Property

    ''' <summary>
    ''' セルに文字列として書き込む
    ''' </summary>
    Public WriteOnly Property Value As Object
        Set(value As Object)
            m_Cell.Value = CStr(value)
        End Set
    End Property
End Class
