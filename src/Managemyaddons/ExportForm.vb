''' <summary>
''' Builds a tab-separated text copy of the main form's add-on list and lets the user save it to a
''' file. Load reads the list into ExportBox, and saving writes whatever ExportBox holds, so edits
''' made in the box are saved too.
''' </summary>
Friend Class ExportForm

    ''' <summary>
    ''' Shows the list as it is listed now: the captions of the shown columns, then one
    ''' tab-separated line per listed add-on.
    ''' </summary>
    Private Sub ExportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AddonHelper.LocalStrings("export.title")
        SaveButton.Text = AddonHelper.LocalStrings("export.btnsave")
        CloseButton.Text = AddonHelper.LocalStrings("export.btnclose")

        Dim text As New System.Text.StringBuilder
        Dim cells As New List(Of String)
        For Each header As ColumnHeader In MainForm.AddonList.Columns
            cells.Add(header.Text)
        Next
        text.AppendLine(String.Join(vbTab, cells.ToArray))
        For Each item As ListViewItem In MainForm.AddonList.Items
            ' The list is reused, so it is cleared for each row; a row with fewer subitems than
            ' there are columns gives a shorter line.
            cells.Clear()
            For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
                cells.Add(subItem.Text)
            Next
            text.AppendLine(String.Join(vbTab, cells.ToArray))
        Next
        ExportBox.Text = text.ToString
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        ' Cancelling the dialog writes nothing and keeps this form open.
        If SaveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SaveExport(SaveDialog.FileName)
            Me.Close()
        End If
    End Sub

    Friend Sub SaveExport(ByVal fileName As String)
        ' WriteAllText replaces any existing file with this text.
        IO.File.WriteAllText(fileName, ExportBox.Text)
    End Sub
End Class
