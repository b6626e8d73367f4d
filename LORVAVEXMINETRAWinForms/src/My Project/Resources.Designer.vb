Namespace My.Resources

    ''' <summary>
    ''' The project's own resources (My Project/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LORVAVEX.MINETRA.WinForms.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AssemblyName() As String
            Get
                Return ResourceManager.GetString("AssemblyName")
            End Get
        End Property

        ''' <summary>
        ''' Images the designers name (not in Resources.resx: no art here, so each is Nothing).
        ''' </summary>
        Friend ReadOnly Property _2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("6"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add_32x32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_32x32"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
