Namespace My.Resources
    ''' <summary>
    ''' The images of My Project\Resources.resx that the form designers use (blank placeholders;
    ''' kept as PNG bytes so no resource deserializer is needed).
    ''' </summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("GaldaNex.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Private Function Img(ByVal name As String) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(New Global.System.IO.MemoryStream(CType(ResourceManager.GetObject(name), Byte())))
        End Function

        Friend ReadOnly Property portlet_remove_icon() As Global.System.Drawing.Bitmap
            Get
                Return Img("portlet_remove_icon")
            End Get
        End Property
        Friend ReadOnly Property img2() As Global.System.Drawing.Bitmap
            Get
                Return Img("img2")
            End Get
        End Property
        Friend ReadOnly Property favicon1() As Global.System.Drawing.Bitmap
            Get
                Return Img("favicon1")
            End Get
        End Property
        Friend ReadOnly Property prog() As Global.System.Drawing.Bitmap
            Get
                Return Img("prog")
            End Get
        End Property
    End Module
End Namespace
