' Settings dialog that shows localized labels and loads stored program settings through the VB
' registry helpers. On OK, it validates the interface number and the game folder, saves every
' option and compares the new values with the ones in memory. A changed language or folder offers
' a restart. A changed library filter, interface number or account reset makes the addon data
' reload after the form closes. IsInitialized keeps the language-change warning from firing while
' the form is filling itself or closing.
Partial Friend Class SettingsForm
    ''' <summary>
    ''' Set True only at the end of FormLoad and cleared by OK and Cancel, so a language selection
    ''' change raised during loading or closing shows no restart warning.
    ''' </summary>
    Dim IsInitialized As Boolean = False

    '
    'FormLoad
    '
    Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = AddonHelper.LocalStrings.Item("settings.title")
        OkButton.Text = AddonHelper.LocalStrings.Item("settings.btnok")
        CancelButton.Text = AddonHelper.LocalStrings.Item("settings.btncancel")
        SelectFolderButton.Text = AddonHelper.LocalStrings.Item("settings.btnselect")
        InterfaceLabel.Text = AddonHelper.LocalStrings.Item("settings.interface")
        LanguageLabel.Text = AddonHelper.LocalStrings.Item("settings.language")
        WowFolderLabel.Text = AddonHelper.LocalStrings.Item("settings.wowfolder")
        OptionsLabel.Text = AddonHelper.LocalStrings.Item("settings.options")
        HideExtInfosCheckBox.Text = AddonHelper.LocalStrings.Item("settings.hideextinfos")
        ResetAccountCheckBox.Text = AddonHelper.LocalStrings.Item("settings.resetaccsel")
        HideLibsCheckBox.Text = AddonHelper.LocalStrings.Item("settings.hidelibs")

        AddonHelper.PopulateLanguages(LanguageComboBox, Nothing)
        ' When nothing is stored, each setting falls back to the value the program is currently
        ' running with.
        WowPathTextBox.Text = GetSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", AddonModule.WowInstallPath)
        ' The stored text is "True" or "False", as written by Boolean.ToString in OkButton_Click,
        ' so CBool reads it back.
        HideExtInfosCheckBox.Checked = CBool(GetSetting(My.Application.Info.AssemblyName, "Settings", "HideExtInfos", "False"))
        HideLibsCheckBox.Checked = CBool(GetSetting(My.Application.Info.AssemblyName, "Settings", "HideLibs", "False"))
        InterfaceTextBox.Text = GetSetting(My.Application.Info.AssemblyName, "Settings", "Interface", AddonHelper.CurrentInterface)

        ' The reset option can only be used when an account choice is stored; otherwise it keeps
        ' the Enabled state it had on entry.
        If GetSetting(My.Application.Info.AssemblyName, "Settings", "UseAccount", "") <> "" Then ResetAccountCheckBox.Enabled = True

        IsInitialized = True
    End Sub
    '
    'Open a FolderBrowserDialog to ask for the installation directory
    '
    Private Sub SelectFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFolderButton.Click
        Dim selectedPath As String = AddonHelper.BrowseForWowFolder(FolderBrowser)

        ' An empty result means the browse was cancelled, so the current path is kept.
        If selectedPath <> "" Then WowPathTextBox.Text = selectedPath
    End Sub
    '
    'Save the defined settings if OK is clicked
    '
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' MaskCompleted is False until every required mask position is filled, so a later
        ' Convert.ToInt32 sees only complete input.
        If InterfaceTextBox.MaskCompleted = False Then
            MsgBox(String.Format(AddonHelper.LocalStrings.Item("settings.messages.wronginterfacenum"), InterfaceTextBox.Mask.Length), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Convert.ToInt32(InterfaceTextBox.Text) < AddonHelper.DefaultInterface Then
            MsgBox(String.Format(AddonHelper.LocalStrings.Item("settings.messages.tolowinterfacenum"), InterfaceTextBox.Text, AddonHelper.DefaultInterface), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If IO.Directory.Exists(WowPathTextBox.Text) = False Then
            MsgBox(AddonHelper.LocalStrings.Item("settings.messages.wrongwowfolder"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' LanguageFiles is keyed by the combo box display text, and its "file" entry is the value
        ' saved as Language and later compared with AddonModule.LanguageFile.
        Dim selectedLanguageFile As String = AddonHelper.LanguageFiles.Item(LanguageComboBox.SelectedItem.ToString).Item("file")
        Dim needsReload As Boolean = False
        Dim needsRestart As Boolean = False
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "Language", selectedLanguageFile)
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", WowPathTextBox.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "HideLibs", HideLibsCheckBox.Checked.ToString)
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "HideExtInfos", HideExtInfosCheckBox.Checked.ToString)
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "Interface", InterfaceTextBox.Text)
        If ResetAccountCheckBox.Enabled And ResetAccountCheckBox.Checked Then
            ' Removing UseAccount and clearing AccountPath leaves no account selected, so the data
            ' is reloaded.
            DeleteSetting(My.Application.Info.AssemblyName, "Settings", "UseAccount")
            AddonModule.AccountPath = ""
            needsReload = True
        End If
        ' These comparisons must run before the new values are stored, because CurrentInterface is
        ' overwritten below.
        If AddonModule.HideLibraries <> HideLibsCheckBox.Checked Then needsReload = True
        If AddonHelper.CurrentInterface <> Convert.ToInt32(InterfaceTextBox.Text) Then needsReload = True
        ' The folder counts as changed only if it differs both as typed and with a trailing
        ' backslash. For example, a stored "C:\Games\WoW\" against a typed "C:\Games\WoW" matches
        ' the second form, so no restart is asked for.
        If AddonModule.LanguageFile <> selectedLanguageFile Or ( _
        AddonModule.WowInstallPath <> WowPathTextBox.Text And AddonModule.WowInstallPath <> WowPathTextBox.Text & "\" _
        ) Then needsRestart = True
        ' Updating CurrentInterface in memory lets the following reload use the new number without
        ' a restart.
        AddonHelper.CurrentInterface = Convert.ToInt32(InterfaceTextBox.Text)
        IsInitialized = False
        If needsRestart Then
            If MsgBox(AddonHelper.LocalStrings.Item("settings.messages.askforrestart"), vbQuestion + vbYesNo) = MsgBoxResult.Yes Then
                ' If the restart is declined, the settings stay saved and take effect at the next
                ' start.
                System.Windows.Forms.Application.Restart()
            End If
        End If

        Me.Close()

        If needsReload Then
            ' The reload runs after Close, so the refreshed data is built once the dialog is gone.
            AddonModule.ReloadAll(False)
        End If
    End Sub
    '
    'Notify the user if the program needs to be restarted when the language was changed
    '
    Private Sub LanguageComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        If IsInitialized = True Then MsgBox(AddonHelper.LocalStrings.Item("settings.messages.havetorestart"), MsgBoxStyle.Exclamation)
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        IsInitialized = False
    End Sub
    '
    'The user should know that the initial popup at program start up indicates that no account is selected
    '
    Private Sub ResetAccountCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetAccountCheckBox.CheckedChanged
        ' The message appears each time the box is checked or unchecked.
        MsgBox(AddonHelper.LocalStrings.Item("settings.messages.resetaccountselect"), MsgBoxStyle.Information)
    End Sub
End Class
