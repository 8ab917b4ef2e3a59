' Runs one external tool hidden, with its input, output and error streams redirected, and returns
' what it wrote to error and output as a single string. The constructor prepares the start
' settings. RunProcess starts the tool, writes the optional input, lowers its priority and waits
' in five-minute steps; when killWhenIdle is set, it kills the tool once its processor time stops
' growing. Two background threads drain output and error into OutputText and ErrorText, and
' RunProcess joins them before building its result and disposing the process.
Imports System.Text

''' <summary>
''' Run a process with predefined System.Diagnostics.ProcessStartInfo settings
''' </summary>
Class ProcessRunner
    Implements IDisposable
    ''' <summary>
    ''' RunProcess disposes this and sets it to Nothing when it finishes, so each instance runs its
    ''' process once.
    ''' </summary>
    Dim runningProcess As Process
    Dim startInfo As ProcessStartInfo
    ''' <summary>
    ''' Initializes a hidden System.Diagnostics.ProcessStartInfo with given path and args
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="arguments"></param>
    ''' <remarks></remarks>
    Sub New(ByVal path As String, ByVal arguments As String)
        runningProcess = New Process
        startInfo = New ProcessStartInfo(path, arguments)
        startInfo.WindowStyle = ProcessWindowStyle.Hidden
        startInfo.CreateNoWindow = True
        ' Shell execution must be off for the standard streams to be redirected.
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        startInfo.RedirectStandardError = True
        startInfo.RedirectStandardInput = True
        Try
            ' If code page 437 cannot be loaded, the streams keep their default encoding.
            startInfo.StandardErrorEncoding = Encoding.GetEncoding(437)
            startInfo.StandardOutputEncoding = Encoding.GetEncoding(437)
        Catch ex As Exception
        End Try
        ' When the path contains this separator text, the working directory becomes everything
        ' before its last occurrence; otherwise the working directory is left unset.
        If path.IndexOf(ResourceStrings.GetString(33802)) > -1 Then
            startInfo.WorkingDirectory = path.Substring(0, path.LastIndexOf(ResourceStrings.GetString(33802)))
        End If
        startInfo.CreateNoWindow = True
        runningProcess.StartInfo = startInfo
    End Sub
    ''' <summary>
    ''' Cleanup
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (runningProcess IsNot Nothing) Then
            runningProcess.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Reads both output and error streams
    ''' </summary>
    ''' <returns>Error and output text</returns>
    ''' <remarks></remarks>
    Public Function RunProcess(Optional ByVal input As String = "", Optional ByVal killWhenIdle As Boolean = True) As String
        Dim result As String
        ' Each stream gets its own reader thread so a tool that fills one pipe cannot stall while
        ' the other is being read, and background threads do not keep the program alive.
        Dim outputThread As New System.Threading.Thread(AddressOf ReadOutput)
        Dim errorThread As New System.Threading.Thread(AddressOf ReadError)
        outputThread.IsBackground = True
        errorThread.IsBackground = True
        Try
            runningProcess.Start()
            If input <> "" Then
                runningProcess.StandardInput.WriteLine(input)
                runningProcess.StandardInput.Flush()
            End If
            outputThread.Start()
            errorThread.Start()
            Try
                ' Setting the priority can fail if the tool exits between the check and the
                ' assignment, so errors here are ignored.
                If Not (runningProcess.HasExited()) Then
                    runningProcess.PriorityClass = ProcessPriorityClass.Idle
                    runningProcess.PriorityBoostEnabled = False
                End If
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(10)
            Try
                Dim lastProcessorTime As Double = 0
                Do Until (runningProcess.HasExited())
                    ' Closing standard input tells the tool that no more input is coming; each
                    ' pass then waits up to 300000 ms, five minutes.
                    runningProcess.StandardInput.Close()
                    If Not runningProcess.HasExited Then runningProcess.WaitForExit(300000)
                    If killWhenIdle Then
                        If runningProcess.HasExited Then Exit Do
                        ' The idle test compares processor time with the previous pass. Since
                        ' lastProcessorTime starts at 0, a tool still running after the first wait
                        ' with 0 ms used is killed at once. One showing 1200 ms is recorded, and
                        ' is killed only if it still shows 1200 ms after the next five-minute
                        ' wait.
                        If runningProcess.TotalProcessorTime.TotalMilliseconds = lastProcessorTime Then
                            If runningProcess.HasExited Then Exit Do
                            runningProcess.Kill()
                            Logger.Log(ResourceStrings.GetString(36210) & startInfo.FileName & ResourceStrings.GetString(33971) & runningProcess.TotalProcessorTime.TotalMilliseconds & ResourceStrings.GetString(33971) & lastProcessorTime, False)
                            Exit Do
                        End If
                    End If
                    lastProcessorTime = runningProcess.TotalProcessorTime.TotalMilliseconds
                Loop
            Catch ex As Exception
            End Try
        Catch ex As Exception
            result = ""
            ' A tool that could not start gives the reason as its error text.
            ErrorText = ex.Message
        End Try
        ' The reader threads are joined, so the result holds all that the tool wrote.
        If outputThread.IsAlive Then outputThread.Join()
        If errorThread.IsAlive Then errorThread.Join()
        Try
            ' Error text, when present, comes before output text in the result.
            If (ErrorText Is Nothing) Then result = OutputText Else result = ErrorText + OutputText
        Catch
            result = ErrorText
        End Try

        errorThread = Nothing : outputThread = Nothing
        Dispose()
        startInfo = Nothing : runningProcess = Nothing
        Return result
    End Function
    ''' <summary>
    ''' Filled by the reader threads; each keeps its earlier value if its stream could not be read.
    ''' </summary>
    Public ErrorText As String = ""
    Public OutputText As String = ""
    Private Sub ReadOutput()
        Try
            Using reader As System.IO.StreamReader = runningProcess.StandardOutput
                OutputText = reader.ReadToEnd
                reader.Close()
            End Using
        Catch

        End Try
    End Sub
    Private Sub ReadError()
        Try
            Using reader As System.IO.StreamReader = runningProcess.StandardError
                ErrorText = reader.ReadToEnd
                reader.Close()
            End Using
        Catch
        End Try
    End Sub

End Class
