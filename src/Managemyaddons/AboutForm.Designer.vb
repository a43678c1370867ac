<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutPanel = New System.Windows.Forms.TableLayoutPanel
        Me.ProductNameLabel = New System.Windows.Forms.Label
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.CopyrightLabel = New System.Windows.Forms.Label
        Me.OkButton = New System.Windows.Forms.Button
        Me.RtfInfo = New System.Windows.Forms.RichTextBox
        Me.LayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel
        '
        Me.LayoutPanel.ColumnCount = 1
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutPanel.Controls.Add(Me.ProductNameLabel, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.VersionLabel, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.CopyrightLabel, 0, 2)
        Me.LayoutPanel.Controls.Add(Me.OkButton, 0, 4)
        Me.LayoutPanel.Controls.Add(Me.RtfInfo, 0, 3)
        Me.LayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutPanel.Location = New System.Drawing.Point(5, 5)
        Me.LayoutPanel.Name = "TableLayoutPanel"
        Me.LayoutPanel.RowCount = 5
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.LayoutPanel.Size = New System.Drawing.Size(522, 387)
        Me.LayoutPanel.TabIndex = 0
        '
        'LabelProductName
        '
        Me.ProductNameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductNameLabel.Location = New System.Drawing.Point(0, 0)
        Me.ProductNameLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ProductNameLabel.MaximumSize = New System.Drawing.Size(0, 17)
        Me.ProductNameLabel.Name = "LabelProductName"
        Me.ProductNameLabel.Size = New System.Drawing.Size(519, 17)
        Me.ProductNameLabel.TabIndex = 0
        Me.ProductNameLabel.Text = "Produktname"
        Me.ProductNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ProductNameLabel.UseMnemonic = False
        '
        'LabelVersion
        '
        Me.VersionLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VersionLabel.Location = New System.Drawing.Point(0, 20)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.VersionLabel.MaximumSize = New System.Drawing.Size(0, 17)
        Me.VersionLabel.Name = "LabelVersion"
        Me.VersionLabel.Size = New System.Drawing.Size(519, 17)
        Me.VersionLabel.TabIndex = 0
        Me.VersionLabel.Text = "Version"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCopyright
        '
        Me.CopyrightLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CopyrightLabel.Location = New System.Drawing.Point(0, 40)
        Me.CopyrightLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.CopyrightLabel.MaximumSize = New System.Drawing.Size(0, 17)
        Me.CopyrightLabel.Name = "LabelCopyright"
        Me.CopyrightLabel.Size = New System.Drawing.Size(519, 17)
        Me.CopyrightLabel.TabIndex = 0
        Me.CopyrightLabel.Text = "Copyright"
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OKButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OkButton.Location = New System.Drawing.Point(444, 361)
        Me.OkButton.Name = "OKButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "&OK"
        '
        'RtfInfo
        '
        Me.RtfInfo.BackColor = System.Drawing.SystemColors.Window
        Me.RtfInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtfInfo.Location = New System.Drawing.Point(3, 63)
        Me.RtfInfo.Name = "RtfInfo"
        Me.RtfInfo.ReadOnly = True
        Me.RtfInfo.Size = New System.Drawing.Size(516, 291)
        Me.RtfInfo.TabIndex = 1
        Me.RtfInfo.Text = ""
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 397)
        Me.Controls.Add(Me.LayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmAbout"
        Me.LayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents RtfInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents ProductNameLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label

End Class
