Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' リソース(My Project\Resources.resx)の取得
    ''' </summary>
    Friend Module Resources

        Private mResourceManager As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' このプロジェクトのResourceManager
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If mResourceManager Is Nothing Then
                    mResourceManager = New Global.System.Resources.ResourceManager("talleDor.Resources", GetType(Resources).Assembly)
                End If
                Return mResourceManager
            End Get
        End Property

        ''' <summary>
        ''' ルートフォルダの取得ボタンのイメージ
        ''' </summary>
        Friend ReadOnly Property dsquery_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dsquery_2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' 複写処理の開始ボタンのイメージ
        ''' </summary>
        Friend ReadOnly Property dsuiext_10() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dsuiext_10"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
