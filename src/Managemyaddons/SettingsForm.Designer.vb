<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.LanguageLabel = New System.Windows.Forms.Label
        Me.LanguageComboBox = New System.Windows.Forms.ComboBox
        Me.WowFolderLabel = New System.Windows.Forms.Label
        Me.SelectFolderButton = New System.Windows.Forms.Button
        Me.WowPathTextBox = New System.Windows.Forms.TextBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.InterfaceLabel = New System.Windows.Forms.Label
        Me.CancelButton = New System.Windows.Forms.Button
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.LibrariesTextBox = New System.Windows.Forms.TextBox
        Me.LibrariesLabel = New System.Windows.Forms.Label
        Me.ToolTipProvider = New System.Windows.Forms.ToolTip(Me.components)
        Me.HideExtInfosCheckBox = New System.Windows.Forms.CheckBox
        Me.OptionsLabel = New System.Windows.Forms.Label
        Me.InterfaceTextBox = New System.Windows.Forms.MaskedTextBox
        Me.ResetAccountCheckBox = New System.Windows.Forms.CheckBox
        Me.HideLibsCheckBox = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'LanguageLabel
        '
        Me.LanguageLabel.AutoSize = True
        Me.LanguageLabel.Location = New System.Drawing.Point(12, 39)
        Me.LanguageLabel.Name = "lblLanguage"
        Me.LanguageLabel.Size = New System.Drawing.Size(58, 13)
        Me.LanguageLabel.TabIndex = 0
        Me.LanguageLabel.Text = "Language:"
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageComboBox.FormattingEnabled = True
        Me.LanguageComboBox.Location = New System.Drawing.Point(88, 36)
        Me.LanguageComboBox.Name = "cboLang"
        Me.LanguageComboBox.Size = New System.Drawing.Size(156, 21)
        Me.LanguageComboBox.TabIndex = 1
        '
        'WowFolderLabel
        '
        Me.WowFolderLabel.AutoSize = True
        Me.WowFolderLabel.Location = New System.Drawing.Point(12, 9)
        Me.WowFolderLabel.Name = "lblWowFolder"
        Me.WowFolderLabel.Size = New System.Drawing.Size(70, 13)
        Me.WowFolderLabel.TabIndex = 2
        Me.WowFolderLabel.Text = "WoW Folder:"
        '
        'SelectFolderButton
        '
        Me.SelectFolderButton.Location = New System.Drawing.Point(250, 6)
        Me.SelectFolderButton.Name = "cmdSelect"
        Me.SelectFolderButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectFolderButton.TabIndex = 3
        Me.SelectFolderButton.Text = "&Select"
        Me.SelectFolderButton.UseVisualStyleBackColor = True
        '
        'WowPathTextBox
        '
        Me.WowPathTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.WowPathTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.WowPathTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.WowPathTextBox.Location = New System.Drawing.Point(88, 6)
        Me.WowPathTextBox.Name = "txtWowPath"
        Me.WowPathTextBox.Size = New System.Drawing.Size(156, 20)
        Me.WowPathTextBox.TabIndex = 4
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(88, 160)
        Me.OkButton.Name = "cmdAccept"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 5
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'InterfaceLabel
        '
        Me.InterfaceLabel.AutoSize = True
        Me.InterfaceLabel.Location = New System.Drawing.Point(12, 68)
        Me.InterfaceLabel.Name = "lblInterface"
        Me.InterfaceLabel.Size = New System.Drawing.Size(126, 13)
        Me.InterfaceLabel.TabIndex = 6
        Me.InterfaceLabel.Text = "Current interface number:"
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(169, 160)
        Me.CancelButton.Name = "cmdCancel"
        Me.CancelButton.Size = New System.Drawing.Size(75, 22)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "&Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'LibrariesTextBox
        '
        Me.LibrariesTextBox.Location = New System.Drawing.Point(97, 216)
        Me.LibrariesTextBox.Multiline = True
        Me.LibrariesTextBox.Name = "txtLibraries"
        Me.LibrariesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LibrariesTextBox.Size = New System.Drawing.Size(237, 50)
        Me.LibrariesTextBox.TabIndex = 9
        Me.LibrariesTextBox.Visible = False
        '
        'LibrariesLabel
        '
        Me.LibrariesLabel.AutoSize = True
        Me.LibrariesLabel.Location = New System.Drawing.Point(21, 219)
        Me.LibrariesLabel.Name = "lblLibraries"
        Me.LibrariesLabel.Size = New System.Drawing.Size(49, 13)
        Me.LibrariesLabel.TabIndex = 10
        Me.LibrariesLabel.Text = "Libraries:"
        Me.ToolTipProvider.SetToolTip(Me.LibrariesLabel, "Seperate by comma")
        Me.LibrariesLabel.Visible = False
        '
        'HideExtInfosCheckBox
        '
        Me.HideExtInfosCheckBox.AutoSize = True
        Me.HideExtInfosCheckBox.Location = New System.Drawing.Point(88, 113)
        Me.HideExtInfosCheckBox.Name = "chkHideExtInfos"
        Me.HideExtInfosCheckBox.Size = New System.Drawing.Size(151, 17)
        Me.HideExtInfosCheckBox.TabIndex = 11
        Me.HideExtInfosCheckBox.Text = "Don't show extended infos"
        Me.HideExtInfosCheckBox.UseVisualStyleBackColor = True
        '
        'OptionsLabel
        '
        Me.OptionsLabel.AutoSize = True
        Me.OptionsLabel.Location = New System.Drawing.Point(12, 90)
        Me.OptionsLabel.Name = "lblOptions"
        Me.OptionsLabel.Size = New System.Drawing.Size(46, 13)
        Me.OptionsLabel.TabIndex = 12
        Me.OptionsLabel.Text = "Options:"
        '
        'InterfaceTextBox
        '
        Me.InterfaceTextBox.BeepOnError = True
        Me.InterfaceTextBox.Location = New System.Drawing.Point(144, 65)
        Me.InterfaceTextBox.Mask = "00000"
        Me.InterfaceTextBox.Name = "txtInterface"
        Me.InterfaceTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.InterfaceTextBox.Size = New System.Drawing.Size(100, 20)
        Me.InterfaceTextBox.TabIndex = 13
        '
        'ResetAccountCheckBox
        '
        Me.ResetAccountCheckBox.AutoSize = True
        Me.ResetAccountCheckBox.Enabled = False
        Me.ResetAccountCheckBox.Location = New System.Drawing.Point(88, 90)
        Me.ResetAccountCheckBox.Name = "chkResetAccSel"
        Me.ResetAccountCheckBox.Size = New System.Drawing.Size(173, 17)
        Me.ResetAccountCheckBox.TabIndex = 14
        Me.ResetAccountCheckBox.Text = "Reset saved account selection"
        Me.ResetAccountCheckBox.UseVisualStyleBackColor = True
        '
        'HideLibsCheckBox
        '
        Me.HideLibsCheckBox.AutoSize = True
        Me.HideLibsCheckBox.Location = New System.Drawing.Point(88, 136)
        Me.HideLibsCheckBox.Name = "chkHideLibs"
        Me.HideLibsCheckBox.Size = New System.Drawing.Size(173, 17)
        Me.HideLibsCheckBox.TabIndex = 15
        Me.HideLibsCheckBox.Text = "Hide libraries from the overview"
        Me.HideLibsCheckBox.UseVisualStyleBackColor = True
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 193)
        Me.Controls.Add(Me.HideLibsCheckBox)
        Me.Controls.Add(Me.ResetAccountCheckBox)
        Me.Controls.Add(Me.InterfaceTextBox)
        Me.Controls.Add(Me.OptionsLabel)
        Me.Controls.Add(Me.HideExtInfosCheckBox)
        Me.Controls.Add(Me.LibrariesLabel)
        Me.Controls.Add(Me.LibrariesTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.InterfaceLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.WowPathTextBox)
        Me.Controls.Add(Me.SelectFolderButton)
        Me.Controls.Add(Me.WowFolderLabel)
        Me.Controls.Add(Me.LanguageComboBox)
        Me.Controls.Add(Me.LanguageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LanguageLabel As System.Windows.Forms.Label
    Friend WithEvents LanguageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents WowFolderLabel As System.Windows.Forms.Label
    Friend WithEvents SelectFolderButton As System.Windows.Forms.Button
    Friend WithEvents WowPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents InterfaceLabel As System.Windows.Forms.Label
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LibrariesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LibrariesLabel As System.Windows.Forms.Label
    Friend WithEvents ToolTipProvider As System.Windows.Forms.ToolTip
    Friend WithEvents HideExtInfosCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OptionsLabel As System.Windows.Forms.Label
    Private WithEvents InterfaceTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ResetAccountCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HideLibsCheckBox As System.Windows.Forms.CheckBox
End Class
