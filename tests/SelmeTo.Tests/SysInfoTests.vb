Public Class SysInfoTests
    ''' <summary>
    ''' Opens System Info from the tray menu's item, waits until it has filled its list, and gives
    ''' its rows; the window is closed and gone before this returns.
    ''' </summary>
    Private Shared Function SysInfoRows() As List(Of String)
        AppContext.MenuItem_Click(New ToolStripMenuItem("System Info", Nothing, Nothing, "System Info"), EventArgs.Empty)
        Dim form As frmSysInfo = AppContext.frmSysInfoForm
        Try
            Assert.True(PumpUntil(Function() form.Cursor = Cursors.Default))
            Return RowTexts(form.InfoList).ToList()
        Finally
            form.Close()
            PumpUntil(Function() form.IsDisposed)
        End Try
    End Function

    <Fact>
    Public Sub SystemInfoListsTheMachineAndItsDisks()
        Dim rows As List(Of String) = SysInfoRows()
        Assert.Contains("Machine Name|" & Environment.MachineName, rows)
        Assert.Contains(rows, Function(r) r.StartsWith("Storage|/ Total: "))
        Assert.Equal("Network Adapters", rows.Last())

        ' With no language loaded, the list stops early and the cursor still comes back.
        Dim language As LTLanguage = AppContext.LanguageTool
        AppContext.LanguageTool = Nothing
        Try
            Assert.Empty(SysInfoRows())
        Finally
            AppContext.LanguageTool = language
        End Try
    End Sub
End Class
