Namespace My.Resources

    ''' <summary>
    ''' The program's resources from Resources.resx: the factory table and the older program.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Градуировка.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The 512-byte factory calibration table with its CRC16 in bytes 510-511.
        ''' </summary>
        Friend ReadOnly Property Data() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Data"), Byte())
            End Get
        End Property

        ''' <summary>
        ''' The older calibration program for legacy sensors.
        ''' </summary>
        Friend ReadOnly Property Tarirovka() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Tarirovka"), Byte())
            End Get
        End Property
    End Module
End Namespace
