''' <summary>
''' One test a job, through the program as it joins its parts: the started main form and its
''' dialogs, on a copy of the sample game folder.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Builds a private language folder, loads two language files on top of each other and checks
    ''' how keys are read, overlaid and listed, then puts the shared language state back.
    ''' </summary>
    <Fact>
    Public Sub LanguageFileIsReadOverlaidAndListed()
        ' A random name under the temp folder keeps this copy apart from the sample program folder
        ' and from other runs.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The shipped language files are copied so that English.lng can be loaded from the private
        ' folder.
        FileIO.FileSystem.CopyDirectory(Path.Combine(Ui.ProgramFolder, "Languages"), Path.Combine(folder, "Languages"))
        File.WriteAllText(Path.Combine(folder, "Languages", "Test.lng"), "0.8" & vbLf & "Test" & vbLf & "Tester" & vbLf & "A test" & vbLf &
                          "top=1" & vbLf & "@main.messages # a comment" & vbLf & "reloadquestion=Reload?\\nNow" & vbLf & "# skipped=1" & vbLf & ".=whole section")
        File.WriteAllText(Path.Combine(folder, "Languages", "Old.lng"), "0.7" & vbLf & "Old" & vbLf & "Nobody" & vbLf & "Outdated" & vbLf & "top=2")
        Ui.Run(Sub()
                   Dim saved As String = AddonModule.AppDirectory
                   Dim strings As SortedList = AddonHelper.LocalStrings
                   Try
                       ' The separator is added by hand because the language file name is joined
                       ' straight onto AppDirectory.
                       AddonModule.AppDirectory = folder & "/"
                       ' A fresh list means every key asserted below comes from the two loads in
                       ' this test alone.
                       AddonHelper.LocalStrings = New SortedList
                       Assert.True(AddonHelper.LoadLanguageFile("English.lng"))
                       Assert.True(AddonHelper.LoadLanguageFile("Test.lng"))
                       Assert.Equal("1", AddonHelper.LocalStrings("top"))
                       ' The key is the @ prefix joined to the line's key with a dot, and its
                       ' value is two lines joined by vbCrLf.
                       Assert.Equal("Reload?" & vbCrLf & "Now", AddonHelper.LocalStrings("main.messages.reloadquestion"))
                       Assert.Equal("whole section", AddonHelper.LocalStrings("main.messages"))
                       Assert.False(AddonHelper.LocalStrings.ContainsKey("skipped"))
                       Assert.Equal("Select the folder of the game.", AddonHelper.LocalStrings("main.messages.selectwowfolder"))
                       ' Because the refused file is not merged, "top" still holds the value from
                       ' Test.lng.
                       Assert.False(AddonHelper.LoadLanguageFile("Old.lng"))
                       Assert.Equal("1", AddonHelper.LocalStrings("top"))

                       Dim combo As New ComboBox
                       AddonHelper.PopulateLanguages(combo)
                       ' Old.lng is not offered. The names are sorted first, since the combo's own
                       ' order is not asserted.
                       Assert.Equal(New String() {"English", "Test"}, combo.Items.Cast(Of String).OrderBy(Function(n) n).ToArray)
                       ' LanguageFiles is keyed by the language name from the file's second line,
                       ' and it keeps the file name and the author.
                       Assert.Equal("Test.lng", AddonHelper.LanguageFiles("Test")("file"))
                       Assert.Equal("Tester", AddonHelper.LanguageFiles("Test")("author"))
                   Finally
                       ' AppDirectory and LocalStrings are shared by every test, so both are
                       ' restored even when an assertion fails.
                       AddonModule.AppDirectory = saved
                       AddonHelper.LocalStrings = strings
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingMinimizedKeepsTheNormalWindow()
        Ui.Run(Sub()
                   ' The stored window state is set to 0, which is FormWindowState.Normal, before
                   ' the form is minimized.
                   SaveSetting(Ui.AppName, "Settings", "Form.State", "0")
                   Ui.Main.WindowState = FormWindowState.Minimized
                   Application.DoEvents()
                   ' Raised as the window's close button raises it; the program goes on running.
                   GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                       Ui.Main, New Object() {New FormClosingEventArgs(CloseReason.UserClosing, False)})
                   ' The window is put back to normal so that later tests work with a visible,
                   ' normal main form.
                   Ui.Main.WindowState = FormWindowState.Normal
                   ' Closing while minimized leaves the stored value at 0, so a minimized state is
                   ' never written on close.
                   Assert.Equal("0", GetSetting(Ui.AppName, "Settings", "Form.State"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedGameFolderIsTaken()
        Ui.Run(Sub()
                   ' With a game folder already saved, LocateWowFolder takes it as it is, and
                   ' WowInstallPath gets a trailing backslash.
                   AddonModule.LocateWowFolder(Ui.Main.FolderBrowser)
                   Assert.Equal(Ui.GameFolder & "\", AddonModule.WowInstallPath)
               End Sub)
    End Sub

    <Fact>
    Public Sub AddonListFillsEveryColumn()
        Ui.Run(Sub()
                   ' The False argument is passed on every reload in these tests; each test starts
                   ' from a freshly loaded list.
                   AddonModule.ReloadAll(False)
                   Ui.ShowColumns("AddonName", "Folder", "Interface", "Deps", "ReDeps", "LibBased", "Desc", "LoD")
                   ' The sample game has nine add-ons, and with libraries shown all nine are
                   ' listed. Sea is placed in the libs group.
                   Assert.Equal(9, Ui.Main.AddonList.Items.Count)
                   Assert.Equal("libs", Ui.Main.AddonList.Items("Sea").Group.Name)
                   Assert.Equal("AddonLoader", Ui.Main.AddonList.Items("AddonLoader").Text)
                   ' The row text is the add-on's title, while the item key is the folder name.
                   Assert.Equal("Atlas Map (English)", Ui.Main.AddonList.Items("Atlas").Text)
                   ' Deps reads as two counts with a slash, and orange marks the cell of an add-on
                   ' whose dependencies are not all met.
                   Assert.Equal("3 / 1", Ui.Cell("Atlas", "Deps").Text)
                   Assert.Equal(Color.Orange, Ui.Cell("Atlas", "Deps").BackColor)
                   Assert.Equal("0", Ui.Cell("Sea", "ReDeps").Text)
                   Assert.Equal(Color.Orange, Ui.Cell("Sea", "ReDeps").BackColor)
                   ' ReDeps follows the same two-count form, and Sea's single "0" is coloured
                   ' orange.
                   Assert.Equal("0 / 1", Ui.Cell("Chronos", "ReDeps").Text)
                   ' OldBars gets white text on red in its Interface cell, while RockMod is only
                   ' orange and Atlas is not orange at all.
                   Assert.Equal(Color.Red, Ui.Cell("OldBars", "Interface").BackColor)
                   Assert.Equal(Color.White, Ui.Cell("OldBars", "Interface").ForeColor)
                   Assert.Equal(Color.Orange, Ui.Cell("RockMod", "Interface").BackColor)
                   Assert.NotEqual(Color.Orange, Ui.Cell("Atlas", "Interface").BackColor)
                   Assert.Equal("Ace2", Ui.Cell("Atlas", "LibBased").Text)
                   Assert.Equal("Ace3", Ui.Cell("OldBars", "LibBased").Text)
                   Assert.Equal("LibRock", Ui.Cell("RockMod", "LibBased").Text)
                   ' A "?" and the [P] mark are added to Pack_Core's LibBased text, and the cell
                   ' turns GreenYellow; LibCore shows "None [L]".
                   Assert.Equal("Ace2? [P]", Ui.Cell("Pack_Core", "LibBased").Text)
                   Assert.Equal(Color.GreenYellow, Ui.Cell("Pack_Core", "LibBased").BackColor)
                   Assert.Equal("None [L]", Ui.Cell("LibCore", "LibBased").Text)
                   ' The LoD column separates plain load on demand from libraries, load managers
                   ' and an add-on that manages others.
                   Assert.Equal("Yes", Ui.Cell("Pack_Core", "LoD").Text)
                   Assert.Equal("Yes (library)", Ui.Cell("LibCore", "LoD").Text)
                   Assert.Equal("No (library)", Ui.Cell("Sea", "LoD").Text)
                   Assert.Equal("Load manager", Ui.Cell("RockMod", "LoD").Text)
                   Assert.Equal("No; manages others", Ui.Cell("AddonLoader", "LoD").Text)
                   Assert.Equal("Shows maps of the instances.", Ui.Cell("Atlas", "Desc").Text)

                   ' HideLibs is turned on for one reload only and switched off at once, so later
                   ' tests load libraries again while this list keeps what the reload built.
                   SaveSetting(Ui.AppName, "Settings", "HideLibs", "True")
                   AddonModule.ReloadAll(False)
                   SaveSetting(Ui.AppName, "Settings", "HideLibs", "False")
                   ' Six of the nine remain, and groups are switched off while libraries are
                   ' hidden.
                   Assert.Equal(6, Ui.Main.AddonList.Items.Count)
                   Assert.DoesNotContain("LibCore", Ui.Listed())
                   Assert.False(Ui.Main.AddonList.ShowGroups)
               End Sub)
    End Sub

    <Fact>
    Public Sub ColumnClickSortsByTextAndTagColumnsByNumber()
        ' File times are moved back by whole days, so the LastMod cells below can be checked
        ' against fixed ages.
        Dim old As Date = Date.Now.AddDays(-100)
        Dim older As Date = Date.Now.AddDays(-20)
        For Each file As String In Directory.GetFiles(Path.Combine(Ui.GameFolder, "Interface", "AddOns", "Atlas"))
            IO.File.SetLastWriteTime(file, old)
        Next
        For Each file As String In Directory.GetFiles(Path.Combine(Ui.GameFolder, "Interface", "AddOns", "Chronos"))
            IO.File.SetLastWriteTime(file, older)
        Next
        ' Files under libs\ do not count for an add-on that is not a library.
        For Each file As String In Directory.GetFiles(Path.Combine(Ui.GameFolder, "Interface", "AddOns", "RockMod"))
            IO.File.SetLastWriteTime(file, old)
        Next
        ' Everything below runs on the UI thread of the started main form.
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   Ui.ShowColumns("AddonName", "Folder", "LastMod")
                   ' With groups off, Items(0) is the first row of one flat list instead of the
                   ' first row of a group.
                   Ui.Main.AddonList.ShowGroups = False
                   ' Clicking column 0 and then column 1 sorts by the folder text ascending, so
                   ' AddonLoader comes first.
                   AddonModule.RefreshListView(0)
                   AddonModule.RefreshListView(1)
                   Assert.Equal("AddonLoader", Ui.Main.AddonList.Items(0).Name)
                   ' A second click on the same column reverses the order, which puts Sea first.
                   AddonModule.RefreshListView(1)
                   Assert.Equal("Sea", Ui.Main.AddonList.Items(0).Name)
                   Assert.Equal("3 months", Ui.Cell("Atlas", "LastMod").Text)
                   ' The Tag holds the age in days as a Long, and the text rounds it, so 100 days
                   ' reads "3 months".
                   Assert.Equal(100L, Ui.Cell("Atlas", "LastMod").Tag)
                   ' RockMod's age comes only from its own top-level files, which were set to the
                   ' same old date as Atlas.
                   Assert.Equal("3 months", Ui.Cell("RockMod", "LastMod").Text)
                   ' The LastMod column sorts by the numeric Tag, so Chronos at 20 days comes
                   ' before Atlas at 100 days, and Atlas, the oldest, ends the list.
                   AddonModule.RefreshListView(2)
                   Dim names As List(Of String) = Ui.Listed()
                   Assert.True(names.IndexOf("Chronos") < names.IndexOf("Atlas"))
                   Assert.Equal("Atlas", names.Last)
               End Sub)
    End Sub

    <Fact>
    Public Sub CharacterFilterShowsEnabledAndDisabled()
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   With Ui.Main
                       ' Mode 1 lists seven add-ons and mode 2 lists the other two. The two sets
                       ' together cover all nine.
                       .CharSelectModeBox.SelectedIndex = 1
                       AddonModule.RefreshAddonList()
                       Assert.Equal(New String() {"AddonLoader", "Atlas", "Chronos", "LibCore", "Pack", "Pack_Core", "RockMod"}, Ui.Listed().OrderBy(Function(n) n).ToArray)
                       .CharSelectModeBox.SelectedIndex = 2
                       AddonModule.RefreshAddonList()
                       Assert.Equal(New String() {"OldBars", "Sea"}, Ui.Listed().OrderBy(Function(n) n).ToArray)

                       ' With one character chosen, the mode filters by that character's settings.
                       ' Whether add-ons that match the global setting are hidden decides whether
                       ' Sea is listed.
                       .CharSelectBox.SelectedItem = "Alice @ Realm"
                       .HideIfGlobalCheck.Checked = False
                       AddonModule.RefreshAddonList()
                       Assert.Equal(New String() {"Atlas", "Sea"}, Ui.Listed().OrderBy(Function(n) n).ToArray)
                       .HideIfGlobalCheck.Checked = True
                       AddonModule.RefreshAddonList()
                       Assert.Equal(New String() {"Atlas"}, Ui.Listed().ToArray)
                       .CharSelectModeBox.SelectedIndex = 1
                       AddonModule.RefreshAddonList()
                       Assert.Equal(New String() {"OldBars"}, Ui.Listed().ToArray)

                       ' Mode 0 resets the character box to its first entry and lists all nine
                       ' add-ons again.
                       .CharSelectModeBox.SelectedIndex = 0
                       AddonModule.RefreshAddonList()
                       Assert.Equal(0, .CharSelectBox.SelectedIndex)
                       Assert.Equal(9, .AddonList.Items.Count)
                   End With
               End Sub)
    End Sub

    <Fact>
    Public Sub InfoBoxDescribesTheSelectedAddon()
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   ' Selecting the item alone fills the info group; no click on it is needed.
                   Ui.Main.AddonList.Items("Atlas").Selected = True
                   Dim text As String = Ui.Main.InfoBox.Text
                   Assert.Equal("Atlas Map (English)", Ui.Main.InfoGroup.Text)
                   Assert.Contains("Original title: Atlas Map", text)
                   ' Required dependencies are listed by name, including one that is not
                   ' installed.
                   Assert.Contains("Required dependencies: Blizzard_AuctionUI, LibCore, MissingLib", text)
                   Assert.Contains("X-AceForum: 2715", text)
                   Assert.Contains("Extended information", text)
                   Assert.Contains("Loads along: Pack_Core", text)
                   Assert.Contains("Embeds: Ace2", text)
                   Dim links As New List(Of String)
                   ' Each entry of InfoLinks is a Collection with an "action" and a "Link" value.
                   ' The "/" action links to an installed add-on, so MissingLib gets no such link.
                   For Each link As Collection In AddonModule.InfoLinks
                       links.Add(CStr(link("action")) & " " & CStr(link("Link")))
                   Next
                   Assert.Contains("/ LibCore", links)
                   Assert.DoesNotContain("/ MissingLib", links)
                   Assert.Contains("x-aceforum 2715", links)
                   Assert.Contains("/notes Add notes", links)
                   ' Following the LibCore link selects that add-on in the list and shows it in
                   ' the info group.
                   Ui.ClickLink("LibCore")
                   Assert.True(Ui.Main.AddonList.Items("LibCore").Selected)
                   Assert.Equal("LibCore", Ui.Main.InfoGroup.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub NotesAreStoredShownAndDeleted()
        ' The first lambda drives the main form. The second fills in the notes dialog when it
        ' opens. The count of 1 is checked against the value Ui.Answering returns.
        Assert.Equal(1, Ui.Answering("OK", Sub()
                                               AddonModule.ReloadAll(False)
                                               Ui.Main.AddonList.Items("Chronos").Selected = True
                                               Ui.ClickLink("Add notes")
                                               ' Notes are stored under the Notes section with the
                                               ' folder name and ".Notes" as the key.
                                               Assert.Equal("Keep it", GetSetting(Ui.AppName, "Notes", "Chronos.Notes"))
                                               Assert.Contains("URL 2: example.org/chronos", Ui.Main.InfoBox.Text)
                                               Assert.Contains("Notes: Keep it", Ui.Main.InfoBox.Text)
                                               ' Once notes exist, the info box shows them and no
                                               ' longer offers "Add notes".
                                               Assert.DoesNotContain("Add notes", Ui.Main.InfoBox.Text)
                                           End Sub,
                                     Sub(dialog)
                                         With CType(dialog, NotesForm)
                                             .NotesBox.Text = "Keep it"
                                             .UrlBox2.Text = "example.org/chronos"
                                         End With
                                     End Sub))
        ' Deleting is answered with Yes. Only the notes dialog gets the button click; the other
        ' prompt takes the "Yes" answer.
        Assert.Equal(1, Ui.Answering("Yes", Sub()
                                                Ui.Main.AddonList.Items("Chronos").Selected = True
                                                Ui.ClickLink("edit")
                                                ' Deleting removes every stored note for the add-on,
                                                ' including the URL.
                                                Assert.Equal("", GetSetting(Ui.AppName, "Notes", "Chronos.URL2"))
                                                Assert.DoesNotContain("Keep it", Ui.Main.InfoBox.Text)
                                                Assert.Contains("Add notes", Ui.Main.InfoBox.Text)
                                            End Sub,
                                     Sub(dialog)
                                         If TypeOf dialog Is NotesForm Then CType(dialog, NotesForm).DeleteButton.PerformClick()
                                     End Sub))
    End Sub

    <Fact>
    Public Sub AddonIsMovedThroughItsLink()
        ' The target is a new empty folder, so after the move it can only hold what the move put
        ' there.
        Dim target As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            Assert.Equal(1, Ui.Answering("OK", Sub()
                                                   AddonModule.ReloadAll(False)
                                                   Ui.Main.AddonList.Items("Sea").Selected = True
                                                   ' Setting the folder browser's path first tells the
                                                   ' move which target folder to use.
                                                   Ui.Main.FolderBrowser.SelectedPath = target
                                                   Ui.ClickLink("Move add-on")
                                                   Assert.DoesNotContain("Sea", Ui.Listed())
                                               End Sub))
            Assert.True(File.Exists(Path.Combine(target, "Sea", "Sea.toc")))
        Finally
            ' Sea is moved back into the sample game folder so that the other tests still see nine
            ' add-ons.
            If Directory.Exists(Path.Combine(target, "Sea")) Then Directory.Move(Path.Combine(target, "Sea"), Path.Combine(Ui.GameFolder, "Interface", "AddOns", "Sea"))
        End Try
    End Sub

    <Fact>
    Public Sub AddonIsDeletedThroughItsLink()
        Dim folder As String = Path.Combine(Ui.GameFolder, "Interface", "AddOns", "Sea")
        Try
            ' Mono deletes without the shell's question, which Windows asks.
            Ui.Answering("Yes", Sub()
                                    AddonModule.ReloadAll(False)
                                    Ui.Main.AddonList.Items("Sea").Selected = True
                                    Ui.ClickLink("Delete add-on")
                                    Assert.DoesNotContain("Sea", Ui.Listed())
                                End Sub)
            Assert.False(Directory.Exists(folder))
        Finally
            ' When the folder is gone, it is rebuilt from the stub copy of the sample game.
            If Not Directory.Exists(folder) Then FileIO.FileSystem.CopyDirectory(Path.Combine(Ui.ProgramFolder, "..", "stubs", "SampleGame", "Interface", "AddOns", "Sea"), folder)
        End Try
    End Sub

    <Fact>
    Public Sub ChangedAddonFolderAsksOnceToReload()
        Dim folder As String = Path.Combine(Ui.GameFolder, "Interface", "AddOns", "NewOne")
        Try
            Assert.Equal(1, Ui.Answering("Yes", Sub()
                                                    AddonModule.ReloadAll(False)
                                                    ' The watcher is switched on only for this test, so
                                                    ' the other tests see no reload prompts.
                                                    Ui.Main.AddonWatcher.EnableRaisingEvents = True
                                                    Directory.CreateDirectory(folder)
                                                    File.WriteAllText(Path.Combine(folder, "NewOne.toc"), "## Interface: 20300" & vbLf & "## Title: New One")
                                                    ' Long enough for the watcher to report all it saw.
                                                    Dim waited As Stopwatch = Stopwatch.StartNew
                                                    ' Application.DoEvents keeps the UI thread pumping,
                                                    ' so the watcher's events reach the form while the
                                                    ' test waits.
                                                    Do While waited.Elapsed.TotalSeconds < 5
                                                        Application.DoEvents()
                                                        Threading.Thread.Sleep(50)
                                                    Loop
                                                    ' Only one reload question was answered, although
                                                    ' creating a folder and writing a file both raise
                                                    ' events.
                                                    Ui.Main.AddonWatcher.EnableRaisingEvents = False
                                                    Assert.Contains("NewOne", Ui.Listed())
                                                End Sub))
            ' A folder moved out, as to the recycle bin, is reported alone, as Windows reports it.
            Directory.Delete(folder, True)
            Assert.Equal(1, Ui.Answering("Yes", Sub()
                                                    ' OnDeleted is called through reflection, so the
                                                    ' form gets a single Deleted event for the folder
                                                    ' name, just as FileSystemWatcher raises it.
                                                    GetType(FileSystemWatcher).GetMethod("OnDeleted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                                                        Ui.Main.AddonWatcher, New Object() {New FileSystemEventArgs(WatcherChangeTypes.Deleted, Ui.Main.AddonWatcher.Path, "NewOne")})
                                                    Application.DoEvents()
                                                    Assert.DoesNotContain("NewOne", Ui.Listed())
                                                End Sub))
        Finally
            ' The folder is removed here as well in case an assertion fails before the delete
            ' above runs.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ColumnSettingsStoreOrderAndActivation()
        Ui.Run(Sub()
                   ' Removing the Columns section makes ColumnManager fall back to its default of
                   ' five columns.
                   DeleteSetting(Ui.AppName, "Columns")
                   Assert.Equal(New String() {"AddonName", "Folder", "Interface", "Deps", "ReDeps"}, New ColumnManager().ColumnOrder.Cast(Of String).ToArray)
                   AddonModule.ReloadAll(False)
                   With Ui.Forms.ColumnSettingsForm
                       .Show()
                       ' All nine columns are offered, shown or not.
                       Assert.Equal(9, .ColumnList.Items.Count)
                       ' Index 1 is Folder in the default order; unchecking it is stored as
                       ' Folder.Activated = False.
                       .ColumnList.SetItemChecked(1, False)
                       .ColumnList.SetItemChecked(.ColumnList.Items.IndexOf("Description"), True)
                       .ColumnList.SelectedIndex = .ColumnList.Items.IndexOf("Description")
                       Assert.Equal(AddonHelper.LocalStrings("infocolumns.descriptions.desc"), .InfoText.Text)
                       ' The loop clicks once for each index from the selected one down to 2.
                       ' Starting at 6, that is five clicks, which moves Description from index 6
                       ' to index 1.
                       For i As Integer = .ColumnList.SelectedIndex To 2 Step -1
                           .MoveUpButton.PerformClick()
                       Next
                       .ConfirmButton.PerformClick()
                       .Close()
                   End With
                   ' Column settings are numbered from 1, so list index 1 is stored as Column2.
                   Assert.Equal("Desc", GetSetting(Ui.AppName, "Columns", "Column2"))
                   Assert.Equal("False", GetSetting(Ui.AppName, "Columns", "Folder.Activated"))
                   Dim shown As New List(Of String)
                   For Each header As ColumnHeader In Ui.Main.AddonList.Columns
                       shown.Add(header.Name)
                   Next
                   ' The main list follows the confirmed order at once, and Folder is gone because
                   ' it is no longer active.
                   Assert.Equal(New String() {"AddonName", "Desc", "Interface", "Deps", "ReDeps"}, shown.ToArray)
               End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreStoredAndReadByTheNextLoad()
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   With Ui.Forms.SettingsForm
                       .Show()
                       ' The interface field is reached by its control name.
                       .Controls("txtInterface").Text = "20400"
                       .HideLibsCheckBox.Checked = True
                       .HideExtInfosCheckBox.Checked = True
                       .OkButton.PerformClick()
                   End With
                   Try
                       ' Pressing OK also writes the language and the game path, not only the
                       ' fields that were changed.
                       Assert.Equal("English.lng", GetSetting(Ui.AppName, "Settings", "Language"))
                       Assert.Equal(Ui.GameFolder, GetSetting(Ui.AppName, "Settings", "WowPath"))
                       Assert.Equal("20400", GetSetting(Ui.AppName, "Settings", "Interface"))
                       Assert.Equal(20400, AddonHelper.CurrentInterface)
                       ' The HideLibs and HideExtInfos choices take effect on the reload that OK
                       ' starts.
                       Assert.DoesNotContain("Sea", Ui.Listed())
                       Ui.Main.AddonList.Items("Atlas").Selected = True
                       Assert.DoesNotContain("Extended information", Ui.Main.InfoBox.Text)
                   Finally
                       ' The three settings and CurrentInterface are restored, because the other
                       ' tests expect 20300 and libraries shown.
                       SaveSetting(Ui.AppName, "Settings", "Interface", "20300")
                       SaveSetting(Ui.AppName, "Settings", "HideLibs", "False")
                       SaveSetting(Ui.AppName, "Settings", "HideExtInfos", "False")
                       AddonHelper.CurrentInterface = 20300
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportHoldsTheListedAddonsAndIsSaved()
        Dim target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   With Ui.Forms.ExportForm
                       .Show()
                       ' TrimEnd drops the trailing line break. Splitting on both vbCrLf and vbLf
                       ' handles either line ending.
                       Dim lines() As String = .ExportBox.Text.TrimEnd.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                       Assert.Equal("Add-on" & vbTab & "Folder" & vbTab & "Interface" & vbTab & "Deps" & vbTab & "Used by", lines(0))
                       ' One header line plus one line for each of the nine listed add-ons gives
                       ' ten lines.
                       Assert.Equal(10, lines.Length)
                       ' The line ends in a tab because Atlas has an empty "Used by" field.
                       Assert.Contains("Atlas Map (English)" & vbTab & "Atlas" & vbTab & "20300" & vbTab & "3 / 1" & vbTab, lines)
                       .SaveExport(target)
                       ' SaveExport writes the box text exactly as shown, with nothing added.
                       Assert.Equal(.ExportBox.Text, File.ReadAllText(target))
                       .Close()
                   End With
               End Sub)
    End Sub

    <Fact>
    Public Sub PluginsAreTestedEnabledAndStarted()
        Dim dll As String = Path.Combine(Ui.ProgramFolder, "MAVPlugin_IsOnWowace.dll")
        Dim key As String = "Plugins\MAVPlugin_IsOnWowace"
        Ui.Run(Sub()
                   ' The status is read as stored before anything in this test changes it.
                   Assert.Equal("False", GetSetting(Ui.AppName, key, "Status"))
                   Assert.False(AddonModule.Store.Plugins("MAVPlugin_IsOnWowace").Loaded)
                   With Ui.Forms.PluginsForm
                       .Show()
                       ' Each entry is the plug-in's Name and ShortDescription joined by " - ".
                       ' Selecting it shows the Description and the formatted version.
                       Assert.Equal("IsOnWowace - Is the add-on on the add-on feed?", .PluginList.Items(0))
                       .PluginList.SelectedIndex = 0
                       Assert.Contains("Version 1", .InfoLabel.Text)
                       .PluginList.SetItemChecked(0, True)
                       ' OK writes GetItemChecked(i).ToString, so a checked entry is stored as
                       ' "True".
                       .OkButton.PerformClick()
                   End With
                   Assert.Equal("True", GetSetting(Ui.AppName, key, "Status"))

                   ' A status of -1 with an unchanged LastMod makes LoadPlugins skip the file, so
                   ' the dictionary ends up empty.
                   SaveSetting(Ui.AppName, key, "Status", "-1")
                   AddonModule.Store.LoadPlugins()
                   Assert.Empty(AddonModule.Store.Plugins)
                   ' A new write time no longer matches the stored LastMod. The plug-in is tested
                   ' again and starts disabled, because CType("-1", Boolean) is True but the And
                   ' with strStatus <> "-1" gives False, stored as "False".
                   File.SetLastWriteTime(dll, Date.Now.AddMinutes(-1))
                   AddonModule.Store.LoadPlugins()
                   Assert.Equal("False", GetSetting(Ui.AppName, key, "Status"))
                   ' "True" is stored so that StartPlugins calls LoadPlugin on the next
                   ' InitializeStores.
                   SaveSetting(Ui.AppName, key, "Status", "True")
               End Sub)
        ' The feed is missing: the start reports it and goes on.
        Assert.Equal(1, Ui.Answering("OK", Sub() AddonModule.InitializeStores()))
        ' The failed start leaves the plug-in loaded in the dictionary but not started.
        Ui.Run(Sub() Assert.False(AddonModule.Store.Plugins("MAVPlugin_IsOnWowace").Loaded))
        FileIO.FileSystem.CopyDirectory(Path.Combine(Ui.ProgramFolder, "..", "stubs", "feed"), Path.GetTempPath(), True)
        Ui.Run(Sub()
                   AddonModule.InitializeStores()
                   ' Only a started plug-in adds columns, so IsOnWowace becomes a column after the
                   ' reload.
                   Assert.True(AddonModule.Store.Plugins("MAVPlugin_IsOnWowace").Loaded)
                   AddonModule.ReloadAll(False)
                   Assert.True(AddonModule.ColumnData.Columns.ContainsKey("IsOnWowace"))
                   Ui.ShowColumns("AddonName", "IsOnWowace")
                   ' The URL3 note exists only while LoadAddons fills the cells and is removed
                   ' before the assertions, so the Chronos cell keeps what was computed with it.
                   SaveSetting(Ui.AppName, "Notes", "Chronos.URL3", "example.org/chronos")
                   AddonModule.LoadAddons()
                   DeleteSetting(Ui.AppName, "Notes", "Chronos.URL3")
                   Assert.Equal("Yes", Ui.Cell("Atlas", "IsOnWowace").Text)
                   Assert.Equal("Yes (contained)", Ui.Cell("Pack_Core", "IsOnWowace").Text)
                   Assert.Equal("Other", Ui.Cell("Chronos", "IsOnWowace").Text)
                   Assert.Equal("No", Ui.Cell("Sea", "IsOnWowace").Text)
               End Sub)
        ' An unreadable feed is reported once, at the first add-on; the others are looked up.
        File.WriteAllText(Path.Combine(Path.GetTempPath(), "WowAceUpdater", "latest.xml"), "<rss><channel>")
        Assert.Equal(1, Ui.Answering("OK", Sub()
                                               ' Clearing ColumnData means InitializeStores starts
                                               ' this run with no column data.
                                               AddonModule.ColumnData = Nothing
                                               AddonModule.InitializeStores()
                                               Ui.ShowColumns("AddonName", "IsOnWowace")
                                               Assert.Equal(8, Ui.Main.AddonList.Items.Count)
                                           End Sub))
    End Sub

    <Fact>
    Public Sub SavedVariablesDialogListsTheLuaFiles()
        Ui.Run(Sub()
                   AddonModule.ReloadAll(False)
                   With Ui.Forms.SavedVarsForm
                       .Show()
                       ' Each entry is the file name and its owner, account or a character, joined
                       ' by a tab; they are sorted before comparing.
                       Dim files As String() = .SavedVarsList.Items.Cast(Of String).OrderBy(Function(n) n).ToArray
                       Assert.Equal(New String() {"Atlas.lua" & vbTab & "account", "OldBars.lua" & vbTab & "Alice @ Realm",
                                                  "RockMod.lua" & vbTab & "account", "RockMod.lua" & vbTab & "Bob @ Realm"}, files)
                       Assert.Contains("Bob @ Realm", .CharSelectCombo.Items.Cast(Of String))
                       .Close()
                   End With
               End Sub)
    End Sub

    <Fact>
    Public Sub VersionReminderWaitsFourMonthBoundaries()
        Ui.Run(Sub()
                   ' The same string is stored and compared, so the check depends only on whether
                   ' CheckVersionReminder rewrites the value.
                   Dim recent As String = Date.Now.AddMonths(-3).ToString
                   SaveSetting(Ui.AppName, "Other", "LastVersionRemindVersion", "0.8")
                   SaveSetting(Ui.AppName, "Other", "LastVersionRemind", recent)
                   AddonModule.CheckVersionReminder()
                   ' Three months back with the stored version 0.8, the reminder date is left as
                   ' it was.
                   Assert.Equal(recent, GetSetting(Ui.AppName, "Other", "LastVersionRemind"))

                   SaveSetting(Ui.AppName, "Other", "LastVersionRemindVersion", "0.7")
                   SaveSetting(Ui.AppName, "Other", "LastVersionRemind", Date.Now.AddYears(-2).ToString)
                   ' With an older stored version and a date two years back, both the version and
                   ' the reminder date are rewritten.
                   AddonModule.CheckVersionReminder()
                   Assert.Equal("0.8", GetSetting(Ui.AppName, "Other", "LastVersionRemindVersion"))
                   ' A one-minute window allows for the time between the call and this check.
                   Assert.True(Date.Now - CDate(GetSetting(Ui.AppName, "Other", "LastVersionRemind")) < TimeSpan.FromMinutes(1))
               End Sub)
    End Sub
End Class
