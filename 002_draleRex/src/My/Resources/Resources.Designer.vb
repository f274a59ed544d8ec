Namespace My.Resources

    '''<summary>
    '''  The library's images, looked up by name in draleRex.Resources.
    '''</summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("draleRex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SetupRibbon7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SetupRibbon7"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SetupRibbon8() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SetupRibbon8"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SetupRibbon8_376() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SetupRibbon8_376"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SetupRibbonConfirmation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SetupRibbonConfirmation"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
