Partial Class Report
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Report))
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.EmailTextBox = New System.Windows.Forms.TextBox()
        Me.DetailsTextBox = New System.Windows.Forms.TextBox()
        Me.FieldsPanel = New System.Windows.Forms.Panel()
        Me.SubjectRowPanel = New System.Windows.Forms.Panel()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.SecondaryEmailRowPanel = New System.Windows.Forms.Panel()
        Me.SecondaryEmailTextBox = New System.Windows.Forms.TextBox()
        Me.SecondaryEmailLabel = New System.Windows.Forms.Label()
        Me.InfoRowPanel = New System.Windows.Forms.Panel()
        Me.InfoValueLabel = New System.Windows.Forms.Label()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.EmailRowPanel = New System.Windows.Forms.Panel()
        Me.EmailLabel = New System.Windows.Forms.Label()
        Me.TrayContextMenu = New System.Windows.Forms.ContextMenu()
        Me.TrayMenuOpenItem = New System.Windows.Forms.MenuItem()
        Me.TrayMenuDefaultItem = New System.Windows.Forms.MenuItem()
        Me.TrayMenuHelpItem = New System.Windows.Forms.MenuItem()
        Me.TrayMenuExitItem = New System.Windows.Forms.MenuItem()
        Me.TrayImages = New System.Windows.Forms.ImageList(Me.components)
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.CancelButton = New System.Windows.Forms.ToolStripButton()
        Me.FilterDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.FilterAllItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterOpenItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterClosedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterOtherItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolbarSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SendButton = New System.Windows.Forms.ToolStripButton()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusMessageLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DateStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FieldsPanel.SuspendLayout()
        Me.SubjectRowPanel.SuspendLayout()
        Me.SecondaryEmailRowPanel.SuspendLayout()
        Me.InfoRowPanel.SuspendLayout()
        Me.EmailRowPanel.SuspendLayout()
        Me.MainToolStrip.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.Location = New System.Drawing.Point(29, 546)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(493, 44)
        Me.MessageLabel.TabIndex = 8
        Me.MessageLabel.Text = "This form is intended to be used in conjunction with your agent. Please fill this" & _
            " form out so we can better understand the problem you are experiencing."
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SubjectTextBox.Location = New System.Drawing.Point(82, 2)
        Me.SubjectTextBox.MaxLength = 255
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(330, 20)
        Me.SubjectTextBox.TabIndex = 0
        '
        'EmailTextBox
        '
        Me.EmailTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EmailTextBox.Location = New System.Drawing.Point(82, 2)
        Me.EmailTextBox.Name = "EmailTextBox"
        Me.EmailTextBox.Size = New System.Drawing.Size(330, 20)
        Me.EmailTextBox.TabIndex = 0
        '
        'DetailsTextBox
        '
        Me.DetailsTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailsTextBox.Location = New System.Drawing.Point(0, 135)
        Me.DetailsTextBox.Multiline = True
        Me.DetailsTextBox.Name = "DetailsTextBox"
        Me.DetailsTextBox.Size = New System.Drawing.Size(424, 171)
        Me.DetailsTextBox.TabIndex = 2
        '
        'FieldsPanel
        '
        Me.FieldsPanel.Controls.Add(Me.SubjectRowPanel)
        Me.FieldsPanel.Controls.Add(Me.SecondaryEmailRowPanel)
        Me.FieldsPanel.Controls.Add(Me.InfoRowPanel)
        Me.FieldsPanel.Controls.Add(Me.EmailRowPanel)
        Me.FieldsPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FieldsPanel.Location = New System.Drawing.Point(0, 25)
        Me.FieldsPanel.Name = "FieldsPanel"
        Me.FieldsPanel.Padding = New System.Windows.Forms.Padding(5)
        Me.FieldsPanel.Size = New System.Drawing.Size(424, 110)
        Me.FieldsPanel.TabIndex = 1
        '
        'SubjectRowPanel
        '
        Me.SubjectRowPanel.Controls.Add(Me.SubjectTextBox)
        Me.SubjectRowPanel.Controls.Add(Me.SubjectLabel)
        Me.SubjectRowPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SubjectRowPanel.Location = New System.Drawing.Point(5, 80)
        Me.SubjectRowPanel.Name = "SubjectRowPanel"
        Me.SubjectRowPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.SubjectRowPanel.Size = New System.Drawing.Size(414, 25)
        Me.SubjectRowPanel.TabIndex = 3
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoEllipsis = True
        Me.SubjectLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.SubjectLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubjectLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.SubjectLabel.Location = New System.Drawing.Point(2, 2)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(80, 21)
        Me.SubjectLabel.TabIndex = 2
        Me.SubjectLabel.Text = "E-mail"
        Me.SubjectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SecondaryEmailRowPanel
        '
        Me.SecondaryEmailRowPanel.Controls.Add(Me.SecondaryEmailTextBox)
        Me.SecondaryEmailRowPanel.Controls.Add(Me.SecondaryEmailLabel)
        Me.SecondaryEmailRowPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SecondaryEmailRowPanel.Location = New System.Drawing.Point(5, 55)
        Me.SecondaryEmailRowPanel.Name = "SecondaryEmailRowPanel"
        Me.SecondaryEmailRowPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.SecondaryEmailRowPanel.Size = New System.Drawing.Size(414, 25)
        Me.SecondaryEmailRowPanel.TabIndex = 2
        '
        'SecondaryEmailTextBox
        '
        Me.SecondaryEmailTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SecondaryEmailTextBox.Location = New System.Drawing.Point(82, 2)
        Me.SecondaryEmailTextBox.MaxLength = 255
        Me.SecondaryEmailTextBox.Name = "SecondaryEmailTextBox"
        Me.SecondaryEmailTextBox.Size = New System.Drawing.Size(330, 20)
        Me.SecondaryEmailTextBox.TabIndex = 0
        '
        'SecondaryEmailLabel
        '
        Me.SecondaryEmailLabel.AutoEllipsis = True
        Me.SecondaryEmailLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.SecondaryEmailLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SecondaryEmailLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.SecondaryEmailLabel.Location = New System.Drawing.Point(2, 2)
        Me.SecondaryEmailLabel.Name = "SecondaryEmailLabel"
        Me.SecondaryEmailLabel.Size = New System.Drawing.Size(80, 21)
        Me.SecondaryEmailLabel.TabIndex = 1
        Me.SecondaryEmailLabel.Text = "Computer"
        Me.SecondaryEmailLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'InfoRowPanel
        '
        Me.InfoRowPanel.Controls.Add(Me.InfoValueLabel)
        Me.InfoRowPanel.Controls.Add(Me.InfoLabel)
        Me.InfoRowPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.InfoRowPanel.Location = New System.Drawing.Point(5, 30)
        Me.InfoRowPanel.Name = "InfoRowPanel"
        Me.InfoRowPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.InfoRowPanel.Size = New System.Drawing.Size(414, 25)
        Me.InfoRowPanel.TabIndex = 1
        '
        'InfoValueLabel
        '
        Me.InfoValueLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoValueLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoValueLabel.Location = New System.Drawing.Point(82, 2)
        Me.InfoValueLabel.Name = "InfoValueLabel"
        Me.InfoValueLabel.Size = New System.Drawing.Size(330, 21)
        Me.InfoValueLabel.TabIndex = 3
        Me.InfoValueLabel.Text = "Subject (Generated by System)"
        Me.InfoValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoEllipsis = True
        Me.InfoLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.InfoLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InfoLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.InfoLabel.Location = New System.Drawing.Point(2, 2)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(80, 21)
        Me.InfoLabel.TabIndex = 3
        Me.InfoLabel.Text = ResourceStrings.GetString(46016)
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EmailRowPanel
        '
        Me.EmailRowPanel.Controls.Add(Me.EmailTextBox)
        Me.EmailRowPanel.Controls.Add(Me.EmailLabel)
        Me.EmailRowPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.EmailRowPanel.Location = New System.Drawing.Point(5, 5)
        Me.EmailRowPanel.Name = "EmailRowPanel"
        Me.EmailRowPanel.Padding = New System.Windows.Forms.Padding(2)
        Me.EmailRowPanel.Size = New System.Drawing.Size(414, 25)
        Me.EmailRowPanel.TabIndex = 0
        '
        'EmailLabel
        '
        Me.EmailLabel.AutoEllipsis = True
        Me.EmailLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.EmailLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.EmailLabel.Location = New System.Drawing.Point(2, 2)
        Me.EmailLabel.Name = "EmailLabel"
        Me.EmailLabel.Size = New System.Drawing.Size(80, 21)
        Me.EmailLabel.TabIndex = 0
        Me.EmailLabel.Text = "Name"
        Me.EmailLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrayContextMenu
        '
        Me.TrayContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TrayMenuOpenItem, Me.TrayMenuDefaultItem, Me.TrayMenuHelpItem, Me.TrayMenuExitItem})
        '
        'TrayMenuOpenItem
        '
        Me.TrayMenuOpenItem.Index = 0
        Me.TrayMenuOpenItem.Text = "Text Block"
        '
        'TrayMenuDefaultItem
        '
        Me.TrayMenuDefaultItem.Checked = True
        Me.TrayMenuDefaultItem.Index = 1
        Me.TrayMenuDefaultItem.Text = "Screen Shot"
        '
        'TrayMenuHelpItem
        '
        Me.TrayMenuHelpItem.Index = 2
        Me.TrayMenuHelpItem.Text = "Sys Tray Corner"
        '
        'TrayMenuExitItem
        '
        Me.TrayMenuExitItem.Index = 3
        Me.TrayMenuExitItem.Text = "Nothing"
        '
        'TrayImages
        '
        Me.TrayImages.ImageStream = CType(resources.GetObject("MenuImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TrayImages.TransparentColor = System.Drawing.Color.Transparent
        Me.TrayImages.Images.SetKeyName(0, "")
        Me.TrayImages.Images.SetKeyName(1, "")
        Me.TrayImages.Images.SetKeyName(2, "")
        Me.TrayImages.Images.SetKeyName(3, "")
        '
        'MainToolStrip
        '
        Me.MainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.CancelButton, Me.FilterDropDownButton, Me.ToolbarSeparator, Me.SendButton})
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainToolStrip.Name = "MainToolStrip"
        Me.MainToolStrip.Size = New System.Drawing.Size(424, 25)
        Me.MainToolStrip.Stretch = True
        Me.MainToolStrip.TabIndex = 9
        Me.MainToolStrip.Text = "ToolStrip1"
        Me.MainToolStrip.Tag = 0
        '
        'SaveButton
        '
        Me.SaveButton.Image = My.Resources.SaveImage
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(53, 22)
        Me.SaveButton.Text = "Send"
        Me.SaveButton.ToolTipText = "Using this button will allow you to send an E-mail / Ticket to your IT Services " & _
            "company."
        '
        'CancelButton
        '
        Me.CancelButton.Image = My.Resources.CancelImage
        Me.CancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(63, 22)
        Me.CancelButton.Text = "Shot!"
        Me.CancelButton.ToolTipText = "Using this button will allow you to send an E-mail / Ticket to your IT Services " & _
            "company."
        '
        'FilterDropDownButton
        '
        Me.FilterDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilterAllItem, Me.FilterOpenItem, Me.FilterClosedItem, Me.FilterOtherItem})
        Me.FilterDropDownButton.Image = My.Resources.FilterOpenImage
        Me.FilterDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FilterDropDownButton.Name = "FilterDropDownButton"
        Me.FilterDropDownButton.Size = New System.Drawing.Size(97, 22)
        Me.FilterDropDownButton.Text = "Icon Style"
        Me.FilterDropDownButton.ToolTipText = "Using this button will allow you to send an E-mail / Ticket to your IT Services " & _
            "company."
        '
        'FilterAllItem
        '
        Me.FilterAllItem.Name = "FilterAllItem"
        Me.FilterAllItem.Size = New System.Drawing.Size(133, 22)
        Me.FilterAllItem.Text = "Text Block"
        '
        'FilterOpenItem
        '
        Me.FilterOpenItem.Checked = True
        Me.FilterOpenItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FilterOpenItem.Name = "FilterOpenItem"
        Me.FilterOpenItem.Size = New System.Drawing.Size(133, 22)
        Me.FilterOpenItem.Text = "Screen Shot"
        '
        'FilterClosedItem
        '
        Me.FilterClosedItem.Name = "FilterClosedItem"
        Me.FilterClosedItem.Size = New System.Drawing.Size(133, 22)
        Me.FilterClosedItem.Text = "Sys Tray Corner"
        '
        'FilterOtherItem
        '
        Me.FilterOtherItem.Name = "FilterOtherItem"
        Me.FilterOtherItem.Size = New System.Drawing.Size(133, 22)
        Me.FilterOtherItem.Text = "Nothing"
        '
        'ToolbarSeparator
        '
        Me.ToolbarSeparator.Name = "ToolbarSeparator"
        Me.ToolbarSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'SendButton
        '
        Me.SendButton.Image = My.Resources.SendImage
        Me.SendButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(123, 22)
        Me.SendButton.Text = "Control Center"
        Me.SendButton.ToolTipText = "Using this button will start your Control Center."
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessageLabel, Me.DateStatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(0, 306)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(424, 22)
        Me.StatusBar.TabIndex = 10
        Me.StatusBar.Text = "StatusBar"
        '
        'StatusMessageLabel
        '
        Me.StatusMessageLabel.Name = "StatusMessageLabel"
        Me.StatusMessageLabel.Size = New System.Drawing.Size(307, 17)
        Me.StatusMessageLabel.Spring = True
        Me.StatusMessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateStatusLabel
        '
        Me.DateStatusLabel.Margin = New System.Windows.Forms.Padding(0, 3, 5, 2)
        Me.DateStatusLabel.Name = "DateStatusLabel"
        Me.DateStatusLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateStatusLabel.Size = New System.Drawing.Size(97, 17)
        Me.DateStatusLabel.Text = "RightAligned"
        Me.DateStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Report
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 328)
        Me.Controls.Add(Me.DetailsTextBox)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.FieldsPanel)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Report"
        Me.Text = "Submit a Report"
        Me.FieldsPanel.ResumeLayout(False)
        Me.SubjectRowPanel.ResumeLayout(False)
        Me.SubjectRowPanel.PerformLayout()
        Me.SecondaryEmailRowPanel.ResumeLayout(False)
        Me.SecondaryEmailRowPanel.PerformLayout()
        Me.InfoRowPanel.ResumeLayout(False)
        Me.EmailRowPanel.ResumeLayout(False)
        Me.EmailRowPanel.PerformLayout()
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DetailsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FieldsPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoValueLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents SecondaryEmailLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents EmailLabel As System.Windows.Forms.Label
    Friend WithEvents SecondaryEmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TrayImages As System.Windows.Forms.ImageList
    Friend WithEvents TrayContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents TrayMenuOpenItem As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuDefaultItem As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuHelpItem As System.Windows.Forms.MenuItem
    Friend WithEvents TrayMenuExitItem As System.Windows.Forms.MenuItem
    Friend WithEvents SubjectRowPanel As System.Windows.Forms.Panel
    Friend WithEvents EmailRowPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoRowPanel As System.Windows.Forms.Panel
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolbarSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SendButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterOpenItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterClosedItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterOtherItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents DateStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusMessageLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SecondaryEmailRowPanel As System.Windows.Forms.Panel
End Class
