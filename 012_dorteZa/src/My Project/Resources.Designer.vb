Namespace My.Resources
    ''' <summary>
    ''' The images of My Project\Resources.resx that the forms use (blank placeholders; kept as
    ''' PNG bytes so no resource deserializer is needed).
    ''' </summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("dorteZa.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Private Function Img(ByVal name As String) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(New Global.System.IO.MemoryStream(CType(ResourceManager.GetObject(name), Byte())))
        End Function

        Friend ReadOnly Property icon_logo_1() As Global.System.Drawing.Bitmap
            Get
                Return Img("icon_logo_1")
            End Get
        End Property
        Friend ReadOnly Property dynamiclogo() As Global.System.Drawing.Bitmap
            Get
                Return Img("dynamiclogo")
            End Get
        End Property
        Friend ReadOnly Property vehicle() As Global.System.Drawing.Bitmap
            Get
                Return Img("vehicle")
            End Get
        End Property
        Friend ReadOnly Property location() As Global.System.Drawing.Bitmap
            Get
                Return Img("location")
            End Get
        End Property
    End Module
End Namespace
