Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the project's resources in Resources.resx.
    ''' </summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Skyrim_NPC_Editor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property SkyrimIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("SkyrimIcon"), System.Drawing.Icon)
            End Get
        End Property
    End Module

End Namespace
