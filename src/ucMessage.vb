''' <summary>Shows an inbox message, and its open question with an answer box.</summary>
Public Class ucMessage
    Inherits UserControl

    Public Event QuestionAnswered(question As String, answer As String)
    Public Event MessageFinished()

    ''' <summary>The message shown.</summary>
    Public Message As InboxMessage

    Private ReadOnly _header As New Label With {.Dock = DockStyle.Top, .Height = 48, .Name = "Header"}
    Private ReadOnly _body As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical, .Name = "Body"}
    Private ReadOnly _questionPanel As New Panel With {.Dock = DockStyle.Bottom, .Height = 52, .Visible = False}
    Private ReadOnly _questionLabel As New Label With {.Dock = DockStyle.Top, .Height = 20, .Name = "Question"}
    Private ReadOnly _answer As New TextBox With {.Dock = DockStyle.Fill, .Name = "Answer"}
    Private ReadOnly _answerButton As New Button With {.Dock = DockStyle.Right, .Name = "AnswerButton"}
    Private ReadOnly _doneButton As New Button With {.Dock = DockStyle.Bottom, .Name = "DoneButton"}

    Public Sub New()
        _answerButton.Text = AppContext.LanguageTool.GetLanguageValue("Answer", "")
        _doneButton.Text = AppContext.LanguageTool.GetLanguageValue("Done", "")
        _questionPanel.Controls.AddRange(New Control() {_answer, _answerButton, _questionLabel})
        Controls.AddRange(New Control() {_body, _questionPanel, _doneButton, _header})
        AddHandler _answerButton.Click, Sub() RaiseEvent QuestionAnswered(_questionLabel.Text, _answer.Text)
        AddHandler _doneButton.Click, Sub() RaiseEvent MessageFinished()
    End Sub

    ''' <summary>The first open question, empty when there is none.</summary>
    Public Function FirstOpenQuestion() As String
        If Message Is Nothing OrElse Message.OpenQuestions.Count = 0 Then Return ""
        Return Message.OpenQuestions(0)
    End Function

    ''' <summary>Shows the message and, when question is not empty, the question with an answer box.</summary>
    Public Sub ShowQuestion(question As String)
        ShowMessage(False)
        _questionLabel.Text = question
        _answer.Text = ""
        _questionPanel.Visible = Not String.IsNullOrEmpty(question)
    End Sub

    ''' <summary>Shows the message without questions, its text editable when editable is True.</summary>
    Public Sub ShowMessage(editable As Boolean)
        _header.Text = String.Format("{0}{3}{1}{3}{2}", Message.Subject, Message.From, Message.Time, vbCrLf)
        _body.Text = Message.Text
        _body.ReadOnly = Not editable
        _questionPanel.Visible = False
    End Sub
End Class
