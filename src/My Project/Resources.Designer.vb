Namespace My.Resources

    ''' <summary>
    ''' The images of My Project/Resources.resx (blank placeholders for the status LED).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("FC3.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property red_off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("red_off"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property red_on() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("red_on"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property green_blink() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("green_blink"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property yellow_blink() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("yellow_blink"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
