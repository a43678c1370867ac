<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnSettingsForm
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
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ListGroup = New System.Windows.Forms.GroupBox()
        Me.ColumnList = New System.Windows.Forms.CheckedListBox()
        Me.InfoGroup = New System.Windows.Forms.GroupBox()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.InfoText = New System.Windows.Forms.RichTextBox()
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.DismissButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.MainLayout.SuspendLayout()
        Me.ListGroup.SuspendLayout()
        Me.InfoGroup.SuspendLayout()
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 261.0!))
        Me.MainLayout.Controls.Add(Me.ListGroup, 0, 0)
        Me.MainLayout.Controls.Add(Me.InfoGroup, 1, 0)
        Me.MainLayout.Controls.Add(Me.ButtonPanel, 1, 1)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "TableLayoutPanel1"
        Me.MainLayout.RowCount = 2
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainLayout.Size = New System.Drawing.Size(615, 410)
        Me.MainLayout.TabIndex = 0
        '
        'ListGroup
        '
        Me.ListGroup.Controls.Add(Me.ColumnList)
        Me.ListGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListGroup.Location = New System.Drawing.Point(3, 3)
        Me.ListGroup.Name = "grpList"
        Me.ListGroup.Padding = New System.Windows.Forms.Padding(7, 3, 7, 7)
        Me.MainLayout.SetRowSpan(Me.ListGroup, 2)
        Me.ListGroup.Size = New System.Drawing.Size(348, 404)
        Me.ListGroup.TabIndex = 0
        Me.ListGroup.TabStop = False
        Me.ListGroup.Text = "GroupBox1"
        '
        'ColumnList
        '
        Me.ColumnList.CheckOnClick = True
        Me.ColumnList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColumnList.Location = New System.Drawing.Point(7, 16)
        Me.ColumnList.Name = "clbColumns"
        Me.ColumnList.Size = New System.Drawing.Size(334, 379)
        Me.ColumnList.TabIndex = 3
        Me.ColumnList.ThreeDCheckBoxes = True
        '
        'InfoGroup
        '
        Me.InfoGroup.Controls.Add(Me.HintLabel)
        Me.InfoGroup.Controls.Add(Me.MoveDownButton)
        Me.InfoGroup.Controls.Add(Me.MoveUpButton)
        Me.InfoGroup.Controls.Add(Me.InfoText)
        Me.InfoGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoGroup.Location = New System.Drawing.Point(357, 3)
        Me.InfoGroup.Name = "grpInfo"
        Me.InfoGroup.Padding = New System.Windows.Forms.Padding(8, 3, 8, 6)
        Me.InfoGroup.Size = New System.Drawing.Size(255, 367)
        Me.InfoGroup.TabIndex = 1
        Me.InfoGroup.TabStop = False
        Me.InfoGroup.Text = "GroupBox2"
        '
        'HintLabel
        '
        Me.HintLabel.Location = New System.Drawing.Point(5, 236)
        Me.HintLabel.Name = "lblHint"
        Me.HintLabel.Size = New System.Drawing.Size(240, 44)
        Me.HintLabel.TabIndex = 3
        Me.HintLabel.Text = "To activate or deactivate click the checkbox in front of the label in the list on " & _
            "left half of this window."
        Me.HintLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Location = New System.Drawing.Point(130, 201)
        Me.MoveDownButton.Name = "btnDown"
        Me.MoveDownButton.Size = New System.Drawing.Size(75, 23)
        Me.MoveDownButton.TabIndex = 2
        Me.MoveDownButton.Text = "Move &down"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Location = New System.Drawing.Point(49, 201)
        Me.MoveUpButton.Name = "btnUp"
        Me.MoveUpButton.Size = New System.Drawing.Size(75, 23)
        Me.MoveUpButton.TabIndex = 1
        Me.MoveUpButton.Text = "Move &up"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'InfoText
        '
        Me.InfoText.BackColor = System.Drawing.SystemColors.Control
        Me.InfoText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InfoText.Dock = System.Windows.Forms.DockStyle.Top
        Me.InfoText.Location = New System.Drawing.Point(8, 16)
        Me.InfoText.Name = "rtfInfo"
        Me.InfoText.Size = New System.Drawing.Size(239, 171)
        Me.InfoText.TabIndex = 0
        Me.InfoText.Text = ""
        '
        'ButtonPanel
        '
        Me.ButtonPanel.Controls.Add(Me.ConfirmButton)
        Me.ButtonPanel.Controls.Add(Me.DismissButton)
        Me.ButtonPanel.Controls.Add(Me.OkButton)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonPanel.Location = New System.Drawing.Point(354, 373)
        Me.ButtonPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonPanel.Name = "Panel1"
        Me.ButtonPanel.Size = New System.Drawing.Size(261, 37)
        Me.ButtonPanel.TabIndex = 2
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Location = New System.Drawing.Point(89, 9)
        Me.ConfirmButton.Name = "btnAccept"
        Me.ConfirmButton.Size = New System.Drawing.Size(80, 23)
        Me.ConfirmButton.TabIndex = 5
        Me.ConfirmButton.Text = "&Accept"
        Me.ConfirmButton.UseVisualStyleBackColor = True
        '
        'DismissButton
        '
        Me.DismissButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DismissButton.Location = New System.Drawing.Point(175, 9)
        Me.DismissButton.Name = "btnCancel"
        Me.DismissButton.Size = New System.Drawing.Size(80, 23)
        Me.DismissButton.TabIndex = 4
        Me.DismissButton.Text = "&Cancel"
        Me.DismissButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(3, 9)
        Me.OkButton.Name = "btnOK"
        Me.OkButton.Size = New System.Drawing.Size(80, 23)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "&OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ColumnSettingsForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.DismissButton
        Me.ClientSize = New System.Drawing.Size(615, 410)
        Me.Controls.Add(Me.MainLayout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColumnSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmColumnSettings"
        Me.MainLayout.ResumeLayout(False)
        Me.ListGroup.ResumeLayout(False)
        Me.InfoGroup.ResumeLayout(False)
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ListGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnList As System.Windows.Forms.CheckedListBox
    Friend WithEvents InfoGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents ConfirmButton As System.Windows.Forms.Button
    Friend WithEvents DismissButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents InfoText As System.Windows.Forms.RichTextBox
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents HintLabel As System.Windows.Forms.Label
End Class
