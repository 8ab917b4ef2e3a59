''' <summary>
''' Stand-in for the program's hidden string table, which is not part of this source: each id
''' gives its own digits as text, so GetString(35794) is "35794".
''' </summary>
Public Class ResourceStrings
    Public Shared Function GetString(id As Integer) As String
        Return id.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
