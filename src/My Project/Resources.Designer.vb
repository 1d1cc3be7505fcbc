Namespace My.Resources

    ''' <summary>The project's resources from My Project/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private _ResourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If _ResourceManager Is Nothing Then
                    _ResourceManager = New Global.System.Resources.ResourceManager("RalviNia.Resources", GetType(Resources).Assembly)
                End If
                Return _ResourceManager
            End Get
        End Property

        Friend ReadOnly Property Talmero_WebData As Image
            Get
                Return CType(ResourceManager.GetObject("Talmero_WebData"), Image)
            End Get
        End Property
    End Module

End Namespace
