<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim CellSet1 As Manage_my_addons.CellListView.CellSet = New Manage_my_addons.CellListView.CellSet
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.SplitMain = New System.Windows.Forms.SplitContainer
        Me.LeftLayout = New System.Windows.Forms.TableLayoutPanel
        Me.AddonList = New Manage_my_addons.CellListView
        Me.SortImages = New System.Windows.Forms.ImageList(Me.components)
        Me.CharSelectGroup = New System.Windows.Forms.GroupBox
        Me.HideIfGlobalCheck = New System.Windows.Forms.CheckBox
        Me.ShowButton = New System.Windows.Forms.Button
        Me.CharSelectBox = New System.Windows.Forms.ComboBox
        Me.CharSelectModeBox = New System.Windows.Forms.ComboBox
        Me.AddonsForLabel = New System.Windows.Forms.Label
        Me.ShowLabel = New System.Windows.Forms.Label
        Me.RightLayout = New System.Windows.Forms.TableLayoutPanel
        Me.InfoGroup = New System.Windows.Forms.GroupBox
        Me.InfoBox = New Manage_my_addons.AddonInfoBox
        Me.ButtonGroup = New System.Windows.Forms.GroupBox
        Me.MenuButton = New System.Windows.Forms.Button
        Me.AboutButton = New System.Windows.Forms.Button
        Me.SettingsButton = New System.Windows.Forms.Button
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.AddonWatcher = New System.IO.FileSystemWatcher
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        Me.LeftLayout.SuspendLayout()
        Me.CharSelectGroup.SuspendLayout()
        Me.RightLayout.SuspendLayout()
        Me.InfoGroup.SuspendLayout()
        Me.ButtonGroup.SuspendLayout()
        CType(Me.AddonWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FolderBrowser
        '
        Me.FolderBrowser.ShowNewFolderButton = False
        '
        'SplitMain
        '
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitMain.Name = "SplitContainer1"
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.LeftLayout)
        Me.SplitMain.Panel1MinSize = 590
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.RightLayout)
        Me.SplitMain.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitMain.Size = New System.Drawing.Size(1014, 455)
        Me.SplitMain.SplitterDistance = 592
        Me.SplitMain.TabIndex = 0
        '
        'LeftLayout
        '
        Me.LeftLayout.ColumnCount = 1
        Me.LeftLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftLayout.Controls.Add(Me.AddonList, 0, 1)
        Me.LeftLayout.Controls.Add(Me.CharSelectGroup, 0, 0)
        Me.LeftLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeftLayout.Location = New System.Drawing.Point(0, 0)
        Me.LeftLayout.Name = "TableLayoutPanel2"
        Me.LeftLayout.Padding = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.LeftLayout.RowCount = 2
        Me.LeftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.LeftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftLayout.Size = New System.Drawing.Size(592, 455)
        Me.LeftLayout.TabIndex = 0
        '
        'AddonList
        '
        Me.AddonList.ClickableCells = CellSet1
        Me.AddonList.RowStripe = Manage_my_addons.CellListView.StripeMode.Even
        Me.AddonList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddonList.SortImages = Me.SortImages
        Me.AddonList.Location = New System.Drawing.Point(6, 56)
        Me.AddonList.MultiSelect = False
        Me.AddonList.Name = "lvAddons"
        Me.AddonList.StripeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.AddonList.Size = New System.Drawing.Size(583, 393)
        Me.AddonList.TabIndex = 7
        Me.AddonList.UseCompatibleStateImageBehavior = False
        Me.AddonList.View = System.Windows.Forms.View.Details
        '
        'SortImages
        '
        Me.SortImages.ImageStream = CType(resources.GetObject("ilUpDown.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SortImages.TransparentColor = System.Drawing.Color.White
        Me.SortImages.Images.SetKeyName(0, "up.bmp")
        Me.SortImages.Images.SetKeyName(1, "down.bmp")
        '
        'CharSelectGroup
        '
        Me.CharSelectGroup.Controls.Add(Me.HideIfGlobalCheck)
        Me.CharSelectGroup.Controls.Add(Me.ShowButton)
        Me.CharSelectGroup.Controls.Add(Me.CharSelectBox)
        Me.CharSelectGroup.Controls.Add(Me.CharSelectModeBox)
        Me.CharSelectGroup.Controls.Add(Me.AddonsForLabel)
        Me.CharSelectGroup.Controls.Add(Me.ShowLabel)
        Me.CharSelectGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CharSelectGroup.Location = New System.Drawing.Point(6, 6)
        Me.CharSelectGroup.Name = "grpCharselect"
        Me.CharSelectGroup.Size = New System.Drawing.Size(583, 44)
        Me.CharSelectGroup.TabIndex = 0
        Me.CharSelectGroup.TabStop = False
        Me.CharSelectGroup.Text = "Character selection"
        '
        'HideIfGlobalCheck
        '
        Me.HideIfGlobalCheck.AutoSize = True
        Me.HideIfGlobalCheck.Checked = True
        Me.HideIfGlobalCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HideIfGlobalCheck.Enabled = False
        Me.HideIfGlobalCheck.Location = New System.Drawing.Point(405, 18)
        Me.HideIfGlobalCheck.Name = "chkHideIfGlobal"
        Me.HideIfGlobalCheck.Size = New System.Drawing.Size(113, 17)
        Me.HideIfGlobalCheck.TabIndex = 5
        Me.HideIfGlobalCheck.Text = "Hide if global state"
        Me.HideIfGlobalCheck.UseVisualStyleBackColor = True
        '
        'ShowButton
        '
        Me.ShowButton.Location = New System.Drawing.Point(345, 15)
        Me.ShowButton.Name = "cmdCharselect"
        Me.ShowButton.Size = New System.Drawing.Size(49, 21)
        Me.ShowButton.TabIndex = 4
        Me.ShowButton.Text = "&Show"
        Me.ShowButton.UseVisualStyleBackColor = True
        '
        'CharSelectBox
        '
        Me.CharSelectBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CharSelectBox.FormattingEnabled = True
        Me.CharSelectBox.Location = New System.Drawing.Point(192, 15)
        Me.CharSelectBox.Name = "cboCharselect"
        Me.CharSelectBox.Size = New System.Drawing.Size(147, 21)
        Me.CharSelectBox.TabIndex = 3
        '
        'CharSelectModeBox
        '
        Me.CharSelectModeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CharSelectModeBox.FormattingEnabled = True
        Me.CharSelectModeBox.Location = New System.Drawing.Point(51, 15)
        Me.CharSelectModeBox.Name = "cboCharselectMode"
        Me.CharSelectModeBox.Size = New System.Drawing.Size(72, 21)
        Me.CharSelectModeBox.TabIndex = 2
        '
        'AddonsForLabel
        '
        Me.AddonsForLabel.AutoSize = True
        Me.AddonsForLabel.Location = New System.Drawing.Point(129, 19)
        Me.AddonsForLabel.Name = "lblCharselectFor"
        Me.AddonsForLabel.Size = New System.Drawing.Size(57, 13)
        Me.AddonsForLabel.TabIndex = 1
        Me.AddonsForLabel.Text = "addons for"
        '
        'ShowLabel
        '
        Me.ShowLabel.AutoSize = True
        Me.ShowLabel.Location = New System.Drawing.Point(6, 18)
        Me.ShowLabel.Name = "lblCharselectShow"
        Me.ShowLabel.Size = New System.Drawing.Size(34, 13)
        Me.ShowLabel.TabIndex = 0
        Me.ShowLabel.Text = "Show"
        '
        'RightLayout
        '
        Me.RightLayout.ColumnCount = 1
        Me.RightLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RightLayout.Controls.Add(Me.InfoGroup, 0, 0)
        Me.RightLayout.Controls.Add(Me.ButtonGroup, 0, 1)
        Me.RightLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RightLayout.Location = New System.Drawing.Point(3, 3)
        Me.RightLayout.Name = "TableLayoutPanel1"
        Me.RightLayout.RowCount = 2
        Me.RightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.RightLayout.Size = New System.Drawing.Size(412, 449)
        Me.RightLayout.TabIndex = 0
        '
        'InfoGroup
        '
        Me.InfoGroup.Controls.Add(Me.InfoBox)
        Me.InfoGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoGroup.Location = New System.Drawing.Point(3, 3)
        Me.InfoGroup.Name = "grpAddon"
        Me.InfoGroup.Padding = New System.Windows.Forms.Padding(8, 5, 8, 5)
        Me.InfoGroup.Size = New System.Drawing.Size(406, 383)
        Me.InfoGroup.TabIndex = 2
        Me.InfoGroup.TabStop = False
        Me.InfoGroup.Text = "Informations about addons"
        '
        'InfoBox
        '
        Me.InfoBox.BackColor = System.Drawing.SystemColors.Control
        Me.InfoBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InfoBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.InfoBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoBox.Location = New System.Drawing.Point(8, 18)
        Me.InfoBox.Name = "rtfInfos"
        Me.InfoBox.ReadOnly = True
        Me.InfoBox.Size = New System.Drawing.Size(390, 360)
        Me.InfoBox.TabIndex = 2
        Me.InfoBox.Text = ""
        '
        'ButtonGroup
        '
        Me.ButtonGroup.Controls.Add(Me.MenuButton)
        Me.ButtonGroup.Controls.Add(Me.AboutButton)
        Me.ButtonGroup.Controls.Add(Me.SettingsButton)
        Me.ButtonGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonGroup.Location = New System.Drawing.Point(3, 392)
        Me.ButtonGroup.Name = "grpProgram"
        Me.ButtonGroup.Size = New System.Drawing.Size(406, 54)
        Me.ButtonGroup.TabIndex = 3
        Me.ButtonGroup.TabStop = False
        Me.ButtonGroup.Text = "AddOn list / Program"
        '
        'MenuButton
        '
        Me.MenuButton.Location = New System.Drawing.Point(6, 18)
        Me.MenuButton.Name = "btnMenu"
        Me.MenuButton.Size = New System.Drawing.Size(65, 28)
        Me.MenuButton.TabIndex = 2
        Me.MenuButton.Text = "&Menu"
        Me.MenuButton.UseVisualStyleBackColor = True
        '
        'AboutButton
        '
        Me.AboutButton.Location = New System.Drawing.Point(77, 18)
        Me.AboutButton.Name = "btnAbout"
        Me.AboutButton.Size = New System.Drawing.Size(65, 28)
        Me.AboutButton.TabIndex = 1
        Me.AboutButton.Text = "&About"
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(148, 18)
        Me.SettingsButton.Name = "btnSettings"
        Me.SettingsButton.Size = New System.Drawing.Size(65, 28)
        Me.SettingsButton.TabIndex = 0
        Me.SettingsButton.Text = "&Settings"
        Me.SettingsButton.UseVisualStyleBackColor = True
        '
        'ContextMenu
        '
        Me.ContextMenu.Name = "mnuContext"
        Me.ContextMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenu.ShowImageMargin = False
        Me.ContextMenu.Size = New System.Drawing.Size(36, 4)
        '
        'AddonWatcher
        '
        Me.AddonWatcher.EnableRaisingEvents = True
        Me.AddonWatcher.IncludeSubdirectories = True
        Me.AddonWatcher.NotifyFilter = CType(((((System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName) _
                    Or System.IO.NotifyFilters.Size) _
                    Or System.IO.NotifyFilters.LastWrite) _
                    Or System.IO.NotifyFilters.CreationTime), System.IO.NotifyFilters)
        Me.AddonWatcher.SynchronizingObject = Me
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 455)
        Me.Controls.Add(Me.SplitMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(660, 400)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage & view my addons"
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        Me.SplitMain.ResumeLayout(False)
        Me.LeftLayout.ResumeLayout(False)
        Me.CharSelectGroup.ResumeLayout(False)
        Me.CharSelectGroup.PerformLayout()
        Me.RightLayout.ResumeLayout(False)
        Me.InfoGroup.ResumeLayout(False)
        Me.ButtonGroup.ResumeLayout(False)
        CType(Me.AddonWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SplitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents RightLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents InfoGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonGroup As System.Windows.Forms.GroupBox
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents LeftLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents AddonList As Manage_my_addons.CellListView
    Friend WithEvents CharSelectGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CharSelectModeBox As System.Windows.Forms.ComboBox
    Friend WithEvents AddonsForLabel As System.Windows.Forms.Label
    Friend WithEvents ShowLabel As System.Windows.Forms.Label
    Friend WithEvents CharSelectBox As System.Windows.Forms.ComboBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
    Friend WithEvents HideIfGlobalCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AddonWatcher As System.IO.FileSystemWatcher
    Friend WithEvents InfoBox As Manage_my_addons.AddonInfoBox
    Friend WithEvents SortImages As System.Windows.Forms.ImageList

End Class
