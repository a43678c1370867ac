<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotesForm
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
        Me.UrlLabel1 = New System.Windows.Forms.Label()
        Me.UrlLabel2 = New System.Windows.Forms.Label()
        Me.UrlBox1 = New System.Windows.Forms.TextBox()
        Me.UrlBox2 = New System.Windows.Forms.TextBox()
        Me.UrlLabel3 = New System.Windows.Forms.Label()
        Me.NotesBox = New System.Windows.Forms.TextBox()
        Me.OtherLabel = New System.Windows.Forms.Label()
        Me.UrlBox3 = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelActionButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblURL1
        '
        Me.UrlLabel1.AutoSize = True
        Me.UrlLabel1.Location = New System.Drawing.Point(12, 9)
        Me.UrlLabel1.Name = "lblURL1"
        Me.UrlLabel1.Size = New System.Drawing.Size(41, 13)
        Me.UrlLabel1.TabIndex = 0
        Me.UrlLabel1.Text = "URL 1:"
        '
        'lblURL2
        '
        Me.UrlLabel2.AutoSize = True
        Me.UrlLabel2.Location = New System.Drawing.Point(12, 34)
        Me.UrlLabel2.Name = "lblURL2"
        Me.UrlLabel2.Size = New System.Drawing.Size(41, 13)
        Me.UrlLabel2.TabIndex = 1
        Me.UrlLabel2.Text = "URL 2:"
        '
        'txtURL1
        '
        Me.UrlBox1.Location = New System.Drawing.Point(69, 6)
        Me.UrlBox1.Name = "txtURL1"
        Me.UrlBox1.Size = New System.Drawing.Size(282, 20)
        Me.UrlBox1.TabIndex = 0
        '
        'txtURL2
        '
        Me.UrlBox2.Location = New System.Drawing.Point(69, 32)
        Me.UrlBox2.Name = "txtURL2"
        Me.UrlBox2.Size = New System.Drawing.Size(282, 20)
        Me.UrlBox2.TabIndex = 1
        '
        'lblURL3
        '
        Me.UrlLabel3.AutoSize = True
        Me.UrlLabel3.Location = New System.Drawing.Point(12, 61)
        Me.UrlLabel3.Name = "lblURL3"
        Me.UrlLabel3.Size = New System.Drawing.Size(41, 13)
        Me.UrlLabel3.TabIndex = 4
        Me.UrlLabel3.Text = "URL 3:"
        '
        'txtNotes
        '
        Me.NotesBox.Location = New System.Drawing.Point(69, 84)
        Me.NotesBox.Multiline = True
        Me.NotesBox.Name = "txtNotes"
        Me.NotesBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NotesBox.Size = New System.Drawing.Size(282, 36)
        Me.NotesBox.TabIndex = 3
        '
        'lblOther
        '
        Me.OtherLabel.AutoSize = True
        Me.OtherLabel.Location = New System.Drawing.Point(12, 87)
        Me.OtherLabel.Name = "lblOther"
        Me.OtherLabel.Size = New System.Drawing.Size(36, 13)
        Me.OtherLabel.TabIndex = 6
        Me.OtherLabel.Text = "Other:"
        '
        'txtURL3
        '
        Me.UrlBox3.Location = New System.Drawing.Point(69, 58)
        Me.UrlBox3.Name = "txtURL3"
        Me.UrlBox3.Size = New System.Drawing.Size(282, 20)
        Me.UrlBox3.TabIndex = 2
        '
        'cmdOK
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(66, 126)
        Me.OkButton.Name = "cmdOK"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 4
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(228, 126)
        Me.CancelActionButton.Name = "cmdCancel"
        Me.CancelActionButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelActionButton.TabIndex = 6
        Me.CancelActionButton.Text = "&Cancel"
        Me.CancelActionButton.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.DeleteButton.Location = New System.Drawing.Point(147, 126)
        Me.DeleteButton.Name = "cmdRemove"
        Me.DeleteButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteButton.TabIndex = 5
        Me.DeleteButton.Text = "&Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'frmNote
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(359, 157)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.CancelActionButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.UrlBox3)
        Me.Controls.Add(Me.OtherLabel)
        Me.Controls.Add(Me.NotesBox)
        Me.Controls.Add(Me.UrlLabel3)
        Me.Controls.Add(Me.UrlBox2)
        Me.Controls.Add(Me.UrlBox1)
        Me.Controls.Add(Me.UrlLabel2)
        Me.Controls.Add(Me.UrlLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmNote"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNote"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UrlLabel1 As System.Windows.Forms.Label
    Friend WithEvents UrlLabel2 As System.Windows.Forms.Label
    Friend WithEvents UrlBox1 As System.Windows.Forms.TextBox
    Friend WithEvents UrlBox2 As System.Windows.Forms.TextBox
    Friend WithEvents UrlLabel3 As System.Windows.Forms.Label
    Friend WithEvents NotesBox As System.Windows.Forms.TextBox
    Friend WithEvents OtherLabel As System.Windows.Forms.Label
    Friend WithEvents UrlBox3 As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelActionButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
End Class
