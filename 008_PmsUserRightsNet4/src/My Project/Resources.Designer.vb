Namespace My.Resources

    ''' <summary>
    ''' The images the forms name, read from My Project\Resources.resx, where they are stored as
    ''' PNG bytes (blank placeholders: the project's own pictures are not in the tree).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("PmsUserRightsNet4.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Private Function Picture(ByVal name As String) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(New Global.System.IO.MemoryStream(CType(ResourceManager.GetObject(name), Byte())))
        End Function

        Friend ReadOnly Property Clock111() As Global.System.Drawing.Bitmap
            Get
                Return Picture("Clock111")
            End Get
        End Property
        Friend ReadOnly Property delete() As Global.System.Drawing.Bitmap
            Get
                Return Picture("delete")
            End Get
        End Property
        Friend ReadOnly Property icon18_wrench_allbkg() As Global.System.Drawing.Bitmap
            Get
                Return Picture("icon18_wrench_allbkg")
            End Get
        End Property
        Friend ReadOnly Property imagesBtnBg() As Global.System.Drawing.Bitmap
            Get
                Return Picture("imagesBtnBg")
            End Get
        End Property
        Friend ReadOnly Property Loginbody() As Global.System.Drawing.Bitmap
            Get
                Return Picture("Loginbody")
            End Get
        End Property
        Friend ReadOnly Property remove_icon_small() As Global.System.Drawing.Bitmap
            Get
                Return Picture("remove_icon_small")
            End Get
        End Property
        Friend ReadOnly Property save() As Global.System.Drawing.Bitmap
            Get
                Return Picture("save")
            End Get
        End Property
        Friend ReadOnly Property ToolBar() As Global.System.Drawing.Bitmap
            Get
                Return Picture("ToolBar")
            End Get
        End Property
        Friend ReadOnly Property User32x32() As Global.System.Drawing.Bitmap
            Get
                Return Picture("User32x32")
            End Get
        End Property
        Friend ReadOnly Property Users() As Global.System.Drawing.Bitmap
            Get
                Return Picture("Users")
            End Get
        End Property
    End Module
End Namespace
