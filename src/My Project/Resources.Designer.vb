Namespace My.Resources

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LanbeLio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property control_start_blue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("control_start_blue"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KeyDown_8461() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("KeyDown_8461"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReduceSize() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReduceSize"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StatusAnnotations_Stop_16xLG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StatusAnnotations_Stop_16xLG"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
