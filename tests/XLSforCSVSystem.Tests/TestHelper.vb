<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テスト用ヘルパー：Timer で Application.OpenForms を見て、開いたダイアログに利用者の代わりに答える。
''' ファイル ダイアログにはパスを入れて開き(パスが無ければキャンセル)、メッセージ ボックスは本文を記録して閉じる。
''' </summary>
Public Class DialogAnswerer
    Implements IDisposable

    ''' <summary>表示されたメッセージ ボックスの本文(表示順)</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>ファイル ダイアログに入力するパス(順に使う)</summary>
    Public ReadOnly Paths As New Queue(Of String)
    ''' <summary>Yes/No のメッセージ ボックスへの答え</summary>
    Public YesNo As DialogResult = DialogResult.Yes
    ''' <summary>その他のフォーム(frmVersion など)への操作</summary>
    Public OnForm As Action(Of Form)

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
    ''' loop. That is how dialogs opened by PerformClick get answered while that call is still
    ''' blocked.
    ''' </summary>
    Private ReadOnly m_Timer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Holds forms already handled or already open when the answerer was made, so each form is
    ''' acted on at most once.
    ''' </summary>
    Private ReadOnly m_Done As New HashSet(Of Form)

    Public Sub New()
        ' Pre-filling with the open forms keeps the answerer away from frmMain and any other
        ' window that existed before.
        m_Done.UnionWith(Application.OpenForms.Cast(Of Form))
        AddHandler m_Timer.Tick, AddressOf Answer
        m_Timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        ' ToList takes a copy, because answering closes forms and changes Application.OpenForms
        ' during the loop.
        For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not m_Done.Contains(f)).ToList()
            m_Done.Add(frm)
            If frm.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Field(frm, "msgbox_text")))
                ' Only Yes/No boxes receive the chosen answer, and every other box is closed with
                ' OK. Setting DialogResult ends the modal loop.
                frm.DialogResult = If(CType(Field(frm, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo, YesNo, DialogResult.OK)
            ElseIf frm.GetType().Name = "DialogForm" Then
                ' An empty queue cancels the file dialog, which makes fMakeCSV return -1 in
                ' SComTests.
                If Paths.Count = 0 Then
                    CType(frm.CancelButton, Button).PerformClick()
                Else
                    ' The file-name box belongs to the dialog's private owner object, so it is
                    ' filled through reflection before Accept is clicked.
                    CType(Field(Field(frm, "owner"), "fileNameComboBox"), ComboBox).Text = Paths.Dequeue()
                    CType(frm.AcceptButton, Button).PerformClick()
                End If
            ElseIf OnForm IsNot Nothing Then
                ' Any other new form, such as frmVersion, is handed to OnForm when one is set.
                OnForm(frm)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mono の Windows Forms 実装の非公開フィールドを読む
    ''' </summary>
    Private Shared Function Field(pObj As Object, pName As String) As Object
        Dim t = pObj.GetType()
        ' Climbs base types until one declares the private field. A name declared nowhere runs t
        ' to Nothing, and the call then ends in an exception.
        While t.GetField(pName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) Is Nothing
            t = t.BaseType
        End While
        Return t.GetField(pName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(pObj)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer keeps this answerer from touching dialogs that a later test opens.
        m_Timer.Dispose()
    End Sub
End Class

''' <summary>
''' テスト用ヘルパー：CSV とフォームの準備
''' </summary>
Public Module TestData

    ''' <summary>
    ''' Shift_JIS の CSV を一時フォルダに書く。1行目はヘッダー、各行は 列番号→値(無い列は空)。
    ''' </summary>
    Public Function WriteCsv(pColumns As Integer, ParamArray pRows As Dictionary(Of Integer, String)()) As String
        ' Writes a header 列0 to 列(n-1), then for each dictionary n fields keyed by 0-based
        ' position, empty where no key exists. WriteCsv(3, {1 → x}) gives the lines 列0,列1,列2 and
        ' ,x, with no quoting.
        Dim strPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        Dim lines = {String.Join(",", Enumerable.Range(0, pColumns).Select(Function(i) "列" & i))}.Concat(
            pRows.Select(Function(r) String.Join(",", Enumerable.Range(0, pColumns).Select(Function(i) If(r.ContainsKey(i), r(i), "")))))
        File.WriteAllLines(strPath, lines, Text.Encoding.GetEncoding("Shift_JIS"))
        Return strPath
    End Function

    ''' <summary>
    ''' プログラムと同じく frmMain を作って表示する(テンプレートVersion を指定)
    ''' </summary>
    Public Function ShowMain(Optional pVer As String = "Ver.4") As XLSforCSVSystem.frmMain
        ' The template version is set before frmMain is built, since the window title shows it.
        XLSforCSVSystem.SCom.m_Ver = pVer
        Dim frm As New XLSforCSVSystem.frmMain
        frm.Show()
        ' DoEvents lets the form finish showing before tests click its controls.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' 読み込みボタン(またはメニュー)を押し、ファイル ダイアログで CSV を選ぶ。表示されたメッセージを返す。
    ''' </summary>
    Public Function ClickWithFile(pItem As Object, pPath As String) As List(Of String)
        Using ans As New DialogAnswerer
            ans.Paths.Enqueue(pPath)
            ' pItem is late bound, so either a Button or a menu item can be passed, and the click
            ' blocks until the answerer has picked the file.
            pItem.PerformClick()
            Return ans.Messages
        End Using
    End Function

    ''' <summary>
    ''' グリッドに表示中の表
    ''' </summary>
    Public Function Rows(pGrid As DataGridView) As DataRowCollection
        Return CType(pGrid.DataSource, DataTable).Rows
    End Function
End Module
