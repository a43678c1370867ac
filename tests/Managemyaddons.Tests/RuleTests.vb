''' <summary>
''' The rules that the jobs rest on.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Casts the entry to a Collection and sorts its strings, so each check is independent of the
    ''' order in which links were added; an entry of any other type fails the cast.
    ''' </summary>
    Private Shared Function Names(ByVal list As Object) As String()
        Return CType(list, Collection).Cast(Of String).OrderBy(Function(n) n).ToArray
    End Function

    <Fact>
    Public Sub DependenciesAreLinkedBothWays()
        Ui.Run(Sub()
                   ' Reloads first, so the links checked below come from the current game folder
                   ' and not from whatever an earlier test left loaded.
                   AddonModule.ReloadAll(False)
                   Dim addons As Dictionary(Of String, SortedList) = AddonModule.AddonsByFolder
                   ' Each link is stored on both ends: Atlas requiring LibCore puts Atlas in
                   ' LibCore's reverse list, and likewise for optional deps, load-with and
                   ' load-managed.
                   Assert.Equal(New String() {"Atlas"}, Names(addons("LibCore")("redeps")))
                   Assert.Equal(New String() {"Atlas"}, Names(addons("Chronos")("reoptdeps")))
                   Assert.Equal(New String() {"Pack_Core"}, Names(addons("Atlas")("loadedwith")))
                   Assert.Equal(New String() {"RockMod"}, Names(addons("AddonLoader")("loadmanaged")))
                   ' Blizzard_ add-ons are never missing; optional ones are not tracked.
                   Assert.Equal(New String() {"MissingLib"}, Names(addons("Atlas")("missingrequireddeps")))
                   ' The key is absent altogether, not present and empty.
                   Assert.False(addons("Atlas").ContainsKey("missingoptionaldeps"))
                   ' "@Core" in Pack's filelist.wau names Pack_Core.
                   Assert.Equal(",Pack_Core,,Atlas,", addons("Pack")("packagecontent"))
                   Assert.Equal(New String() {"Pack"}, Names(addons("Pack_Core")("packageparent")))
                   Assert.Equal(New String() {"Pack"}, Names(addons("Atlas")("packageparent")))
               End Sub)
    End Sub

    <Fact>
    Public Sub TocLinesAreReadAsTheGameReadsThem()
        ' A fresh random folder, so this game install holds only the Spell add-on and leaves the
        ' shared sample copy untouched.
        Dim game As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim folder As String = Directory.CreateDirectory(Path.Combine(game, "Interface", "AddOns", "Spell")).FullName
        ' The lines cover the reader's cases: a misspelled dependency key, two optional-dependency
        ' keys that merge, a repeated key, comment lines, a missing space after the marker, a
        ' skipped key, repeated extension keys and a localized title.
        File.WriteAllText(Path.Combine(folder, "Spell.toc"), String.Join(vbLf, {
            "## Interface: 20300", "## Dependancies: Atlas", "## OptionalDependencies: LibA", "## OptionalDeps: LibB, LibC",
            "## SavedVariables: One", "## SavedVariables: Two", "# ## Title: a comment", "##Notes:no space: here",
            "## #Author: skipped", "## X-Embeds: Ace3, LibRock-1.0", "## X-Note: first", "## X-Note: second",
            "## Title-enUS: Spell (English)", "## Title: Spell",
            "libs\AceOO-2.0\AceOO-2.0.xml", "Spell.lua"}))
        Ui.Run(Sub()
                   Dim saved As String = AddonModule.WowInstallPath
                   Try
                       ' LoadAddons reads from this path, with a trailing separator appended to
                       ' the folder.
                       AddonModule.WowInstallPath = game & "/"
                       AddonModule.LoadAddons()
                       Dim spell As SortedList = AddonModule.AddonsByFolder("Spell")
                       Assert.Equal("Atlas", spell("requireddeps"))
                       ' Values from both optional keys are joined with ", " in file order.
                       Assert.Equal("LibA, LibB, LibC", spell("optionaldeps"))
                       Assert.Equal("One, Two", spell("savedvariables"))
                       Assert.Equal("no space: here", spell("notes"))
                       ' The localized title wins for display, while the plain Title is kept
                       ' separately.
                       Assert.Equal("Spell (English)", spell("title"))
                       Assert.Equal("Spell", spell("origtitle"))
                       ' A repeated extension key keeps its last value.
                       Assert.Equal("second", CType(spell("otherinfos"), SortedList)("X-Note"))
                       Assert.False(CType(spell("otherinfos"), SortedList).ContainsKey("#Author"))
                       ' The library flags come from the file list line and from the X-Embeds
                       ' entries.
                       Assert.True(CBool(spell("isace2")))
                       Assert.True(CBool(spell("isace3")))
                       Assert.True(CBool(spell("isrock")))
                       Assert.Equal("Spell (English)", Ui.Main.AddonList.Items("Spell").Text)
                   Finally
                       ' Restored so later tests read the shared sample folder again.
                       AddonModule.WowInstallPath = saved
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub ClickableCellsMatchByNameOrIndex()
        Dim cells As New CellListView.CellSet
        ' A named cell matches any row in that column; AddCell takes a column and row index.
        cells.AddNamedCell("Folder")
        cells.AddCell(2, 3)
        Dim named As New CellListView.CellInfo With {.ColumnName = "Folder", .RowName = "Atlas", .ColumnIndex = 1, .RowIndex = 7}
        Assert.True(cells.IsClickable(named))
        ' ByIndex ignores names, and (1, 7) was never added.
        Assert.False(cells.IsClickable(named, CellListView.CellSet.KeyMode.ByIndex))
        Dim indexed As New CellListView.CellInfo With {.ColumnName = "Interface", .RowName = "Atlas", .ColumnIndex = 2, .RowIndex = 3}
        Assert.False(cells.IsClickable(indexed))
        Assert.True(cells.IsClickable(indexed, CellListView.CellSet.KeyMode.ByIndex))
        ' With no row name, the default mode falls back to the index match.
        indexed.RowName = ""
        Assert.True(cells.IsClickable(indexed))
        named.RowName = ""
        ' Falling back to indices, (1, 7) is still not added, although ByName matches the column.
        Assert.False(cells.IsClickable(named))
        Assert.True(cells.IsClickable(named, CellListView.CellSet.KeyMode.ByName))
        ' AddRow marks every cell in row 7, so the named cell now passes.
        cells.AddRow(7)
        Assert.True(cells.IsClickable(named))
        ' Row 7 was added, not column 7, so column 7 in row 1 stays unclickable.
        Assert.False(cells.IsClickable(New CellListView.CellInfo With {.ColumnIndex = 7, .RowIndex = 1}))
    End Sub

    <Fact>
    Public Sub ColourCodesAndAccentsAreDecoded()
        Assert.Equal("Name", AddonHelper.StripColorCodes("|cff00ff00Name|r"))
        ' Only the lowercase codes are stripped.
        Assert.Equal("Name|R", AddonHelper.StripColorCodes("|CFF00FF00Name|R"))
        ' A code whose next characters are not hex digits is left as text.
        Assert.Equal("|cffxName", AddonHelper.StripColorCodes("|cffxName"))
        Assert.Equal("Caf" & ChrW(233) & " " & ChrW(252), AddonHelper.DecodeAccents("Caf\195\169 \195\188"))
        ' A sequence the decoder does not handle stays as written.
        Assert.Equal("\195\165", AddonHelper.DecodeAccents("\195\165"))
    End Sub

    <Fact>
    Public Sub SavingFewerColumnsDropsTheStaleEntries()
        Ui.Run(Sub()
                   Dim layout As New ColumnManager
                   layout.ResetDefaultColumns()
                   layout.SaveColumnSettings()
                   ' Default columns are saved in order as Column1 onward, the fifth being ReDeps.
                   Assert.Equal("ReDeps", GetSetting(Ui.AppName, "Columns", "Column5"))
                   layout.ClearColumns()
                   ' An empty layout refuses to save, so the stored settings stay as they were.
                   Assert.Throws(Of Exception)(Sub() layout.SaveColumnSettings())
                   layout.AddColumn("Desc")
                   layout.AddColumn("AddonName")
                   layout.SaveColumnSettings()
                   ' A new manager reads the saved order back.
                   Assert.Equal(New String() {"Desc", "AddonName"}, New ColumnManager().ColumnOrder.Cast(Of String).ToArray)
                   ' Slots beyond the saved count are cleared, so GetSetting returns its empty
                   ' default.
                   Assert.Equal("", GetSetting(Ui.AppName, "Columns", "Column3"))
                   Assert.Equal("", GetSetting(Ui.AppName, "Columns", "Column5"))
               End Sub)
    End Sub
End Class
