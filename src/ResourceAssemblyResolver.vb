''' <summary>
''' Loads referenced assemblies from the embedded resources
''' </summary>
Module ResourceAssemblyResolver
    ''' <summary>
    ''' Snapshot of the manifest resource names, taken in Initialize before the handler is attached,
    ''' so the handler always finds it filled.
    ''' </summary>
    Public ResourceNames As ArrayList
    Public Logger As Action(Of String) = Nothing
    Public Sub Initialize(Optional ByVal logAction As Action(Of String) = Nothing)
        ResourceNames = New System.Collections.ArrayList(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceNames)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, New ResolveEventHandler(AddressOf ResolveAssembly)
        Logger = logAction
    End Sub
    Public Function ResolveAssembly(ByVal sender As Object, ByVal args As System.ResolveEventArgs) As System.Reflection.Assembly
        Try
            ' Copied to a local so that a change to Logger between the test and the call cannot
            ' leave Nothing to invoke.
            Dim currentLogger As Action(Of String) = Logger
            If currentLogger IsNot Nothing Then
                currentLogger(ResourceStrings.GetString(36273) + args.Name)
            End If
            Dim nameParts As String() = args.Name.Split(New Char() {","c}), resourceName As String = String.Format(ResourceStrings.GetString(36249), System.Reflection.Assembly.GetExecutingAssembly.GetName().Name.Replace(ResourceStrings.GetString(36245), ResourceStrings.GetString(36247)), nameParts(0))
            If ResourceNames.Contains(resourceName) Then
                Using resourceStream As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(resourceName)
                    Dim buffer() As Byte = New Byte(CType(resourceStream.Length, Integer)) {}
                    resourceStream.Read(buffer, 0, CType(resourceStream.Length, Integer))
                    Return System.Reflection.Assembly.Load(buffer)
                End Using
            End If
        Catch ex As Exception
            If Logger IsNot Nothing Then
                Logger(ResourceStrings.GetString(36201) + ex.Message)
            End If
        End Try
        ' Returning Nothing tells the runtime that this handler cannot supply the assembly.
        Return Nothing
    End Function
End Module
