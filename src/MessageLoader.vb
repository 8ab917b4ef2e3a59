Imports System.Web
Imports System.Xml

''' <summary>A message of the inbox, as its file holds it.</summary>
Public Class InboxMessage
    Public Subject As String
    Public From As String
    Public Time As String
    Public GroupID As String
    Public Text As String
    ''' <summary>The message's open questions: those that have no answer yet.</summary>
    Public OpenQuestions As New List(Of String)()
End Class

Public Class MessageLoader
    ''' <summary>
    ''' Reads a message file: its first SettingDetail element, with the URL-encoded Subject, From,
    ''' Time (a Windows file time), CurrentGroupID and Message, and Question elements whose Answer
    ''' attribute is missing or empty for the open questions.
    ''' </summary>
    Public Shared Function LoadMessage(path As String) As InboxMessage
        Dim document As New XmlDocument With {.XmlResolver = Nothing}
        document.Load(path)
        Dim detail As XmlElement = CType(document.GetElementsByTagName("SettingDetail")(0), XmlElement)
        Dim message As New InboxMessage With {
            .Subject = Field(detail, "Subject"),
            .From = Field(detail, "From"),
            .Time = DateTime.FromFileTime(CLng(Field(detail, "Time"))).ToString(),
            .GroupID = Field(detail, "CurrentGroupID"),
            .Text = Field(detail, "Message")}
        For Each question As XmlElement In detail.GetElementsByTagName("Question")
            If question.GetAttribute("Answer") = "" Then message.OpenQuestions.Add(HttpUtility.UrlDecode(question.InnerText))
        Next
        Return message
    End Function

    Private Shared Function Field(detail As XmlElement, name As String) As String
        If detail(name) Is Nothing Then Return ""
        Return HttpUtility.UrlDecode(detail(name).InnerText)
    End Function
End Class
