Imports EvvaLin.Interfaces

''' <summary>
''' A tray plug-in for the tests and for trying the tray by hand: it tells the agent service,
''' through the host, of each call it gets and, when the service answers, asks for a restart
''' with the host's delay prompt.
''' </summary>
Public Class TestPlugin
    Implements ITray

    Private _host As ITrayHost

    Public ReadOnly Property CommandNumber As Integer Implements ITray.CommandNumber
        Get
            Return 4711
        End Get
    End Property

    Public Sub Initialize(host As ITrayHost) Implements ITray.Initialize
        _host = host
        Dim reply As Object = host.CallServicePlugin(host.ConsoleNumber, CommandNumber, "Initialize " & host.UserName)
        If reply IsNot Nothing AndAlso TypeOf host Is ITrayHost2 Then
            DirectCast(host, ITrayHost2).DelayInevitable(Sub(accepted) host.CallServicePlugin(host.ConsoleNumber, CommandNumber, "Accepted " & accepted.ToString()), "Please%20restart%20to%20finish%20the%20update.", "Restarting%20now.", 1, 1, 5, "Restart%20now")
        End If
    End Sub

    Public Sub Decommision() Implements ITray.Decommision
        _host.CallServicePlugin(_host.ConsoleNumber, CommandNumber, "Decommision")
    End Sub
End Class
