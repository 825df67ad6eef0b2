Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images in My Project/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("WeaterStation.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _11Logo_1600() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("11Logo_1600"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dXNvR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dXNvR"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
