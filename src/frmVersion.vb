''' <summary>
''' バージョン情報。利用テンプレートVersion (Ver.19 / Ver.4) もここで選び、OK で SCom.m_Ver に反映する。
''' </summary>
Public Class frmVersion

#Region " 初期処理 "
    ''' <summary>
    ''' Load処理(初期処理)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The version is read the same way pInit reads it for the main window's title.
        lblVersion.Text = String.Format("Version {0}", FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)

        '現在のテンプレートVersionを表示
        If SCom.m_Ver = "Ver.19" Then
            rdoVer19.Checked = True
        ElseIf SCom.m_Ver = "Ver.4" Then
            rdoVer4.Checked = True
        End If
    End Sub
#End Region

#Region " ボタン "
    ''' <summary>
    ''' 選択したテンプレートVersionを反映して閉じる
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If rdoVer19.Checked = True Then
            SCom.m_Ver = "Ver.19"
        ElseIf rdoVer4.Checked = True Then
            SCom.m_Ver = "Ver.4"
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' 変更せずに閉じる
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region
End Class
