Namespace My.Resources

    ''' <summary>
    ''' The project's resources: the ribbon icons.
    ''' </summary>
    Friend Module Resources

        Private mResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If mResourceManager Is Nothing Then
                    mResourceManager = New Global.System.Resources.ResourceManager("Crime_AnalySIS.Resources", GetType(Resources).Assembly)
                End If
                Return mResourceManager
            End Get
        End Property

        Friend ReadOnly Property Aoristic32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Aoristic32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PeriodicAndHotspots32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("PeriodicAndHotspots32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Temporal32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Temporal32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Timeline32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Timeline32"), System.Drawing.Icon)
            End Get
        End Property

    End Module

End Namespace
