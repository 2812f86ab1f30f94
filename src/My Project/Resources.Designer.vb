Namespace My.Resources

    'The program's string resources, read from Resources.resx.
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Valve_Gear.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Stephenson() As String
            Get
                Return ResourceManager.GetString("Stephenson")
            End Get
        End Property

        Friend ReadOnly Property Walschaerts() As String
            Get
                Return ResourceManager.GetString("Walschaerts")
            End Get
        End Property

    End Module

End Namespace
