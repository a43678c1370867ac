''' <summary>
''' Lets the user pick a language from a combo box filled by AddonHelper, shows that language's
''' author, and on OK saves its file value as the Language setting.
''' </summary>
Class LanguageForm

    Private Sub LanguageForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddonHelper.PopulateLanguages(LanguageComboBox, ChooseLabel)
        ' Selecting the first entry raises SelectedIndexChanged, which fills the author label;
        ' this needs at least one language in the list.
        LanguageComboBox.SelectedIndex = 0
        ' Stacks the controls under the label with 5-pixel gaps.
        LanguageComboBox.Top = ChooseLabel.Top + ChooseLabel.Height + 5
        OkButton.Top = LanguageComboBox.Top - 2
        AuthorLabel.Top = LanguageComboBox.Top + LanguageComboBox.Height + 5
    End Sub

    Private Sub LanguageComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        ' The displayed item text is the key into LanguageFiles.
        Me.AuthorLabel.Text = AddonHelper.LanguageFiles.Item(LanguageComboBox.SelectedItem.ToString).Item("author")
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        SaveSetting(My.Application.Info.AssemblyName, "Settings", "Language", AddonHelper.LanguageFiles.Item(LanguageComboBox.SelectedItem.ToString).Item("file"))
    End Sub

End Class
