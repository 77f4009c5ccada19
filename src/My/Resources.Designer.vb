Namespace My.Resources

    ''' <summary>
    ''' The project's images, read from Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("_3DMImportExport.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property sw1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sw1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sw3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sw3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tv"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Th() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Th"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flh01() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flh01"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flh02() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flh02"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flh03() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flh03"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Flh04() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Flh04"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
