<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInbox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Resources.InboxTree.Sent")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Resources.InboxTree.Draft")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ready")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Outbox", New System.Windows.Forms.TreeNode() {TreeNode4, TreeNode5, TreeNode6})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInbox))
        Me.FolderTree = New System.Windows.Forms.TreeView
        Me.TicketPanel = New System.Windows.Forms.Panel
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.MessageList = New System.Windows.Forms.ListView
        Me.SubjectHeader = New System.Windows.Forms.ColumnHeader
        Me.DateHeader = New System.Windows.Forms.ColumnHeader
        Me.SenderHeader = New System.Windows.Forms.ColumnHeader
        Me.StatusHeader = New System.Windows.Forms.ColumnHeader
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefreshListMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteListMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UpdateMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FolderSplitter = New System.Windows.Forms.Splitter
        Me.TreeContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RefreshTreeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteTreeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip
        Me.RefreshButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteButton = New System.Windows.Forms.ToolStripButton
        Me.OpenButton = New System.Windows.Forms.ToolStripButton
        Me.UpdateButton = New System.Windows.Forms.ToolStripButton
        Me.TopPanel.SuspendLayout()
        Me.ListContextMenu.SuspendLayout()
        Me.TreeContextMenu.SuspendLayout()
        Me.MainToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'FolderTree
        '
        Me.FolderTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.FolderTree.HideSelection = False
        Me.FolderTree.Location = New System.Drawing.Point(0, 0)
        Me.FolderTree.Name = "tvInboxTree"
        TreeNode4.Name = "Sent"
        TreeNode4.Text = "Resources.InboxTree.Sent"
        TreeNode5.Name = "Draft"
        TreeNode5.Text = "Resources.InboxTree.Draft"
        TreeNode6.Name = "Outbox"
        TreeNode6.Text = "Ready"
        TreeNode7.Name = "OutboxFolder"
        TreeNode7.Text = "Outbox"
        Me.FolderTree.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode7})
        Me.FolderTree.Size = New System.Drawing.Size(171, 157)
        Me.FolderTree.TabIndex = 0
        '
        'TicketPanel
        '
        Me.TicketPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TicketPanel.Location = New System.Drawing.Point(0, 185)
        Me.TicketPanel.Name = "pnlTopPanel"
        Me.TicketPanel.Size = New System.Drawing.Size(778, 302)
        Me.TicketPanel.TabIndex = 2
        Me.TicketPanel.Visible = False
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.MessageList)
        Me.TopPanel.Controls.Add(Me.FolderTree)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 25)
        Me.TopPanel.Name = "pnlTree"
        Me.TopPanel.Size = New System.Drawing.Size(778, 157)
        Me.TopPanel.TabIndex = 0
        '
        'MessageList
        '
        Me.MessageList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SubjectHeader, Me.DateHeader, Me.SenderHeader, Me.StatusHeader})
        Me.MessageList.ContextMenuStrip = Me.ListContextMenu
        Me.MessageList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MessageList.FullRowSelect = True
        Me.MessageList.HideSelection = False
        Me.MessageList.Location = New System.Drawing.Point(171, 0)
        Me.MessageList.Name = "lvInbox"
        Me.MessageList.Size = New System.Drawing.Size(607, 157)
        Me.MessageList.TabIndex = 0
        Me.MessageList.UseCompatibleStateImageBehavior = False
        Me.MessageList.View = System.Windows.Forms.View.Details
        '
        'SubjectHeader
        '
        Me.SubjectHeader.Text = "Subject"
        Me.SubjectHeader.Width = 127
        '
        'DateHeader
        '
        Me.DateHeader.Text = "Time"
        Me.DateHeader.Width = 144
        '
        'SenderHeader
        '
        Me.SenderHeader.Text = "From"
        Me.SenderHeader.Width = 253
        '
        'StatusHeader
        '
        Me.StatusHeader.Text = "Status"
        '
        'ListContextMenu
        '
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshListMenuItem, Me.DeleteListMenuItem, Me.UpdateMenuItem, Me.OpenMenuItem})
        Me.ListContextMenu.Name = "cmsInbox"
        Me.ListContextMenu.Size = New System.Drawing.Size(174, 92)
        '
        'RefreshListMenuItem
        '
        Me.RefreshListMenuItem.Name = "OpenToolStripMenuItem1"
        Me.RefreshListMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.RefreshListMenuItem.Text = "Refresh"
        '
        'DeleteListMenuItem
        '
        Me.DeleteListMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteListMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.DeleteListMenuItem.Text = "Delete"
        '
        'UpdateMenuItem
        '
        Me.UpdateMenuItem.Name = "CheckInTrayToolStripMenuItem"
        Me.UpdateMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.UpdateMenuItem.Text = "Check In"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = "CheckInTicketToolStripMenuItem"
        Me.OpenMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.OpenMenuItem.Text = "Check In Ticket"
        '
        'FolderSplitter
        '
        Me.FolderSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.FolderSplitter.Location = New System.Drawing.Point(0, 182)
        Me.FolderSplitter.Name = "splitList"
        Me.FolderSplitter.Size = New System.Drawing.Size(778, 3)
        Me.FolderSplitter.TabIndex = 3
        Me.FolderSplitter.TabStop = False
        '
        'TreeContextMenu
        '
        Me.TreeContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshTreeMenuItem, Me.DeleteTreeMenuItem})
        Me.TreeContextMenu.Name = "ContextMenuStrip1"
        Me.TreeContextMenu.Size = New System.Drawing.Size(114, 48)
        '
        'RefreshTreeMenuItem
        '
        Me.RefreshTreeMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshTreeMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.RefreshTreeMenuItem.Text = "Refresh"
        '
        'DeleteTreeMenuItem
        '
        Me.DeleteTreeMenuItem.Name = "DeleteToolStripMenuItem2"
        Me.DeleteTreeMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.DeleteTreeMenuItem.Text = "Delete"
        '
        'ContentPanel
        '
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 25)
        Me.ContentPanel.Name = "pnlInboxMain"
        Me.ContentPanel.Size = New System.Drawing.Size(778, 462)
        Me.ContentPanel.TabIndex = 4
        '
        'MainToolStrip
        '
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshButton, Me.DeleteButton, Me.OpenButton, Me.UpdateButton})
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainToolStrip.Name = "tsIssues"
        Me.MainToolStrip.Size = New System.Drawing.Size(778, 25)
        Me.MainToolStrip.TabIndex = 5
        '
        'RefreshButton
        '
        Me.RefreshButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.RefreshButton.Image = My.Resources.RefreshImage
        Me.RefreshButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshButton.Name = "btnOpenIssue"
        Me.RefreshButton.Size = New System.Drawing.Size(66, 22)
        Me.RefreshButton.Text = "Refresh"
        '
        'DeleteButton
        '
        Me.DeleteButton.Image = My.Resources.DeleteImage
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "tsbCheckIn"
        Me.DeleteButton.Size = New System.Drawing.Size(109, 22)
        Me.DeleteButton.Text = "Check In Tray"
        '
        'OpenButton
        '
        Me.OpenButton.Image = My.Resources.OpenImage
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "tsbSave"
        Me.OpenButton.Size = New System.Drawing.Size(126, 22)
        Me.OpenButton.Text = "Check In Ticket"
        '
        'UpdateButton
        '
        Me.UpdateButton.Image = My.Resources.UpdateImage
        Me.UpdateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateButton.Name = "tsbSend"
        Me.UpdateButton.Size = New System.Drawing.Size(100, 22)
        Me.UpdateButton.Text = "Check In"
        '
        'frmInbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 487)
        Me.Controls.Add(Me.TicketPanel)
        Me.Controls.Add(Me.FolderSplitter)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInbox"
        Me.Text = "Inbox"
        Me.TopPanel.ResumeLayout(False)
        Me.ListContextMenu.ResumeLayout(False)
        Me.TreeContextMenu.ResumeLayout(False)
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TicketPanel As System.Windows.Forms.Panel
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents MessageList As System.Windows.Forms.ListView
    Friend WithEvents SubjectHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SenderHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FolderTree As System.Windows.Forms.TreeView
    Friend WithEvents FolderSplitter As System.Windows.Forms.Splitter
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UpdateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TreeContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RefreshTreeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteTreeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents RefreshButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpdateButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteListMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
