'------------------------------------------------------------------------------
' The project's resources (My Project/Resources.resx): the image End of CmdClose.
'------------------------------------------------------------------------------
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("valroNex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _End() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("End"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
