Namespace My.Resources
    ' The project's resources, read from the Control_TV_RS232.Resources table built from Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Control_TV_RS232.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ' The form's background picture; Resources\panasonic_tx_p42x10.png is a blank placeholder.
        Friend ReadOnly Property panasonic_tx_p42x10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("panasonic_tx_p42x10"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
