''' <summary>
''' Writes one line per call, with its level, to the program's log file under the data folder.
''' The Boolean of the short overloads marks an error.
''' </summary>
Public Class Logger
    ''' <summary>
    ''' Serialises writes from different threads, so lines do not interleave and appends to the file
    ''' do not collide.
    ''' </summary>
    Private Shared ReadOnly _lock As New Object()

    Public Shared ReadOnly Property LogFile As String
        Get
            Return PathHelper.ApplyDataPath("SelmeTo.log")
        End Get
    End Property

    Public Shared Sub ConsoleWriteLine(msg As String, isError As Boolean)
        Write(If(isError, modEnums.LogType.LTError, modEnums.LogType.Info), msg)
    End Sub

    Public Shared Sub ConsoleWriteLine(consoleNumber As Integer, level As Integer, msg As String)
        ' The Integer level is cast to LogType; a number outside the enum is written as that
        ' number.
        Write(CType(level, modEnums.LogType), consoleNumber & ": " & msg)
    End Sub

    Public Shared Sub Log(msg As String, isError As Boolean)
        Write(If(isError, modEnums.LogType.LTError, modEnums.LogType.Info), msg)
    End Sub

    Public Shared Sub WriteEntry(msg As String, isError As Boolean)
        Write(If(isError, modEnums.LogType.LTError, modEnums.LogType.Info), msg)
    End Sub

    Public Shared Sub LogMessage(consoleNumber As Integer, level As modEnums.LogType, msg As String, Optional isError As Boolean = False)
        ' When isError is True, LTError replaces the level that was passed.
        Write(If(isError, modEnums.LogType.LTError, level), consoleNumber & ": " & msg)
    End Sub

    Private Shared Sub Write(level As modEnums.LogType, msg As String)
        SyncLock _lock
            ' Creates the data folder if it is missing and does nothing if it exists, so the first
            ' write succeeds.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(LogFile))
            ' Each line holds the local time, the level's enum name in brackets (such as
            ' [LTError]), then the message.
            IO.File.AppendAllText(LogFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}{3}", Now, level, msg, Environment.NewLine))
        End SyncLock
    End Sub
End Class
