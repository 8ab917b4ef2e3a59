''' <summary>Shows an outbox ticket, with a box to add a comment.</summary>
Public Class ucServiceTicket
    Inherits UserControl

    ''' <summary>
    ''' The add button raises this with the comment box's text as AllComments and the GroupID field
    ''' as AllCommentsByte.
    ''' </summary>
    Public Event CommentAdded(AllComments As String, AllCommentsByte As Integer)

    ''' <summary>The ticket's group ID.</summary>
    Public GroupID As Integer

    Private ReadOnly _header As New Label With {.Dock = DockStyle.Top, .Height = 48, .Name = "Header"}
    Private ReadOnly _body As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Name = "Body"}
    Private ReadOnly _comment As New TextBox With {.Dock = DockStyle.Bottom, .Multiline = True, .Height = 60, .Name = "Comment"}
    Private ReadOnly _addButton As New Button With {.Dock = DockStyle.Bottom, .Name = "AddCommentButton"}
    ''' <summary>
    ''' The three header parts are kept apart so each setter can rebuild the whole header; a part
    ''' not yet set is Nothing, which String.Format writes as empty text.
    ''' </summary>
    Private _from, _subject, _time As String

    Public Sub New()
        _addButton.Text = AppContext.LanguageTool.GetLanguageValue("Add Comment", "")
        ' WinForms docks in reverse z-order, so the header, added last, docks first at the top;
        ' the button then takes the bottom edge with the comment box above it, and the body, at
        ' index 0, fills what is left.
        Controls.AddRange(New Control() {_body, _comment, _addButton, _header})
        ' The lambda reads the text and GroupID at click time, so a GroupID set after construction
        ' is the one sent.
        AddHandler _addButton.Click, Sub() RaiseEvent CommentAdded(_comment.Text, GroupID)
    End Sub

    ''' <summary>The sender.</summary>
    Public Property From As String
        Get
            Return _from
        End Get
        Set(value As String)
            _from = value
            ' Each setter redraws the header at once, so From, Subject and Time can be set in any
            ' order.
            ShowHeader()
        End Set
    End Property

    ''' <summary>The subject.</summary>
    Public Property Subject As String
        Get
            Return _subject
        End Get
        Set(value As String)
            _subject = value
            ShowHeader()
        End Set
    End Property

    ''' <summary>The time.</summary>
    Public Property Time As String
        Get
            Return _time
        End Get
        Set(value As String)
            _time = value
            ShowHeader()
        End Set
    End Property

    ''' <summary>The ticket's text.</summary>
    Public Property Message As String
        Get
            ' No field backs the message: the body box holds it, and the box is read-only to the
            ' user.
            Return _body.Text
        End Get
        Set(value As String)
            _body.Text = value
        End Set
    End Property

    Private Sub ShowHeader()
        ' With Subject "Printer", From "helpdesk" and Time "10:00", the header shows three lines
        ' in that order: Printer, helpdesk, 10:00.
        _header.Text = String.Format("{0}{3}{1}{3}{2}", _subject, _from, _time, vbCrLf)
    End Sub
End Class
