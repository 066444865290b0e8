Namespace My.Resources

    ''' <summary>
    ''' The project's resources (My Project\Resources.resx), looked up by name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("NeuViewer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The form's background image.
        ''' </summary>
        Friend ReadOnly Property neuviewer104() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("neuviewer104"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
