Namespace My.Resources

    ''' <summary>
    ''' The program's images, read from Resources.resx (blank placeholders).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Trader.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PDF() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PDF"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GotoFirstRow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GotoFirstRow"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GotoLastRow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GotoLastRow"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
