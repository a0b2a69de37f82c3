Namespace My.Resources

    ''' <summary>The images in Resources.resx, read through the assembly's IDREP.Resources.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("IDREP.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property iEQUIPS_G() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iEQUIPS_G"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iDIGITAL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iDIGITAL"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property marcar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("marcar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property desmarcar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("desmarcar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
