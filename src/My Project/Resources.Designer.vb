Namespace My.Resources
    ''' <summary>The program's strings and images, from My Project\Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then _resourceManager = New Global.System.Resources.ResourceManager("SelmeTo.Resources", GetType(Resources).Assembly)
                Return _resourceManager
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Private Function GetImage(name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name, Culture), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property DebugCallError As String
            Get
                Return ResourceManager.GetString("DebugCallError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugDelayError As String
            Get
                Return ResourceManager.GetString("DebugDelayError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugDelayThreadError As String
            Get
                Return ResourceManager.GetString("DebugDelayThreadError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugError As String
            Get
                Return ResourceManager.GetString("DebugError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugStartingError As String
            Get
                Return ResourceManager.GetString("DebugStartingError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugClosingError As String
            Get
                Return ResourceManager.GetString("DebugClosingError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugAssemblyLoad As String
            Get
                Return ResourceManager.GetString("DebugAssemblyLoad", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugTypeLoadError As String
            Get
                Return ResourceManager.GetString("DebugTypeLoadError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugLoaderError As String
            Get
                Return ResourceManager.GetString("DebugLoaderError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugLoadError As String
            Get
                Return ResourceManager.GetString("DebugLoadError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DebugFindError As String
            Get
                Return ResourceManager.GetString("DebugFindError", Culture)
            End Get
        End Property

        Friend ReadOnly Property LT_Logo As Global.System.Drawing.Bitmap
            Get
                Return GetImage("LT_Logo")
            End Get
        End Property

        Friend ReadOnly Property dcm As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dcm")
            End Get
        End Property

        Friend ReadOnly Property dcr As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dcr")
            End Get
        End Property

        Friend ReadOnly Property dct As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dct")
            End Get
        End Property

        Friend ReadOnly Property dcx As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dcx")
            End Get
        End Property

        Friend ReadOnly Property dcy As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dcy")
            End Get
        End Property

        Friend ReadOnly Property dcz As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dcz")
            End Get
        End Property

        Friend ReadOnly Property dda As Global.System.Drawing.Bitmap
            Get
                Return GetImage("dda")
            End Get
        End Property

        Friend ReadOnly Property ddd As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ddd")
            End Get
        End Property

        Friend ReadOnly Property ddf As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ddf")
            End Get
        End Property

        Friend ReadOnly Property ddh As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ddh")
            End Get
        End Property

        Friend ReadOnly Property ddj As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ddj")
            End Get
        End Property

        Friend ReadOnly Property ddp As Global.System.Drawing.Bitmap
            Get
                Return GetImage("ddp")
            End Get
        End Property
    End Module
End Namespace
