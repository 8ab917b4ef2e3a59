''' <summary>
''' The program's texts in the user's language. A language ships as satellite resources of
''' My.Resources; a text with no entry keeps its default.
''' </summary>
Public Class LTLanguage
    Public Const LANGUAGE_INFO_TEXT As String = "SysInfo.Info"
    Public Const LANGUAGE_DESCRIPTION_TEXT As String = "SysInfo.Description"
    Public Const LANGUAGE_VERSION_INFO As String = "SysInfo.Version"
    Public Const LANGUAGE_MACHINE_NAME_TEXT As String = "SysInfo.MachineName"
    Public Const LANGUAGE_DOMAIN_NAME_TEXT As String = "SysInfo.Domain"
    Public Const LANGUAGE_USER_NAME As String = "SysInfo.UserName"
    Public Const LANGUAGE_OS_VERSION_TEXT As String = "SysInfo.OSVersion"
    Public Const LANGUAGE_SYSTEM_ROOT_TEXT As String = "SysInfo.SystemRoot"
    Public Const LANGUAGE_VM_VERSION_TEXT As String = "SysInfo.NetVersion"
    Public Const LANGUAGE_SYS_UP_TIME As String = "SysInfo.Uptime"
    Public Const LANGUAGE_PROCESSOR_TEXT As String = "SysInfo.Processor"
    Public Const LANGUAGE_MEMORY_TEXT As String = "SysInfo.Memory"
    Public Const LANGUAGE_DISK_STORAGE As String = "SysInfo.Storage"
    Public Const LANGUAGE_NETWORK_ADAPTERS As String = "SysInfo.NetworkAdapters"
    Public Const LANGUAGE_NODE_TYPE As String = "SysInfo.NodeType"
    Public Const LANGUAGE_HOST_NAME As String = "SysInfo.HostName"
    Public Const LANGUAGE_SCOPE_INFO As String = "SysInfo.ScopeID"
    Public Const LANGUAGE_DNS_LIST As String = "SysInfo.DnsList"
    Public Const LANGUAGE_DNS_END As String = "SysInfo.DnsEnd"
    Public Const LANGUAGE_WIN_LIST As String = "SysInfo.WinsList"

    ''' <summary>Raised when the user's language changes, so that open forms translate again.</summary>
    Public Event CultureInfoChanged()

    ''' <summary>
    ''' Runs retranslate each time the culture changes until control is disposed; then the handler
    ''' is removed, so that a closed window is neither kept alive nor translated again.
    ''' </summary>
    Public Sub RetranslateUntilDisposed(control As Control, retranslate As CultureInfoChangedEventHandler)
        AddHandler CultureInfoChanged, retranslate
        AddHandler control.Disposed, Sub() RemoveHandler CultureInfoChanged, retranslate
    End Sub

    ''' <summary>
    ''' The text of key in the current UI culture; else defaultValue; else, when that is empty,
    ''' the key itself.
    ''' </summary>
    Public Function GetLanguageValue(key As String, defaultValue As String) As String
        Dim value As String = Nothing
        Try
            If Not String.IsNullOrEmpty(key) Then value = My.Resources.ResourceManager.GetString(key, Globalization.CultureInfo.CurrentUICulture)
        Catch ex As InvalidOperationException
            ' The key names a resource that is not a string.
        End Try
        If Not String.IsNullOrEmpty(value) Then Return value
        If Not String.IsNullOrEmpty(defaultValue) Then Return defaultValue
        Return key
    End Function

    ''' <summary>
    ''' Sets each chosen kind of text in the control's tree to its translation; what the user types
    ''' in text boxes and lists is left alone.
    ''' </summary>
    Public Sub SmartReplaceAllObjectTextRecursively(control As Control, replaceControls As Boolean, replaceFormText As Boolean, replaceToolStripItems As Boolean, replaceColumns As Boolean, replaceListItems As Boolean, replaceTreeNodes As Boolean, replaceToolTips As Boolean)
        If TypeOf control Is Form Then
            If replaceFormText Then control.Text = Translate(control.Text)
        ElseIf replaceControls AndAlso Not (TypeOf control Is TextBoxBase OrElse TypeOf control Is ListControl) Then
            control.Text = Translate(control.Text)
        End If
        If TypeOf control Is ToolStrip Then
            TranslateToolStripItems(DirectCast(control, ToolStrip).Items, replaceToolStripItems, replaceToolTips)
        End If
        If TypeOf control Is ListView Then
            Dim list As ListView = DirectCast(control, ListView)
            If replaceColumns Then
                For Each column As ColumnHeader In list.Columns
                    column.Text = Translate(column.Text)
                Next
            End If
            If replaceListItems Then
                For Each item As ListViewItem In list.Items
                    item.Text = Translate(item.Text)
                Next
            End If
        End If
        If replaceTreeNodes AndAlso TypeOf control Is TreeView Then TranslateTreeNodes(DirectCast(control, TreeView).Nodes)
        If control.ContextMenuStrip IsNot Nothing Then TranslateToolStripItems(control.ContextMenuStrip.Items, replaceToolStripItems, replaceToolTips)
        For Each child As Control In control.Controls
            SmartReplaceAllObjectTextRecursively(child, replaceControls, replaceFormText, replaceToolStripItems, replaceColumns, replaceListItems, replaceTreeNodes, replaceToolTips)
        Next
    End Sub

    Private Function Translate(text As String) As String
        If String.IsNullOrEmpty(text) Then Return text
        Return GetLanguageValue(text, text)
    End Function

    Private Sub TranslateToolStripItems(items As ToolStripItemCollection, replaceText As Boolean, replaceToolTips As Boolean)
        For Each item As ToolStripItem In items
            If replaceText Then item.Text = Translate(item.Text)
            If replaceToolTips Then item.ToolTipText = Translate(item.ToolTipText)
            If TypeOf item Is ToolStripDropDownItem Then TranslateToolStripItems(DirectCast(item, ToolStripDropDownItem).DropDownItems, replaceText, replaceToolTips)
        Next
    End Sub

    Private Sub TranslateTreeNodes(nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            node.Text = Translate(node.Text)
            TranslateTreeNodes(node.Nodes)
        Next
    End Sub
End Class
