Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the project's own resources (My Project\Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Seldalin.NavBarManager.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property seldalin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("seldalin"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
