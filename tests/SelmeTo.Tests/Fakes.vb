Imports EvvaLin.Interfaces
Imports SelmeTo.CustomMenus

''' <summary>An agent service that records each call and answers with Reply.</summary>
Public Class RecordingService
    Implements IRemoteService2

    ''' <summary>
    ''' Holds one tuple of console, command and parameter per call, in call order.
    ''' </summary>
    Public ReadOnly Calls As New List(Of Tuple(Of Integer, Integer, Object))()
    Public ReadOnly ScreenShots As New List(Of String)()
    ''' <summary>
    ''' By default every call is answered with Nothing; a test replaces Reply to simulate the
    ''' service's answers.
    ''' </summary>
    Public Reply As Func(Of Integer, Object, Object) = Function(command, param) Nothing

    Public Function MessageFromTray(ConsoleNumber As Integer, CommandNumber As Integer, Param As Object) As Object Implements IRemoteService.MessageFromTray
        Calls.Add(Tuple.Create(ConsoleNumber, CommandNumber, Param))
        ' The call is recorded before Reply runs, so it is kept even if Reply throws.
        Return Reply(CommandNumber, Param)
    End Function

    Public Sub SendScreenShot(text As String) Implements IRemoteService.SendScreenShot
        ScreenShots.Add(text)
    End Sub
End Class

''' <summary>Records the desktop calls of the menu actions; expands placeholders as the program does.</summary>
Public Class RecordingUtilities
    Implements IUtilityFunctions

    Public ReadOnly Calls As New List(Of String)()
    Public ParameterValue As String = Nothing

    ''' <summary>
    ''' Records the command without running anything and reports exit code 0.
    ''' </summary>
    Public Function Shell(command As String, style As AppWinStyle, wait As Boolean, timeout As Integer) As Integer Implements IUtilityFunctions.Shell
        Calls.Add("Shell " & command)
        Return 0
    End Function

    Public Function EvvaLinReplacements(text As String) As String Implements IUtilityFunctions.EvvaLinReplacements
        ' Delegates to the program's own UtilityFunctions, so placeholders such as %HOME% expand
        ' exactly as in the program.
        Return New UtilityFunctions().EvvaLinReplacements(text)
    End Function

    Public Sub DisplayMessageDialog(title As String, body As String, width As Integer, height As Integer, imageURL As String) Implements IUtilityFunctions.DisplayMessageDialog
        ' For example, title Notice, body Tonight, width 300, height 150 and an empty image give
        ' "Message Notice|Tonight|300x150|".
        Calls.Add(String.Format("Message {0}|{1}|{2}x{3}|{4}", title, body, width, height, imageURL))
    End Sub

    Public Sub BrowseURL(url As String) Implements IUtilityFunctions.BrowseURL
        Calls.Add("Browse " & url)
    End Sub

    Public Function LoadImageFromURL(url As String) As Drawing.Image Implements IUtilityFunctions.LoadImageFromURL
        ' Returns no image, so nothing is fetched.
        Return Nothing
    End Function

    ''' <summary>Answers each parameter with ParameterValue; Nothing cancels.</summary>
    Public Function PopulateScriptParametersValuesFromUser(parameters As IEnumerable(Of ScriptParameter)) As Boolean Implements IUtilityFunctions.PopulateScriptParametersValuesFromUser
        ' Nothing acts as the user cancelling: False is returned before any parameter is touched.
        If ParameterValue Is Nothing Then Return False
        For Each p As ScriptParameter In parameters
            ' Every parameter receives the same value; read-only ones ignore it and keep their
            ' defaults.
            p.Value = ParameterValue
        Next
        Return True
    End Function
End Class

Public Module TestHelpers
    ''' <summary>Pumps the UI thread until done is True or the seconds pass.</summary>
    Public Function PumpUntil(done As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        ' The condition is checked before each pump; with the default 20 seconds and 20 ms sleeps,
        ' that is at most about 1000 rounds.
        While Not done() AndAlso Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The condition is checked once more, so one met just as the deadline passes still counts.
        Return done()
    End Function

    ''' <summary>Each row of a list as its cells' texts joined with "|".</summary>
    Public Function RowTexts(list As ListView) As IEnumerable(Of String)
        ' The first subitem is the item's own text, so a row with cells a, b and c gives "a|b|c".
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
    End Function

    Public Function LogText() As String
        ' A log file that does not exist yet reads as empty text, so a length taken before the
        ' first entry is 0.
        Return If(IO.File.Exists(Logger.LogFile), IO.File.ReadAllText(Logger.LogFile), "")
    End Function
End Module
