<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageForm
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
        Me.LanguageComboBox = New System.Windows.Forms.ComboBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.AuthorLabel = New System.Windows.Forms.Label()
        Me.ChooseLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LanguageComboBox.FormattingEnabled = True
        Me.LanguageComboBox.Location = New System.Drawing.Point(12, 142)
        Me.LanguageComboBox.Name = "cboLang"
        Me.LanguageComboBox.Size = New System.Drawing.Size(207, 21)
        Me.LanguageComboBox.TabIndex = 0
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(225, 142)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(55, 25)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'AuthorLabel
        '
        Me.AuthorLabel.AutoSize = True
        Me.AuthorLabel.Location = New System.Drawing.Point(12, 166)
        Me.AuthorLabel.Name = "lblAuthor"
        Me.AuthorLabel.Size = New System.Drawing.Size(39, 13)
        Me.AuthorLabel.TabIndex = 2
        Me.AuthorLabel.Text = "Label1"
        '
        'ChooseLabel
        '
        Me.ChooseLabel.AutoSize = True
        Me.ChooseLabel.Location = New System.Drawing.Point(9, 9)
        Me.ChooseLabel.Name = "lblChoose"
        Me.ChooseLabel.Size = New System.Drawing.Size(39, 13)
        Me.ChooseLabel.TabIndex = 3
        Me.ChooseLabel.Text = "Label1"
        '
        'LanguageForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(292, 196)
        Me.Controls.Add(Me.ChooseLabel)
        Me.Controls.Add(Me.AuthorLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.LanguageComboBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLanguage"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 10, 10)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose your language"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LanguageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents AuthorLabel As System.Windows.Forms.Label
    Friend WithEvents ChooseLabel As System.Windows.Forms.Label
End Class
