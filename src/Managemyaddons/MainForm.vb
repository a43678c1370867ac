' Event handlers for the main window. On load they restore the window geometry through the VB
' GetSetting/SaveSetting store, load the language strings and label every control from them. They
' then locate the game folder, start a file watcher on its add-on folder and fill the add-on list.
' List clicks, selection and column changes write into shared module state (SelectedAddon,
' ColumnData, Layout) that the info box and the column plugins read. Menu entries are told apart
' by their localized text, so LocalStrings must be filled before any menu click. Watcher events on
' .toc files or add-on folders lead to ConfirmReload.
Imports Manage_my_addons.AddonModule
Imports Manage_my_addons.AddonHelper
Imports MAVPluginBase
Imports System.IO

Partial Class MainForm

    ''' <summary>
    ''' Save the position/size of the window
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Size is saved only in the normal state, so closing while maximized or minimized keeps the
        ' last normal size for the next start.
        If Me.WindowState = FormWindowState.Normal Then
            SaveSetting(My.Application.Info.AssemblyName, "Settings", "Form.Width", Me.Width)
            SaveSetting(My.Application.Info.AssemblyName, "Settings", "Form.Height", Me.Height)
        End If
        ' The state is stored as its integer value and cast back with CShort when the form loads.
        ' A minimized state is not stored, so the next start does not open minimized.
        If Me.WindowState <> FormWindowState.Minimized Then
            SaveSetting(My.Application.Info.AssemblyName, "Settings", "Form.State", Me.WindowState)
        End If
        ' The splitter distance is saved in every window state; MainForm_Load reads it back and
        ' raises it to at least Panel1MinSize.
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "Form.Splitter", SplitMain.SplitterDistance)
    End Sub

    ''' <summary>
    ''' Key press handling for F5 (refresh) and key of contextmenu
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F5 is tested against KeyData, so Shift+F5 or Ctrl+F5 does not match, while
        ' BrowserRefresh is tested against KeyCode and matches with any modifier.
        If e.KeyData = Keys.F5 Or e.KeyCode = Keys.BrowserRefresh Then
            ReloadAll(False)
        ElseIf e.KeyCode = Keys.Apps Then
            ' The Apps key opens the menu at the mouse pointer, not at the selected row.
            Me.ContextMenu.Show(Cursor.Position)
        End If
    End Sub
    ' Runs when the Window is loaded
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        ' Restore window size and position. The first start keeps the designed size: at the
        ' minimum size the list and info panels' minimum widths do not both fit.
        Me.Width = GetSetting(My.Application.Info.AssemblyName, "Settings", "Form.Width", Me.Width)
        Me.Height = GetSetting(My.Application.Info.AssemblyName, "Settings", "Form.Height", Me.Height)
        ' The stored integer is cast back to a window state; without a stored value the window
        ' opens in the normal state.
        Me.WindowState = CShort(GetSetting(My.Application.Info.AssemblyName, "Settings", "Form.State", FormWindowState.Normal))
        ' Panel2MinSize is set before the default is computed, so the default splitter leaves
        ' exactly 235 pixels for the info panel, e.g. a 900-pixel-wide SplitMain gives a default
        ' of 665.
        SplitMain.Panel2MinSize = 235
        i = SplitMain.Width - SplitMain.Panel2MinSize
        i = GetSetting(My.Application.Info.AssemblyName, "Settings", "Form.Splitter", i)
        ' A stored distance below Panel1MinSize is raised to it; no upper bound is applied here.
        If i < SplitMain.Panel1MinSize Then i = SplitMain.Panel1MinSize
        SplitMain.SplitterDistance = i

        ' Read settings
        HideLibraries = GetSetting(My.Application.Info.AssemblyName, "Settings", "HideLibs", "False")
        ' A directory ending in \Debug\ or \Release\ is mapped to its parent, e.g.
        ' "C:\x\bin\Debug\" becomes "C:\x\bin\".
        If AppDirectory.EndsWith("\Debug\") Then
            AppDirectory = AppDirectory.Replace("\Debug\", "\")
        ElseIf AppDirectory.EndsWith("\Release\") Then
            AppDirectory = AppDirectory.Replace("\Release\", "\")
        End If
        ' Later code appends file names straight onto AppDirectory, so a trailing backslash is
        ' required.
        If AppDirectory.EndsWith("\") = False Then AppDirectory = AppDirectory + "\"
        LanguageFile = GetSetting(My.Application.Info.AssemblyName, "Settings", "Language", "")
        ' An empty setting or one holding a path instead of a bare file name makes the user choose
        ' a language; the choice is then read back from the same setting.
        If LanguageFile = "" Or LanguageFile.Contains("\") Then
            LanguageForm.ShowDialog()
            LanguageFile = GetSetting(My.Application.Info.AssemblyName, "Settings", "Language", "")
        End If

        ' Language - initialize
        LocalStrings = New SortedList
        ' English.lng is always loaded first. If it fails, Application.Exit closes the forms, and
        ' Exit Sub keeps the rest of this handler from running against empty strings.
        If LoadLanguageFile("English.lng") = False Then
            MsgBox("Default language file (englisch.lng) not found or outdated. Program will terminate now.", MsgBoxStyle.Critical)
            Application.Exit()
            Exit Sub
        End If
        ' The comparison is case-sensitive, so a setting of "english.lng" loads the English file a
        ' second time.
        If LanguageFile <> "English.lng" Then
            If LoadLanguageFile(LanguageFile) = False Then
                MsgBox("Selected language file not found or outdated. Using default.", MsgBoxStyle.Exclamation)
            End If
        End If

        ' Language - set up GUI
        CharSelectGroup.Text = LocalStrings.Item("main.charselect.boxtitle")
        ShowLabel.Text = LocalStrings.Item("main.charselect.lblshow")
        AddonsForLabel.Text = LocalStrings.Item("main.charselect.addonsfor")
        ShowButton.Text = LocalStrings.Item("main.charselect.btnshow")
        ' The mode items must stay in this order: ShowButton_Click treats index 0 as the first
        ' mode.
        CharSelectModeBox.Items.Add(LocalStrings.Item("main.charselect.mode1"))
        CharSelectModeBox.Items.Add(LocalStrings.Item("main.charselect.mode2"))
        CharSelectModeBox.Items.Add(LocalStrings.Item("main.charselect.mode3"))
        CharSelectModeBox.SelectedIndex = 0
        HideIfGlobalCheck.Text = LocalStrings.Item("main.charselect.hideifglobal")

        InfoGroup.Text = LocalStrings.Item("main.grpaddon")
        ButtonGroup.Text = LocalStrings.Item("main.grpprogram")

        MenuButton.Text = LocalStrings.Item("main.btnmenu")
        ' ContextMenu_ItemClicked routes clicks by these texts, so two keys translated to the same
        ' text would both go to the first matching branch.
        Me.ContextMenu.Items.Add(LocalStrings.Item("main.mnurefresh"))
        Me.ContextMenu.Items.Add(LocalStrings.Item("main.mnuexportlist"))
        Me.ContextMenu.Items.Add(LocalStrings.Item("main.mnusetcolumns"))
        Me.ContextMenu.Items.Add(LocalStrings.Item("main.mnusavedvars"))
        Me.ContextMenu.Items.Add(LocalStrings.Item("main.mnuplugins"))
        AboutButton.Text = LocalStrings.Item("main.btnabout")
        SettingsButton.Text = LocalStrings.Item("main.btnsettings")

        ' Load addons & continue
        LocateWowFolder(FolderBrowser)
        ' "Interface\AddOns" is appended without a separator, so WowInstallPath must end with a
        ' backslash and name a folder that already holds this subfolder.
        Me.AddonWatcher.Path = WowInstallPath & "Interface\AddOns"
        Me.AddonWatcher.EnableRaisingEvents = True
        CurrentInterface = GetSetting(My.Application.Info.AssemblyName, "Settings", "Interface", CurrentInterface)
        ' A stored interface value below DefaultInterface is raised to DefaultInterface.
        If CurrentInterface < DefaultInterface Then CurrentInterface = DefaultInterface
        ' Stores and library names are set up before ReloadAll fills the list.
        InitializeStores()
        LoadLibraryNames()
        ReloadAll(False)
        ' Show testrelease warning
        If LocalStrings.ContainsKey("main.messages.testrelease") Then
            ' A message text beginning with "--@" is not shown.
            If LocalStrings.Item("main.messages.testrelease").ToString.StartsWith("--@") = False Then
                MsgBox(LocalStrings.Item("main.messages.testrelease"), MsgBoxStyle.Information)
            End If
        End If
        CheckVersionReminder()
    End Sub
    ''' <summary>
    ''' For a clickable cell, the row's addon is looked up by the row Name and stored in
    ''' ColumnData.Addon before the column's plugin object runs its click action, so the action
    ''' works on that row's addon. Any other cell just selects and focuses its row.
    ''' </summary>
    Private Sub AddonList_CellMouseDown(ByVal cell As CellListView.CellInfo, ByVal isClickable As Boolean) Handles AddonList.CellMouseDown
        If isClickable = True Then
            ColumnData.Addon = AddonsByFolder(cell.Row.Name)
            Dim info As MAVPluginBase.clsAddonInfoBase = ColumnData.Columns(cell.ColumnName)
            info.DoOnclickAction()
        Else
            cell.Row.Selected = True
            cell.Row.Focused = True
        End If
    End Sub
    ''' <summary>
    ''' This undoes the link look set in AddonList_CellEnter: normal text colour and a new font of
    ''' the same family and size without underline.
    ''' </summary>
    Private Sub AddonList_CellLeave(ByVal cell As CellListView.CellInfo, ByVal isClickable As Boolean) Handles AddonList.CellLeave
        If isClickable = True Then
            With cell.SubItem
                .ForeColor = SystemColors.ControlText
                .Font = New Font(.Font.FontFamily, .Font.Size)
                AddonList.Cursor = Cursors.Default
            End With
        End If
    End Sub
    ''' <summary>
    ''' Clickable cells look like links while the mouse is over them: blue, underlined, with a hand
    ''' cursor.
    ''' </summary>
    Private Sub AddonList_CellEnter(ByVal cell As CellListView.CellInfo, ByVal isClickable As Boolean) Handles AddonList.CellEnter
        If isClickable = True Then
            With cell.SubItem
                .ForeColor = Color.Blue
                .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Underline)
                AddonList.Cursor = Cursors.Hand
            End With
        End If
    End Sub


    Private Sub AddonList_ColumnClick(ByVal sender As System.Object, ByVal e As ColumnClickEventArgs) Handles AddonList.ColumnClick
        ' Sorting is left to RefreshListView with the clicked column's index.
        RefreshListView(e.Column, False)
    End Sub
    Private Sub AddonList_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As ColumnWidthChangedEventArgs) Handles AddonList.ColumnWidthChanged
        ' The new width is written back to Layout.ColumnMap under the column's Name, so every
        ' column Name must be a key of ColumnMap.
        AddonModule.Layout.ColumnMap(AddonList.Columns.Item(e.ColumnIndex).Name).Width = AddonList.Columns.Item(e.ColumnIndex).Width
    End Sub

    Private Sub AddonList_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles AddonList.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right click opens the menu at the click point, measured relative to the list.
            Me.ContextMenu.Show(AddonList, e.Location)
        End If
    End Sub
    Public Sub OnAddonSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddonList.SelectedIndexChanged
        ' When the selection is cleared the count is 0, and the info box keeps showing the last
        ' addon.
        If AddonList.SelectedItems.Count > 0 Then
            InfoBox.Text = ""
            ' SelectedAddon is set before ShowAddonInfo is called.
            SelectedAddon = AddonsByFolder(AddonList.SelectedItems.Item(0).Name)

            InfoGroup.Text = AddonList.SelectedItems.Item(0).Text
            InfoBox.ShowAddonInfo()
        End If
    End Sub
    Private Sub InfoBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoBox.GotFocus
        ' Focus is handed straight back to the list, so the info box never keeps it.
        AddonList.Focus()
    End Sub
    Private Sub SplitMain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitMain.SplitterMoved
        ' A moved splitter changes the button panel's width, so the resize layout is rerun.
        MainForm_Resize(Me, EventArgs.Empty)
    End Sub
    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        MenuButton.Left = 10
        ' The button is centred. The halves are Doubles and are rounded back to Integer, e.g. a
        ' 235-wide group with a 75-wide button gives 117.5 - 37.5 = 80.
        SettingsButton.Left = (ButtonGroup.Width / 2) - (SettingsButton.Width / 2)
        ' The right margin matches MenuButton's 10-pixel left margin, e.g. 235 - 10 - 75 = 150.
        AboutButton.Left = ButtonGroup.Width - MenuButton.Left - AboutButton.Width
    End Sub

    Private Sub AboutButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutButton.Click
        AboutForm.ShowDialog()
    End Sub

    Private Sub SettingsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsButton.Click
        SettingsForm.ShowDialog()
    End Sub

    Private Sub ContextMenu_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenu.ItemClicked
        ' Entries are matched by their localized text, the same strings used to build the menu in
        ' MainForm_Load.
        If e.ClickedItem.Text = LocalStrings.Item("main.mnurefresh") Then
            ReloadAll(False)
        ElseIf e.ClickedItem.Text = LocalStrings.Item("main.mnuexportlist") Then
            ExportForm.ShowDialog()
        ElseIf e.ClickedItem.Text = LocalStrings.Item("main.mnusetcolumns") Then
            ColumnSettingsForm.ShowDialog()
        ElseIf e.ClickedItem.Text = LocalStrings.Item("main.mnusavedvars") Then
            SavedVarsForm.ShowDialog()
        ElseIf e.ClickedItem.Text = LocalStrings.Item("main.mnuplugins") Then
            PluginsForm.ShowDialog()
        Else
            MsgBox("Unknown menu entry: " & e.ClickedItem.Text)
        End If
    End Sub

    Private Sub MenuButton_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuButton.MouseClick
        Me.ContextMenu.Show(MenuButton, e.Location)
    End Sub

    Private Sub ShowButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowButton.Click
        ' When a character other than the first entry is chosen, the first mode is refused with a
        ' warning. The hide-if-global option is enabled only when the first entry is not selected.
        If CharSelectBox.SelectedIndex <> 0 And CharSelectModeBox.SelectedIndex = 0 Then
            MsgBox(LocalStrings.Item("main.charselect.wrongmode"), MsgBoxStyle.Exclamation)
        Else
            HideIfGlobalCheck.Enabled = Not (CharSelectBox.SelectedIndex = 0)
            RefreshAddonList()
        End If
    End Sub

    Private Sub HideIfGlobalCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideIfGlobalCheck.CheckedChanged
        ' Toggling the check reruns ShowButton's logic, and On Error Resume Next ignores any error
        ' raised during that click.
        On Error Resume Next
        ShowButton.PerformClick()
    End Sub

    Private Sub AddonWatcher_Renamed(ByVal sender As System.Object, ByVal e As System.IO.RenamedEventArgs) Handles AddonWatcher.Renamed
        ' A rename asks for a reload when the new name is a folder, or when either the old or the
        ' new name ends in .toc, compared without regard to case.
        If Directory.Exists(e.FullPath) Or e.OldName.ToLower.EndsWith(".toc") Or e.Name.ToLower.EndsWith(".toc") Then
            ConfirmReload()
        End If
    End Sub

    Private Sub AddonWatcher_Changed(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles AddonWatcher.Changed, AddonWatcher.Created, AddonWatcher.Deleted
        ' Any change to a .toc file asks for a reload, and so does a folder created in the add-ons
        ' folder or below it. A deleted folder no longer exists to be checked, so any entry deleted
        ' straight from the add-ons folder asks too.
        If (Directory.Exists(e.FullPath) And e.ChangeType = IO.WatcherChangeTypes.Created) Or (e.ChangeType = IO.WatcherChangeTypes.Deleted And Path.GetDirectoryName(e.Name) = "") Or e.Name.ToLower.EndsWith(".toc") Then
            ConfirmReload()
        End If
    End Sub

End Class
