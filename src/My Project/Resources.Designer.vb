Namespace My.Resources

    ''' <summary>
    ''' The images in Resources.resx, read through one resource manager.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("aitextraspi_replace_styles.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property find_and_replace_styles_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_and_replace_styles_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find_and_replace_styles_32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_and_replace_styles_32x32"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
