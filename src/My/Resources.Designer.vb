Namespace My.Resources

    '程序自带的图片资源（Resources.resx）
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("StudFiles.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property A005_1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("A005_1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A005_2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("A005_2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BzEdit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BzEdit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Table16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Table16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
