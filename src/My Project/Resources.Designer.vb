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

        Friend ReadOnly Property CancelImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("CancelImage")
            End Get
        End Property

        Friend ReadOnly Property DeleteImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("DeleteImage")
            End Get
        End Property

        Friend ReadOnly Property SaveImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("SaveImage")
            End Get
        End Property

        Friend ReadOnly Property FilterOtherImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("FilterOtherImage")
            End Get
        End Property

        Friend ReadOnly Property FilterClosedImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("FilterClosedImage")
            End Get
        End Property

        Friend ReadOnly Property FilterAllImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("FilterAllImage")
            End Get
        End Property

        Friend ReadOnly Property FilterOpenImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("FilterOpenImage")
            End Get
        End Property

        Friend ReadOnly Property InboxImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("InboxImage")
            End Get
        End Property

        Friend ReadOnly Property OpenImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("OpenImage")
            End Get
        End Property

        Friend ReadOnly Property SendImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("SendImage")
            End Get
        End Property

        Friend ReadOnly Property RefreshImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("RefreshImage")
            End Get
        End Property

        Friend ReadOnly Property UpdateImage As Global.System.Drawing.Bitmap
            Get
                Return GetImage("UpdateImage")
            End Get
        End Property
    End Module
End Namespace
