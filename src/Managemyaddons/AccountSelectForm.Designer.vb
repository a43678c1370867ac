<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountSelectForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows-Formular-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows-Formular-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows-Formular-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HintLabel = New System.Windows.Forms.Label
        Me.AccountLabel = New System.Windows.Forms.Label
        Me.AccountCombo = New System.Windows.Forms.ComboBox
        Me.UseAccountCheck = New System.Windows.Forms.CheckBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.DismissButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'HintLabel
        '
        Me.HintLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HintLabel.Location = New System.Drawing.Point(9, 9)
        Me.HintLabel.Name = "lblHint"
        Me.HintLabel.Size = New System.Drawing.Size(279, 37)
        Me.HintLabel.TabIndex = 0
        Me.HintLabel.Text = "Select the account you want to use for the enabled / disabled and per-character-l" & _
            "istings:"
        '
        'AccountLabel
        '
        Me.AccountLabel.AutoSize = True
        Me.AccountLabel.Location = New System.Drawing.Point(9, 46)
        Me.AccountLabel.Name = "lblAcc"
        Me.AccountLabel.Size = New System.Drawing.Size(50, 13)
        Me.AccountLabel.TabIndex = 1
        Me.AccountLabel.Text = "Account:"
        '
        'AccountCombo
        '
        Me.AccountCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AccountCombo.FormattingEnabled = True
        Me.AccountCombo.Location = New System.Drawing.Point(68, 43)
        Me.AccountCombo.Name = "cboAccount"
        Me.AccountCombo.Size = New System.Drawing.Size(160, 21)
        Me.AccountCombo.TabIndex = 2
        '
        'UseAccountCheck
        '
        Me.UseAccountCheck.AutoSize = True
        Me.UseAccountCheck.Location = New System.Drawing.Point(12, 70)
        Me.UseAccountCheck.Name = "chkUseEver"
        Me.UseAccountCheck.Size = New System.Drawing.Size(154, 17)
        Me.UseAccountCheck.TabIndex = 3
        Me.UseAccountCheck.Text = "Use this account everytime"
        Me.UseAccountCheck.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(68, 93)
        Me.OkButton.Name = "btnOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 5
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'DismissButton
        '
        Me.DismissButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DismissButton.Location = New System.Drawing.Point(153, 93)
        Me.DismissButton.Name = "btnCancel"
        Me.DismissButton.Size = New System.Drawing.Size(75, 23)
        Me.DismissButton.TabIndex = 6
        Me.DismissButton.Text = "&Cancel"
        Me.DismissButton.UseVisualStyleBackColor = True
        '
        'AccountSelectForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.DismissButton
        Me.ClientSize = New System.Drawing.Size(292, 122)
        Me.Controls.Add(Me.DismissButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.UseAccountCheck)
        Me.Controls.Add(Me.AccountCombo)
        Me.Controls.Add(Me.AccountLabel)
        Me.Controls.Add(Me.HintLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelAccount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSelAccount"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents AccountLabel As System.Windows.Forms.Label
    Friend WithEvents AccountCombo As System.Windows.Forms.ComboBox
    Friend WithEvents UseAccountCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents DismissButton As System.Windows.Forms.Button
End Class
