''' <summary>
''' Edits the notes text and three URLs for one entry, stored as per-user application settings under
''' the "Notes" section with keys built from SettingPrefix. Load only localizes captions, and OK and
''' Delete both persist changes and then refresh the main form.
''' </summary>
Friend Class NotesForm

    ''' <summary>
    ''' Must be set before OK or Delete is clicked, because it prefixes all four keys: a prefix "X"
    ''' writes "X.Notes", "X.URL1", "X.URL2" and "X.URL3".
    ''' </summary>
    Public SettingPrefix As String

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Empty boxes are still saved as empty strings rather than deleted.
        SaveSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".Notes", NotesBox.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL1", UrlBox1.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL2", UrlBox2.Text)
        SaveSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL3", UrlBox3.Text)
        ' Raises the main form's selection-changed handler so it re-reads the stored notes.
        My.Forms.MainForm.OnAddonSelectionChanged(My.Forms.MainForm, EventArgs.Empty)
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ' The No button is the default, so pressing Enter keeps the notes.
        If MsgBox(AddonHelper.LocalStrings("notes.messages.delall"), vbYesNo + vbQuestion + vbDefaultButton2) = vbYes Then
            DeleteSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".Notes")
            DeleteSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL1")
            DeleteSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL2")
            DeleteSetting(My.Application.Info.AssemblyName, "Notes", SettingPrefix + ".URL3")
        End If
        ' Runs even when deletion was declined, so the form refreshes and closes either way.
        My.Forms.MainForm.OnAddonSelectionChanged(My.Forms.MainForm, EventArgs.Empty)
        Close()
    End Sub

    Private Sub NotesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CancelActionButton.Text = AddonHelper.LocalStrings("notes.btncancel")
        OkButton.Text = AddonHelper.LocalStrings("notes.btnok")
        DeleteButton.Text = AddonHelper.LocalStrings("notes.btndelete")
        ' Colons and URL numbers are appended here, so the localized strings omit them.
        OtherLabel.Text = AddonHelper.LocalStrings("notes.other") & ":"
        UrlLabel1.Text = AddonHelper.LocalStrings("notes.url") & " 1:"
        UrlLabel2.Text = AddonHelper.LocalStrings("notes.url") & " 2:"
        UrlLabel3.Text = AddonHelper.LocalStrings("notes.url") & " 3:"
    End Sub
End Class
