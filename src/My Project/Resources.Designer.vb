Namespace My.Resources

    ''' <summary>
    ''' リソース (My Project\Resources.resx) を読み出す
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RemoTe.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' ビューワーの HTML (タイトルの前まで)
        ''' </summary>
        Friend ReadOnly Property PPPL_1() As String
            Get
                Return ResourceManager.GetString("PPPL_1")
            End Get
        End Property

        ''' <summary>
        ''' ビューワーの HTML (タイトルの後から画像データの前まで)
        ''' </summary>
        Friend ReadOnly Property PPPL_2() As String
            Get
                Return ResourceManager.GetString("PPPL_2")
            End Get
        End Property

        ''' <summary>
        ''' ビューワーの HTML (画像データの後から最後まで)
        ''' </summary>
        Friend ReadOnly Property PPPL_3() As String
            Get
                Return ResourceManager.GetString("PPPL_3")
            End Get
        End Property

        ''' <summary>
        ''' ブラウザ版のスタイルシート
        ''' </summary>
        Friend ReadOnly Property avtrelCss() As String
            Get
                Return ResourceManager.GetString("avtrelCss")
            End Get
        End Property

        ''' <summary>
        ''' ロゴ
        ''' </summary>
        Friend ReadOnly Property remoteLogo481() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remoteLogo481"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
