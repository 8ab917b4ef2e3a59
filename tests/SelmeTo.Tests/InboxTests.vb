''' <summary>
''' Runs frmInbox against real message files on disk. Each test instance takes a fresh user name,
''' creates that user's Inbox with Sent, Draft and Outbox folders, writes XML message files and
''' opens the form on one folder. The form's buttons are then clicked, and the checks read the list
''' rows and the calls that RecordingService recorded. The constructor must run before any form
''' opens, because the user folder is built from AppContext.UserName. Dispose restores the previous
''' name and deletes the whole folder tree.
''' </summary>
Public Class InboxTests
    Implements IDisposable

    Private ReadOnly _service As New RecordingService()
    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the name before the
    ''' test replaces it.
    ''' </summary>
    Private ReadOnly _savedUser As String = AppContext.UserName
    Private ReadOnly _userFolder As String

    Public Sub New()
        AppContext.RemoteService = _service
        AppContext.UserName = "inbox-test-" & Guid.NewGuid().ToString("N")
        ' The data path, a resource prefix and the per-test user name give a folder unique to this
        ' test.
        _userFolder = PathHelper.ApplyDataPath(ResourceStrings.GetString(42398) & AppContext.UserName)
        For Each name As String In {"Sent", "Draft", "Outbox"}
            IO.Directory.CreateDirectory(Folder(name))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppContext.UserName = _savedUser
        IO.Directory.Delete(_userFolder, True)
    End Sub

    Private Function Folder(name As String) As String
        Return IO.Path.Combine(_userFolder, "Inbox", name)
    End Function

    ''' <summary>Writes a message file as the service does; an Outbox ticket has SettingDetail as its root.</summary>
    Private Function WriteMessage(folderName As String, subject As String, groupID As Integer, Optional extra As String = "") As String
        ' The file is named after the subject, so two messages with one subject in one folder
        ' overwrite each other.
        Dim path As String = IO.Path.Combine(Folder(folderName), subject & ".xml")
        ' Time is a Windows file time that the list shows through DateTime.FromFileTime. Extra
        ' elements, such as questions, go inside SettingDetail.
        Dim detail As String = String.Format("<SettingDetail><Subject>{0}</Subject><Time>134405568000000000</Time><CurrentGroupID>{1}</CurrentGroupID><From>IT%20Desk</From><Message>Hello%20there</Message>{2}</SettingDetail>", subject, groupID, extra)
        ' Sent and Draft files wrap the detail in a Message root.
        IO.File.WriteAllText(path, If(folderName = "Outbox", detail, "<Message>" & detail & "</Message>"))
        Return path
    End Function

    Private Shared Function OpenInbox(folderIndex As Integer) As frmInbox
        Dim inbox As New frmInbox()
        inbox.Show()
        ' Tests pass 0 for Sent, 1 for Draft and 2 for Outbox, as children of the tree's first
        ' node.
        inbox.FolderTree.SelectedNode = inbox.FolderTree.Nodes(0).Nodes(folderIndex)
        ' Selecting the first row needs at least one message file in the folder; with none this
        ' line throws.
        inbox.MessageList.Items(0).Selected = True
        inbox.RefreshFolder()
        Return inbox
    End Function

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        ' Single throws when the name is missing or found more than once anywhere below the
        ' parent.
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub GatherFilesListsGoodFilesAndSkipsABadOne()
        WriteMessage("Sent", "First", 1)
        WriteMessage("Sent", "Second", 2)
        Using inbox As frmInbox = OpenInbox(0)
            Dim time As String = DateTime.FromFileTime(134405568000000000).ToString()
            ' Rows read subject, decoded time, decoded sender and the status passed for the
            ' folder; they are sorted because file order isn't fixed.
            Assert.Equal({"First|" & time & "|IT Desk|Ready", "Second|" & time & "|IT Desk|Ready"}, RowTexts(inbox.MessageList).OrderBy(Function(s) s))
            ' The file has no SettingDetail, so it cannot be read as a message.
            IO.File.WriteAllText(IO.Path.Combine(Folder("Sent"), "bad.xml"), "<Message />")
            inbox.GatherFiles(Folder("Sent"), "Ready")
            ' Staying at 2 means the bad file adds no row and the good ones are not listed twice.
            Assert.Equal(2, inbox.MessageList.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AnOpenQuestionIsShownAndItsAnswerSent()
        ' The first question already has an Answer, so only the second counts as open; "%3F"
        ' decodes to "?".
        Dim path As String = WriteMessage("Sent", "Restart", 3, "<Question Answer=""yes"">Saved%3F</Question><Question>Reboot%20tonight%3F</Question>")
        Assert.Equal({"Reboot tonight?"}, MessageLoader.LoadMessage(path).OpenQuestions)
        Using inbox As frmInbox = OpenInbox(0)
            ' Delete stays disabled while a question is unanswered.
            Assert.False(inbox.DeleteButton.Enabled)
            Assert.Equal("Reboot tonight?", Find(Of Label)(inbox.ContentPanel, "Question").Text)
            Find(Of TextBox)(inbox.ContentPanel, "Answer").Text = "After 8"
            Find(Of Button)(inbox.ContentPanel, "AnswerButton").PerformClick()
            ' The answer is sent escaped ("After 8" becomes "After%208") with the group ID, "Send"
            ' and the escaped user name in fixed slots of a 13-entry array.
            Assert.Equal({"3", "After%208", Nothing, Nothing, Nothing, Nothing, "Send", Uri.EscapeDataString(SystemInformation.UserName), Nothing, Nothing, Nothing, Nothing, Nothing}, _service.Calls.Single().Item3)
        End Using
    End Sub

    <Fact>
    Public Sub CheckInAndCommentUpdateTheTicketRow()
        WriteMessage("Outbox", "Printer", 42)
        Using inbox As frmInbox = OpenInbox(2)
            Dim row As ListViewItem = inbox.MessageList.Items(0)
            Dim user As String = Uri.EscapeDataString(SystemInformation.UserName)
            ' A reply of the form status|||name sets the status column (3) and the name column
            ' (2), both decoded.
            _service.Reply = Function(command, param) "Checked%20In|||Dana"
            inbox.UpdateButton.PerformClick()
            Assert.Equal({"Printer", "Checked In", "Dana"}, {row.Text, row.SubItems(3).Text, row.SubItems(2).Text})
            ' A check-in sends the group ID, an empty comment and the escaped user name.
            Assert.Equal({"42", "", user}, _service.Calls.Last().Item3)

            Find(Of TextBox)(inbox.TicketPanel, "Comment").Text = "Still jams"
            _service.Reply = Function(command, param) "Commented|||Lee"
            Find(Of Button)(inbox.TicketPanel, "AddCommentButton").PerformClick()
            Assert.Equal({"42", "Still%20jams", user}, _service.Calls.Last().Item3)
            Assert.Equal("Commented", row.SubItems(3).Text)

            ' A reply without the separator leaves the row unchanged.
            _service.Reply = Function(command, param) "Hold It"
            inbox.UpdateButton.PerformClick()
            Assert.Equal("Commented", row.SubItems(3).Text)
            ' An empty status part removes the ticket's row.
            _service.Reply = Function(command, param) "|||Lee"
            inbox.UpdateButton.PerformClick()
            Assert.Empty(inbox.MessageList.Items)
            ' Check-ins and comments all use command -5.
            Assert.True(_service.Calls.All(Function(c) c.Item2 = -5))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteHandsTheFileToTheService()
        Dim path As String = WriteMessage("Draft", "Note", 5)
        Using inbox As frmInbox = OpenInbox(1)
            inbox.DeleteButton.PerformClick()
            ' Delete sends only the file's full path, with command -7.
            Assert.Equal(Tuple.Create(AppContext.ConsoleNumber, -7, CObj(path)), _service.Calls.Single())
        End Using
    End Sub
End Class
