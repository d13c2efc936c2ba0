Namespace My.Resources

    'The images of Resources.resx; each is a blank placeholder.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("TransmissionLine.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _0run() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_0run"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tools"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blue_arrow_down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blue_arrow_down"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blue_arrow_side() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blue_arrow_side"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
