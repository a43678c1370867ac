<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SavedVarsForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows-Formular-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows-Formular-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows-Formular-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel
        Me.CharSelectGroup = New System.Windows.Forms.GroupBox
        Me.ShowButton = New System.Windows.Forms.Button
        Me.CharSelectCombo = New System.Windows.Forms.ComboBox
        Me.CharSelectModeCombo = New System.Windows.Forms.ComboBox
        Me.SavedVarsForLabel = New System.Windows.Forms.Label
        Me.ShowLabel = New System.Windows.Forms.Label
        Me.SavedVarsList = New System.Windows.Forms.CheckedListBox
        Me.MoveBackupsCheck = New System.Windows.Forms.CheckBox
        Me.AddOnsListView = New System.Windows.Forms.ListView
        Me.MainLayout.SuspendLayout()
        Me.CharSelectGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 1
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Controls.Add(Me.AddOnsListView, 0, 2)
        Me.MainLayout.Controls.Add(Me.CharSelectGroup, 0, 0)
        Me.MainLayout.Controls.Add(Me.SavedVarsList, 0, 1)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "TableLayoutPanel1"
        Me.MainLayout.RowCount = 3
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 179.0!))
        Me.MainLayout.Size = New System.Drawing.Size(492, 473)
        Me.MainLayout.TabIndex = 0
        '
        'CharSelectGroup
        '
        Me.CharSelectGroup.Controls.Add(Me.ShowButton)
        Me.CharSelectGroup.Controls.Add(Me.CharSelectCombo)
        Me.CharSelectGroup.Controls.Add(Me.CharSelectModeCombo)
        Me.CharSelectGroup.Controls.Add(Me.SavedVarsForLabel)
        Me.CharSelectGroup.Controls.Add(Me.ShowLabel)
        Me.CharSelectGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CharSelectGroup.Location = New System.Drawing.Point(3, 3)
        Me.CharSelectGroup.Name = "grpCharselect"
        Me.CharSelectGroup.Size = New System.Drawing.Size(486, 44)
        Me.CharSelectGroup.TabIndex = 1
        Me.CharSelectGroup.TabStop = False
        Me.CharSelectGroup.Text = "Character selection"
        '
        'ShowButton
        '
        Me.ShowButton.Location = New System.Drawing.Point(419, 14)
        Me.ShowButton.Name = "cmdCharselect"
        Me.ShowButton.Size = New System.Drawing.Size(49, 21)
        Me.ShowButton.TabIndex = 4
        Me.ShowButton.Text = "&Show"
        Me.ShowButton.UseVisualStyleBackColor = True
        '
        'CharSelectCombo
        '
        Me.CharSelectCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CharSelectCombo.FormattingEnabled = True
        Me.CharSelectCombo.Location = New System.Drawing.Point(266, 15)
        Me.CharSelectCombo.Name = "cboCharselect"
        Me.CharSelectCombo.Size = New System.Drawing.Size(147, 21)
        Me.CharSelectCombo.TabIndex = 3
        '
        'CharSelectModeCombo
        '
        Me.CharSelectModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CharSelectModeCombo.FormattingEnabled = True
        Me.CharSelectModeCombo.Location = New System.Drawing.Point(51, 15)
        Me.CharSelectModeCombo.Name = "cboCharselectMode"
        Me.CharSelectModeCombo.Size = New System.Drawing.Size(86, 21)
        Me.CharSelectModeCombo.TabIndex = 2
        '
        'SavedVarsForLabel
        '
        Me.SavedVarsForLabel.AutoSize = True
        Me.SavedVarsForLabel.Location = New System.Drawing.Point(143, 19)
        Me.SavedVarsForLabel.Name = "lbSavedVarsFor"
        Me.SavedVarsForLabel.Size = New System.Drawing.Size(117, 13)
        Me.SavedVarsForLabel.TabIndex = 1
        Me.SavedVarsForLabel.Text = "saved variables files for"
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
        'SavedVarsList
        '
        Me.SavedVarsList.CheckOnClick = True
        Me.SavedVarsList.Location = New System.Drawing.Point(3, 53)
        Me.SavedVarsList.Name = "clbSavedVars"
        Me.SavedVarsList.Size = New System.Drawing.Size(199, 139)
        Me.SavedVarsList.TabIndex = 2
        Me.SavedVarsList.ThreeDCheckBoxes = True
        '
        'MoveBackupsCheck
        '
        Me.MoveBackupsCheck.AutoSize = True
        Me.MoveBackupsCheck.Location = New System.Drawing.Point(0, 0)
        Me.MoveBackupsCheck.Name = "CheckBox1"
        Me.MoveBackupsCheck.Size = New System.Drawing.Size(134, 17)
        Me.MoveBackupsCheck.TabIndex = 1
        Me.MoveBackupsCheck.Text = "move also backup files"
        Me.MoveBackupsCheck.UseVisualStyleBackColor = True
        '
        'AddOnsListView
        '
        Me.AddOnsListView.CheckBoxes = True
        Me.AddOnsListView.Location = New System.Drawing.Point(3, 297)
        Me.AddOnsListView.Name = "ListView1"
        Me.AddOnsListView.Size = New System.Drawing.Size(271, 160)
        Me.AddOnsListView.TabIndex = 4
        Me.AddOnsListView.UseCompatibleStateImageBehavior = False
        Me.AddOnsListView.View = System.Windows.Forms.View.Details
        '
        'SavedVarsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 473)
        Me.Controls.Add(Me.MoveBackupsCheck)
        Me.Controls.Add(Me.MainLayout)
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "frmSavedVars"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSavedVars"
        Me.MainLayout.ResumeLayout(False)
        Me.CharSelectGroup.ResumeLayout(False)
        Me.CharSelectGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CharSelectGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
    Friend WithEvents CharSelectCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ShowLabel As System.Windows.Forms.Label
    Friend WithEvents CharSelectModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SavedVarsForLabel As System.Windows.Forms.Label
    Friend WithEvents SavedVarsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents MoveBackupsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents AddOnsListView As System.Windows.Forms.ListView
End Class
