' Shows a dialog where the user picks which addon columns are visible and in what order. On load
' it fills a checked list from the layout's saved order and activation flags, then adds columns
' that the column data knows but the layout map lacks. Checking or moving an item enables the
' confirm button through SetAcceptEnabled. Confirming rewrites the layout from the list's current
' order and checks, saves it and reloads the addons. List items hold only display names, so each
' write-back and description lookup maps names back to ids through GetColumnID.
Option Strict On
Option Explicit On
Option Infer Off

Friend Class ColumnSettingsForm
    ''' <summary>
    ''' Mirrors ConfirmButton.Enabled. OkButton reads it to decide whether pending changes must be
    ''' applied before closing.
    ''' </summary>
    Private btnAcceptEnabled As Boolean = False
    Private Sub ColumnSettingsForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Alt+U and Alt+D fire a move button only while it is enabled, so the shortcuts obey the
        ' same bounds that SelectedIndexChanged sets.
        If e.KeyCode = Keys.U And e.Modifiers = Keys.Alt And MoveUpButton.Enabled Then
            MoveUpButton.PerformClick()
        ElseIf e.KeyCode = Keys.D And e.Modifiers = Keys.Alt And MoveDownButton.Enabled Then
            MoveDownButton.PerformClick()
        End If
    End Sub
    Private Sub ColumnSettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Language
        Me.InfoGroup.Text = CStr(AddonHelper.LocalStrings("columnsettings.grpinfo"))
        Me.ListGroup.Text = CStr(AddonHelper.LocalStrings("columnsettings.grplist"))
        Me.HintLabel.Text = CStr(AddonHelper.LocalStrings("columnsettings.hint"))
        Me.ConfirmButton.Text = CStr(AddonHelper.LocalStrings("columnsettings.btnaccept"))
        Me.DismissButton.Text = CStr(AddonHelper.LocalStrings("columnsettings.btncancel"))
        Me.OkButton.Text = CStr(AddonHelper.LocalStrings("columnsettings.btnok"))
        Me.MoveDownButton.Text = CStr(AddonHelper.LocalStrings("columnsettings.btndown"))
        Me.MoveUpButton.Text = CStr(AddonHelper.LocalStrings("columnsettings.btnup"))
        ' The move buttons stay disabled until SelectedIndexChanged reports a real selection.
        MoveDownButton.Enabled = False
        MoveUpButton.Enabled = False

        With ColumnList
            .Items.Clear()
            Dim id As Object
            Dim col As ColumnSetting
            Dim info As MAVPluginBase.clsAddonInfoBase
            For i As Integer = 0 To AddonModule.Layout.ColumnOrder.Count - 1
                id = AddonModule.Layout.ColumnOrder.Item(i)
                ' This lookup runs before the Columns check, so every id in ColumnOrder must
                ' also be a key of ColumnMap.
                col = AddonModule.Layout.ColumnMap(CStr(id))
                ' A layout id with no column data is skipped, so it leaves the list and is not
                ' written back on the next confirm.
                If AddonModule.ColumnData.Columns.ContainsKey(CStr(id)) Then
                    info = AddonModule.ColumnData.Columns.Item(CStr(id))
                    .Items.Add(info.DisplayName, col.Activated)
                End If
            Next
        End With

        ' Columns not yet in the layout are appended after the ordered ones, unchecked.
        For Each pair As KeyValuePair(Of String, MAVPluginBase.clsAddonInfoBase) In AddonModule.ColumnData.Columns
            If (Not AddonModule.Layout.ColumnMap.ContainsKey(pair.Key)) Then
                ColumnList.Items.Add(pair.Value.DisplayName)
            End If
        Next
        ' Called after the list is filled, so the dialog opens with confirm disabled whatever
        ' check events the filling raised.
        SetAcceptEnabled(False)
    End Sub
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' At least one column must stay checked, the same rule ConfirmButton_Click enforces.
        If ColumnList.CheckedItems.Count = 0 Then
            MsgBox(AddonHelper.LocalStrings("columnsettings.messages.nonchecked"), MsgBoxStyle.Critical)
            Return
        End If

        ' Unsaved changes are applied through the confirm handler before closing. Its own empty
        ' check cannot fail here because the count was just verified.
        If btnAcceptEnabled = True Then
            ConfirmButton.PerformClick()
        End If
        Me.Close()
    End Sub
    Private Sub ConfirmButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        If ColumnList.CheckedItems.Count = 0 Then
            MsgBox(AddonHelper.LocalStrings("columnsettings.messages.nonchecked"), MsgBoxStyle.Critical)
            Return
        End If
        ' The layout is emptied first, so the loop below fully defines the new order and
        ' activation.
        AddonModule.Layout.ClearColumns()
        With ColumnList
            For i As Integer = 0 To .Items.Count - 1
                ' Entries are written in their on-screen order, after ClearColumns.
                ' Each display name is mapped back to its id.
                AddonModule.Layout.AddColumnWithActivation(GetColumnID(.Items.Item(i).ToString), .GetItemChecked(i))
            Next
        End With
        ' The layout is saved before LoadAddons so the reload sees the new column settings.
        AddonModule.Layout.SaveColumnSettings()
        SetAcceptEnabled(False)
        AddonModule.LoadAddons()
    End Sub

    ''' <summary>
    ''' Linear search by display name. If two columns share a name, the first key found wins. A name
    ''' with no match throws.
    ''' </summary>
    Private Function GetColumnID(ByVal column As String) As String
        For Each pair As KeyValuePair(Of String, MAVPluginBase.clsAddonInfoBase) In AddonModule.ColumnData.Columns
            ' The default Option Compare Binary makes this match case-sensitive.
            If (column = pair.Value.DisplayName) Then
                Return pair.Key
            End If
        Next
        Throw New Exception("Internal error: GetColumnID failed.")
    End Function

    Private Sub ColumnList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ColumnList.ItemCheck
        SetAcceptEnabled(True)
    End Sub
    Private Sub ColumnList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColumnList.SelectedIndexChanged
        If ColumnList.SelectedIndex = -1 Then
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = False
            Return
        End If

        ' For five items, index 0 disables Up and index 4 disables Down. A one-item list takes the
        ' first branch and leaves Down enabled, and MoveDownButton_Click then returns early.
        If ColumnList.SelectedIndex = 0 Then
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = True
        ElseIf ColumnList.SelectedIndex = ColumnList.Items.Count - 1 Then
            MoveUpButton.Enabled = True
            MoveDownButton.Enabled = False
        Else
            MoveUpButton.Enabled = True
            MoveDownButton.Enabled = True
        End If
        ' Zeige info:
        Me.InfoText.Text = AddonModule.ColumnData.Columns(GetColumnID(ColumnList.SelectedItem.ToString)).Description
    End Sub
    Private Sub SetAcceptEnabled(ByVal enabled As Boolean)
        btnAcceptEnabled = enabled
        Me.ConfirmButton.Enabled = btnAcceptEnabled
    End Sub
    Private Sub MoveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        Dim selIndex As Integer
        Dim selected As Boolean
        With ColumnList
            ' Save the state of the two lines:
            selected = .GetItemChecked(.SelectedIndex)
            selIndex = .SelectedIndex
            If selIndex = 0 Then Return

            ' Move one line:
            .Items.Insert(selIndex - 1, .SelectedItem)
            ' For selIndex 3, the copy goes in at 2 and the original shifts to 4, which
            ' RemoveAt(4) removes.
            .Items.RemoveAt(selIndex + 1)

            ' Set the state again:
            .SelectedIndex = selIndex - 1
            ' Restoring the check can raise ItemCheck, and confirm is enabled below anyway.
            .SetItemChecked(.SelectedIndex, selected)
        End With
        SetAcceptEnabled(True)
    End Sub
    Private Sub MoveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        Dim selIndex As Integer
        Dim selected As Boolean
        With ColumnList
            ' Save the state of the two lines:
            selected = .GetItemChecked(.SelectedIndex)
            selIndex = .SelectedIndex
            If selIndex = .Items.Count - 1 Then Return

            ' Move one line:
            .Items.Insert(selIndex + 2, .SelectedItem)
            .Items.RemoveAt(selIndex)

            ' Set the state again:
            .SelectedIndex = selIndex + 1
            .SetItemChecked(.SelectedIndex, selected)
        End With
        SetAcceptEnabled(True)
    End Sub
End Class
