<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PluginsForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PluginList = New System.Windows.Forms.CheckedListBox
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.HintLabel = New System.Windows.Forms.Label
        Me.OkButton = New System.Windows.Forms.Button
        Me.DismissButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'PluginList
        '
        Me.PluginList.FormattingEnabled = True
        Me.PluginList.Location = New System.Drawing.Point(12, 12)
        Me.PluginList.Name = "lstPlugins"
        Me.PluginList.Size = New System.Drawing.Size(360, 124)
        Me.PluginList.TabIndex = 0
        '
        'InfoLabel
        '
        Me.InfoLabel.Location = New System.Drawing.Point(12, 143)
        Me.InfoLabel.Name = "lblInfo"
        Me.InfoLabel.Size = New System.Drawing.Size(360, 60)
        Me.InfoLabel.TabIndex = 1
        '
        'HintLabel
        '
        Me.HintLabel.Location = New System.Drawing.Point(12, 206)
        Me.HintLabel.Name = "lblHint"
        Me.HintLabel.Size = New System.Drawing.Size(360, 30)
        Me.HintLabel.TabIndex = 2
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(216, 240)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'DismissButton
        '
        Me.DismissButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DismissButton.Location = New System.Drawing.Point(297, 240)
        Me.DismissButton.Name = "cmdCancel"
        Me.DismissButton.Size = New System.Drawing.Size(75, 23)
        Me.DismissButton.TabIndex = 4
        Me.DismissButton.Text = "&Cancel"
        Me.DismissButton.UseVisualStyleBackColor = True
        '
        'PluginsForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.DismissButton
        Me.ClientSize = New System.Drawing.Size(384, 275)
        Me.Controls.Add(Me.PluginList)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.DismissButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlugins"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Plug-ins"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PluginList As System.Windows.Forms.CheckedListBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents DismissButton As System.Windows.Forms.Button
End Class
