' The resources of the part editor (My Project\Resources.resx): the info button's picture and
' the help pictures HelpForm shows by name.
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("SMAP6.PartEditor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Info_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Info_16", Culture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
