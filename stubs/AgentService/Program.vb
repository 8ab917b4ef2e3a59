Imports System.Configuration
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports EvvaLin.Interfaces
Imports EvvaLin.Interfaces.Services

' Stand-in for the agent service, a Windows service that this machine lacks: it serves one
' IRemoteService2 object over .NET Remoting on 127.0.0.1 and prints one line per call.
Module Program
    Sub Main()
        Dim port As Integer = CInt(ConfigurationManager.AppSettings("Port"))
        Dim properties As New Hashtable From {{"port", port}, {"bindTo", "127.0.0.1"}}
        ChannelServices.RegisterChannel(New TcpServerChannel(properties, New BinaryServerFormatterSinkProvider()), False)
        RemotingServices.Marshal(New AgentService(), "AgentService")
        Console.WriteLine("Agent service listening on tcp://127.0.0.1:{0}/AgentService", port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class AgentService
    Inherits MarshalByRefObject
    Implements IRemoteService2

    ''' <summary>Lives as long as the process.</summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    Public Function MessageFromTray(ConsoleNumber As Integer, CommandNumber As Integer, Param As Object) As Object Implements IRemoteService.MessageFromTray
        Console.WriteLine("MessageFromTray console={0} command={1} param={2}", ConsoleNumber, CommandNumber, Describe(Param))
        Dim values As Object() = TryCast(Param, Object())
        Select Case CommandNumber
            Case TrayMessageEventType.RunService
                Dim started As Process = Process.Start(CStr(values(0)), CStr(values(1)))
                Console.WriteLine("RunService started {0} (process {1})", values(0), started.Id)
                Return Nothing
            Case TrayMessageEventType.RunScript
                Console.WriteLine("RunScript script={0} parameters={1}", values(0), values(1))
                Return Nothing
            Case -5
                ' Check in: the ticket is taken by the user who asked.
                Return "Checked In|||" & Uri.UnescapeDataString(CStr(values(2)))
            Case -6
                Console.WriteLine("Record: {0}", Describe(Param))
                Return Nothing
            Case -7
                ' The inbox files are the service's: it deletes them.
                IO.File.Delete(CStr(Param))
                Console.WriteLine("Deleted {0}", Param)
                Return Nothing
            Case Else
                ' A plug-in's own command.
                Return String.Format("Reply to command {0}: {1}", CommandNumber, Describe(Param))
        End Select
    End Function

    Public Sub SendScreenShot(text As String) Implements IRemoteService.SendScreenShot
        Console.WriteLine("SendScreenShot {0}", text)
        For i As Integer = 0 To text.Length - 1
            If IO.File.Exists(text.Substring(i)) Then
                Console.WriteLine("Screenshot {0}: {1} bytes", text.Substring(i), New IO.FileInfo(text.Substring(i)).Length)
                Exit For
            End If
        Next
    End Sub

    Private Shared Function Describe(param As Object) As String
        Dim values As Object() = TryCast(param, Object())
        If values Is Nothing Then Return If(param Is Nothing, "(nothing)", param.ToString())
        Return "{" & String.Join(", ", Array.ConvertAll(values, Function(v) If(v Is Nothing, "", v.ToString()))) & "}"
    End Function
End Class
