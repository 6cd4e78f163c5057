' My.Resources: one typed property for each resource that the form uses (Resources.resx).
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WindowsApplication1.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AD4212D() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("AD4212D"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MISC13() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("MISC13"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MISC15() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("MISC15"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RENNELOR_塗り_青_10ps() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RENNELOR_塗り_青_10ps"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
