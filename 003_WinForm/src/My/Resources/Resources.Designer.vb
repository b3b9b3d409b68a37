Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the Resources resources of this library.
    '''</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("WinForm.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property combo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("combo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gridInfo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gridInfo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property salva() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("salva", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("undo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property maiusc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("maiusc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minusc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minusc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property initcap() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("initcap", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property font() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("font", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copyToClipboard() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copyToClipboard", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
