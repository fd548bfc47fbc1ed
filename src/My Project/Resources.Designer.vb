Namespace My.Resources

    ''' <summary>
    ''' Resources.resx の画像を取得するリソース モジュール
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("XLSforCSVSystem.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' 読み込みボタンの画像
        ''' </summary>
        Friend ReadOnly Property FindHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FindHS"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' 出力ボタンの画像
        ''' </summary>
        Friend ReadOnly Property excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("excel"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
