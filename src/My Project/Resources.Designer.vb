Namespace My.Resources

    '''<summary>
    '''  The project's images and icon, read from Resources.resx.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("VLCryoMon.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CryoMon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CryoMon", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property circ1_horz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("circ1_horz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property circ1_vert() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("circ1_vert", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property circ1_h_go() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("circ1_h_go", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property circ1_v_go() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("circ1_v_go", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pump_stop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pump_stop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pump_go() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pump_go", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property red_circ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("red_circ", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property green_circ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("green_circ", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property question_mark() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("question_mark", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open_circ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open_circ", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
