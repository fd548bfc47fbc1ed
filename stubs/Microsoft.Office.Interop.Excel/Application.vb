' Excel のオートメーション インターフェイス (Microsoft.Office.Interop.Excel) の代替 (stand-in)。
' Excel 本体は起動せず、ブックの読み書きは ClosedXML が行う。
' Mono には COM が無く、Marshal.ReleaseComObject は COM 以外のオブジェクトで ArgumentException になる。
' そのため最初の Application 生成時に Lib.Harmony で ReleaseComObject にプレフィックスを当て、
' この代替のオブジェクトには 0 を返す。それ以外の呼び出しは元の処理に渡す。
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports HarmonyLib

''' <summary>
''' Excel アプリケーション (代替)
''' </summary>
Public Class Application
    Private Shared m_blnPatched As Boolean = False

    Private ReadOnly m_Workbooks As New Workbooks

    Public Sub New()
        SyncLock GetType(Application)
            If m_blnPatched = False Then
                Dim harmony As New Harmony("Microsoft.Office.Interop.Excel")
                harmony.Patch(GetType(Marshal).GetMethod("ReleaseComObject"),
                              New HarmonyMethod(GetType(Application).GetMethod("ReleaseComObjectPrefix", BindingFlags.NonPublic Or BindingFlags.Static)))
                m_blnPatched = True
            End If
        End SyncLock
    End Sub

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return m_Workbooks
        End Get
    End Property

    ''' <summary>
    ''' 確認ダイアログは出さないため、値を持つだけ
    ''' </summary>
    Public Property DisplayAlerts As Boolean = True

    Public Sub Quit()
        m_Workbooks.Close()
    End Sub

    ''' <summary>
    ''' Marshal.ReleaseComObject のプレフィックス(この代替のオブジェクトは解放済み 0 を返す)
    ''' </summary>
    Private Shared Function ReleaseComObjectPrefix(o As Object, ByRef __result As Integer) As Boolean
        If o IsNot Nothing AndAlso o.GetType().Assembly Is GetType(Application).Assembly Then
            __result = 0
            Return False
        End If
        Return True
    End Function
End Class
