''' <summary>
''' Finds the game folder, reads every addon folder's toc file into AddonsByFolder, links the
''' relations between addons, reads the account's and each character's AddOns.txt into
''' CharacterFilters, and draws the filtered addon list on MainForm. ReloadAll drives a load:
''' LoadCharacterFilters runs first, then LoadAddons, which rebuilds the columns through
''' InitializeListView, parses each folder, calls ResolveDependencies for five relation keys and
''' ends in RefreshAddonList. RefreshAddonList reads the shared AddonsByFolder and CharacterFilters,
''' while ColumnData, Layout and Store supply the column cells. InitializeListView calls Store, so
''' InitializeStores must have run before the first load. The folder path, chosen account, library
''' hiding and interface number persist through GetSetting and SaveSetting.
''' </summary>
Module AddonModule

    Public Const AllCharsKey As String = "@allchars@" 'text string representing *ALL* characters in AddOns.txt

    ''' <summary>
    ''' Set by LocateWowFolder and always ending in a backslash after it returns, so other code
    ''' appends "Interface\AddOns" or "WTF\Account" directly.
    ''' </summary>
    Public WowInstallPath As String 'path to the wow main folder
    ''' <summary>
    ''' When this is empty or points to a folder that no longer exists, LoadCharacterFilters picks
    ''' an account again; ShowCharSelectError clears it after any failure so the next load starts
    ''' over.
    ''' </summary>
    Public AccountPath As String 'path to the account folder ONLY for character select
    Public AppDirectory As String = AppDomain.CurrentDomain.BaseDirectory 'my app folder

    Public LanguageFile As String

    Public AddonDisplayNames As Collection 'display name of every addon, keyed by folder name

    ''' <summary>
    ''' Holds a Boolean inside an Object; ConfirmReload sets it while its question is open and
    ''' compares it with True.
    ''' </summary>
    Public ReloadPending As Object = False

    ''' <summary>
    ''' ReloadAll reads this anew from the HideLibs setting on every load; RefreshAddonList then
    ''' drops rows flagged islibrary and turns the list groups off.
    ''' </summary>
    Public HideLibraries As Boolean = True 'if set to true the libraries are hidden

    'information about each addon and library, keyed by folder name
    Public AddonsByFolder As Dictionary(Of String, SortedList)

    Public CharacterFilters As Collection = New Collection 'enabled and disabled addons of all chars and of each char known for character select

    ''' <summary>
    ''' Created once by InitializeListView and reused across loads; RefreshAddonList sets its Addon
    ''' before asking for any cell.
    ''' </summary>
    Public ColumnData As AddonColumns 'column values of the addon that is drawn

    ''' <summary>
    ''' Rebuilt by each InitializeListView after the plugin columns are registered; its ColumnOrder
    ''' and ColumnMap decide which headers are created, in what order and how wide.
    ''' </summary>
    Public Layout As ColumnManager
    ''' <summary>
    ''' Created by InitializeStores; InitializeListView calls its RegisterPluginColumns on every
    ''' load, so it has to exist before LoadAddons runs.
    ''' </summary>
    Public Store As PluginLoader
    Public InfoLinks As Collection
    Public SelectedAddon As SortedList

    ''' <summary>
    ''' The path is taken from the game's registry key if present, otherwise from the user; a path
    ''' saved in the settings then overrides both, and the loop below keeps asking until the folder
    ''' has an Interface\AddOns subfolder.
    ''' </summary>
    Public Sub LocateWowFolder(ByVal folderDialog As FolderBrowserDialog)

        Try
            ' If the key or the value is absent, OpenSubKey or GetValue gives Nothing and the call
            ' throws, so the Catch branch covers both a missing install entry and a missing value.
            WowInstallPath = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Blizzard Entertainment\World of Warcraft").GetValue("InstallPath").ToString
        Catch
            'in case this fails, ask the user unless a path was saved before
            If GetSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", "") = "" Then
                ' An empty result means the dialog gave no folder; End then terminates the whole
                ' application, not just this sub.
                WowInstallPath = AddonHelper.BrowseForWowFolder(folderDialog)
                If WowInstallPath = "" Then
                    MsgBox(AddonHelper.LocalStrings("main.messages.foldernotselected"), MsgBoxStyle.Exclamation)
                    End
                End If
                'save path to registry
                SaveSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", WowInstallPath)
            End If
        End Try

        'a saved path has priority
        WowInstallPath = GetSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", WowInstallPath)

        ' Applies to a saved, registry or browsed path alike; for example "...\Game" becomes
        ' "...\Game\", so the check below looks at "...\Game\Interface\AddOns".
        If Not WowInstallPath.EndsWith("\") Then
            WowInstallPath = WowInstallPath & "\"
        End If
        ' Every pick made in this loop is saved, so the next start reuses it; a registry path that
        ' passes the check at once is never written to the settings.
        While Not IO.Directory.Exists(WowInstallPath & "Interface\AddOns")
            MsgBox(AddonHelper.LocalStrings("main.messages.noaddonfolder"), MsgBoxStyle.Exclamation)
            WowInstallPath = AddonHelper.BrowseForWowFolder(folderDialog)
            If WowInstallPath = "" Then
                MsgBox(AddonHelper.LocalStrings("main.messages.foldernotselected"), MsgBoxStyle.Exclamation)
                End
            End If

            If Not WowInstallPath.EndsWith("\") Then
                WowInstallPath = WowInstallPath & "\"
            End If
            SaveSetting(My.Application.Info.AssemblyName, "Settings", "WowPath", WowInstallPath)
        End While

    End Sub

    ''' <summary>
    ''' Links the addons named in a key of an addon back to that addon, and records the ones that are missing
    ''' </summary>
    ''' <param name="entry">the addon whose key is read</param>
    ''' <param name="sourceKey">key that holds the comma separated addon names</param>
    ''' <param name="reverseKey">key that receives the back relation in the named addons</param>
    ''' <param name="trackMissing">record names that are not installed as "missing" & sourceKey</param>
    Public Sub ResolveDependencies(ByVal entry As KeyValuePair(Of String, SortedList), ByVal sourceKey As String, ByVal reverseKey As String, Optional ByVal trackMissing As Boolean = True)
        ' Each non-empty trimmed name is looked up in AddonsByFolder, whose comparer ignores case;
        ' a found addon gets this addon's folder appended to a Collection under reverseKey, an
        ' unfound one goes to "missing" & sourceKey here. Example: Foo with requireddeps "Bar,
        ' Blizzard_UI, Baz" and only Bar installed gives Bar redeps {Foo}, skips Blizzard_UI, and
        ' gives Foo missingrequireddeps {Baz}.
        Dim addon As SortedList = entry.Value
        If addon.ContainsKey(sourceKey) And addon.Item(sourceKey) <> "" Then
            Dim depList As String = addon.Item(sourceKey).ToString
            Dim deps() As String
            Dim isBlizzard As Boolean
            Dim dep As String
            Dim reverseList, missingList As Collection
            ' Empty pieces, such as those in the ",A,,B," form of packagecontent or after a
            ' trailing comma, are skipped below.
            deps = depList.Split(","c)
            For Each dep In deps
                dep = dep.Trim
                If dep = "" Then
                    Continue For
                End If
                'addons of the game itself are never reported as missing
                isBlizzard = False
                ' Needs more than nine characters, so a name that is only "Blizzard_" is not
                ' treated as an addon of the game and can be reported as missing.
                If dep.Length > 9 AndAlso dep.ToLower.Substring(0, 9) = "blizzard_" Then
                    isBlizzard = True
                End If
                ' Only the inner SortedLists of other addons are changed, never AddonsByFolder
                ' itself, so the caller's For Each over the dictionary keeps working.
                If AddonsByFolder.ContainsKey(dep) Then
                    If AddonsByFolder(dep).ContainsKey(reverseKey) Then
                        AddonsByFolder(dep).Item(reverseKey).Add(addon.Item("folder"))
                    Else
                        ' The first addon naming dep creates the Collection; later ones append, so
                        ' its order follows the enumeration order of AddonsByFolder.
                        reverseList = New Collection
                        reverseList.Add(addon.Item("folder"))
                        AddonsByFolder(dep).Add(reverseKey, reverseList)
                    End If
                ElseIf trackMissing And Not isBlizzard Then
                    ' This is the same SortedList as addon, reached again through its folder name.
                    If AddonsByFolder(addon.Item("folder")).ContainsKey("missing" & sourceKey) Then
                        AddonsByFolder(addon.Item("folder")).Item("missing" & sourceKey).Add(dep)
                    Else
                        missingList = New Collection
                        missingList.Add(dep)
                        AddonsByFolder(addon.Item("folder")).Add("missing" & sourceKey, missingList)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds AddonsByFolder and AddonDisplayNames from scratch in two passes: first each folder
    ''' with a toc named like itself is parsed into a SortedList of lower case keys, then
    ''' ResolveDependencies links the relations, which can only find a dependency once every folder
    ''' is in the dictionary.
    ''' </summary>
    Public Sub LoadAddons()
        'highest interface number found and number of addons with a higher interface than the current one
        Dim highestInterface As Integer = AddonHelper.CurrentInterface
        Dim newerCount As Integer = 0

        ' Folder names are looked up as the game does, without regard to case.
        AddonsByFolder = New Dictionary(Of String, SortedList)(StringComparer.OrdinalIgnoreCase)
        AddonDisplayNames = New Collection

        MainForm.InfoGroup.Text = AddonHelper.LocalStrings("main.grpaddon")
        MainForm.InfoBox.Text = ""

        'make the listview ready for population
        InitializeListView()

        'toc files are read line by line
        Dim folders() As String
        Dim folderPath As String
        Dim folderName As Object
        Dim tocPath, line As String
        Dim otherInfos As SortedList
        Dim isAce2, isAce3, isRock, isLibraryCategory As Boolean
        Dim addonInfo As SortedList
        Dim checkText As String
        Dim displayName As String
        Dim key, value, baseKey As String
        Dim interfaceNumber As Object

        With MainForm.AddonList
            ' Only direct subfolders of AddOns are scanned; toc files deeper in the tree are not
            ' seen.
            folders = IO.Directory.GetDirectories(WowInstallPath & "Interface\AddOns")
            For Each folderPath In folders
                ' The folder name is the last part of the path, for example
                ' "...\AddOns\Foo" gives "Foo".
                folderName = IO.Path.GetFileName(folderPath)

                'the toc file is named like its folder: ADDONDIR\ADDONDIR.toc
                tocPath = folderPath & "\" & folderName & ".toc"
                ' A folder whose toc has a different name is left out of the list entirely.
                If Not IO.File.Exists(tocPath) Then
                    'no toc file there -> next folder
                    Continue For
                End If

                ' Fresh lists and reset flags per folder, as the variables are shared by the whole
                ' loop and would otherwise carry values from the previous addon.
                addonInfo = New SortedList
                otherInfos = New SortedList
                isAce2 = False
                isRock = False
                checkText = ""
                isLibraryCategory = False 'category library
                isAce3 = False

                'deal with possible UTF-8 file encoding!
                Using reader As New System.IO.StreamReader(tocPath, System.Text.Encoding.UTF8)
                    While reader.Peek >= 0
                        'Read a single line (a string) from the file.
                        line = reader.ReadLine

                        'read only "## key: value" lines, also without space after the colon,
                        'but skip lines with a # inside the key
                        If (line Like "[#][#]*:*" Or line Like "[#][#]*: *") And Not line Like "[#][#] [#]*:*" Then
                            ' The key is the text between "##" and the first colon and the value
                            ' everything after it, so "## X-Website: a:b" yields key "X-Website"
                            ' and value "a:b".
                            key = line.Substring(2, line.IndexOf(":") - 2).Trim
                            'handle alternative dependency spelling
                            If key.ToLower = "dependencies" Or key.ToLower = "dependancies" Then
                                key = "requireddeps"
                            End If
                            If key.ToLower = "optionaldependencies" Or key.ToLower = "optionaldependancies" Then
                                key = "optionaldeps"
                            End If

                            value = line.Substring(line.IndexOf(":") + 1).Trim

                            Select Case key.ToLower
                                Case "title", "notes"
                                    'a localized value read before keeps its priority
                                    If addonInfo.ContainsKey(key.ToLower) And Not addonInfo.ContainsKey("localized" & key.ToLower) Then
                                        addonInfo.Item(key.ToLower) = AddonHelper.DecodeAccents(value)
                                    ElseIf Not addonInfo.ContainsKey(key.ToLower) Then
                                        addonInfo.Add(key.ToLower, AddonHelper.DecodeAccents(value))
                                    ElseIf addonInfo.Item(key.ToLower) <> AddonHelper.DecodeAccents(value) AndAlso Not addonInfo.ContainsKey("orig" & key.ToLower) Then
                                        'save the DEFAULT (orig) value, as when it comes before the localized one
                                        addonInfo.Add("orig" & key.ToLower, AddonHelper.DecodeAccents(value))
                                    End If
                                ' Only the current UI locale matches; with locale "deDE" the keys
                                ' "title-dede" and "notes-dede" land here, while titles and notes
                                ' of other locales fall to Case Else and are dropped there.
                                Case "title-" & AddonHelper.LocalStrings("locale").ToString.ToLower, "notes-" & AddonHelper.LocalStrings("locale").ToString.ToLower
                                    ' ToLower keeps the length, so the index of "-" found in key
                                    ' also fits the lowercase copy; "Title-deDE" gives "title".
                                    baseKey = key.ToLower.Substring(0, key.IndexOf("-")) 'get rid of -XX part
                                    If addonInfo.ContainsKey(baseKey) Then
                                        If addonInfo.Item(baseKey) <> AddonHelper.DecodeAccents(value) AndAlso Not addonInfo.ContainsKey("orig" & baseKey) Then
                                            'save the DEFAULT (orig) value
                                            addonInfo.Add("orig" & baseKey, addonInfo.Item(baseKey))
                                        End If
                                        'the localized value replaces the default one
                                        addonInfo.Item(baseKey) = AddonHelper.DecodeAccents(value)
                                    Else
                                        addonInfo.Add(baseKey, AddonHelper.DecodeAccents(value))
                                    End If
                                    'mark the value as localized
                                    If Not addonInfo.ContainsKey("localized" & baseKey) Then
                                        addonInfo.Add("localized" & baseKey, "1")
                                    End If
                                Case "interface", "loadondemand", "loadwith", "defaultstate", "loadmanagers", "x-embeds"
                                    ' A non-numeric interface value is still stored below but
                                    ' takes no part in the counting.
                                    If key.ToLower = "interface" And IsNumeric(value) = True Then
                                        interfaceNumber = Convert.ToInt32(value)
                                        If highestInterface < interfaceNumber Then 'holds the newest interface number found
                                            highestInterface = interfaceNumber
                                        End If
                                        ' Counts each Interface line above the current number,
                                        ' independent of highestInterface.
                                        If interfaceNumber > AddonHelper.CurrentInterface Then 'number of addons with higher interface number than current
                                            newerCount += 1
                                        End If
                                    End If
                                    ' For these keys a repeated line replaces the earlier value.
                                    If addonInfo.ContainsKey(key.ToLower) Then
                                        addonInfo.Item(key.ToLower) = value
                                    Else
                                        addonInfo.Add(key.ToLower, value)
                                    End If
                                Case "requireddeps", "optionaldeps", "savedvariables", "savedvariablespercharacter"
                                    'values of repeated keys are joined comma separated
                                    If value.Trim = "" Then
                                        ' Continue While moves on to the next toc line; an empty
                                        ' value never creates the key, so an existing key always
                                        ' holds text.
                                        Continue While
                                    Else
                                        If addonInfo.ContainsKey(key.ToLower) Then
                                            ' Example: "## Dependencies: A" followed by "##
                                            ' Dependancies: B" stores "A, B" under requireddeps.
                                            addonInfo.Item(key.ToLower) &= ", " & value
                                        Else
                                            addonInfo.Add(key.ToLower, value)
                                        End If
                                    End If
                                    Continue While
                                Case Else
                                    'all other keys go to the other infos, except titles and notes of other locales
                                    If Not key.ToLower.StartsWith("title-") And Not key.ToLower.StartsWith("notes-") Then
                                        ' otherInfos keeps the toc's own spelling of the key, and
                                        ' a repeated key keeps its last value.
                                        If otherInfos.ContainsKey(key) Then
                                            otherInfos.Item(key) = value
                                        Else
                                            otherInfos.Add(key, value)
                                        End If

                                        If key.ToLower = "x-category" And value.Trim.ToLower = "library" Then
                                            isLibraryCategory = True
                                        End If
                                    End If
                            End Select
                            'check which libraries are embedded
                            If key.ToLower = "x-embeds" Then
                                ' Padding with ", " makes the first and last names match as whole
                                ' names: "Ace3, LibFoo" becomes ", ace3, libfoo, ", which contains
                                ' ", ace3, "; names joined by a comma without a space do not
                                ' match, and LibRock needs only the prefix.
                                checkText = ", " & value.ToLower & ", "
                                If checkText.Contains(", ace2, ") Then
                                    isAce2 = True
                                End If
                                If checkText.Contains(", ace3, ") Then
                                    isAce3 = True
                                End If
                                If checkText.Contains(", librock") Then
                                    isRock = True
                                End If
                            End If

                        ElseIf line.Trim.ToLower.StartsWith("libs\aceoo-2") Or line.Trim.ToLower.StartsWith("libs\aceaddon-2") Then
                            isAce2 = True
                        ElseIf line.Trim.ToLower.StartsWith("libs\aceaddon-3") Then
                            isAce3 = True
                        ElseIf line.Trim.ToLower.StartsWith("libs\librock-") Then
                            isRock = True
                        End If
                    End While
                    'Close the Files after reading the "EOF"
                    reader.Close()
                End Using

                ' folder keeps the directory's own spelling; it is the key in AddonsByFolder and
                ' the value stored in every reverse relation.
                addonInfo.Add("folder", folderName)
                addonInfo.Add("otherinfos", otherInfos)

                'dependencies to the libraries
                If addonInfo.ContainsKey("requireddeps") Then
                    ' Same whole-name matching as for X-Embeds, here over the joined dependency
                    ' text; librock is matched as a prefix ending in "-".
                    checkText = ", " & addonInfo.Item("requireddeps").ToString.ToLower & ", "
                    If checkText.Contains(", ace2, ") Then
                        isAce2 = True
                    End If
                    If checkText.Contains(", ace3, ") Then
                        isAce3 = True
                    End If
                    If checkText.Contains(", librock-") Then
                        isRock = True
                    End If
                End If
                If addonInfo.ContainsKey("optionaldeps") Then
                    checkText = ", " & addonInfo.Item("optionaldeps").ToString.ToLower & ", "
                    If checkText.Contains(", ace2, ") Then
                        isAce2 = True
                    End If
                    If checkText.Contains(", ace3, ") Then
                        isAce3 = True
                    End If
                    If checkText.Contains(", librock-") Then
                        isRock = True
                    End If
                End If

                'the title may hold "-Ace2-"
                If Not (addonInfo.ContainsKey("title") AndAlso addonInfo.Item("title").ToString.Contains("-Ace2-")) Then
                    If addonInfo.ContainsKey("origtitle") Then
                        If addonInfo.Item("origtitle").ToString.Contains("-Ace2-") Then
                            isAce2 = True
                        End If
                    End If
                Else
                    isAce2 = True
                End If

                'the libraries themselves
                If addonInfo.Item("folder").ToString.ToLower.StartsWith("librock") Then
                    isRock = True
                ElseIf addonInfo.Item("folder").ToString.ToLower = "ace2" Then
                    isAce2 = True
                ElseIf addonInfo.Item("folder").ToString.ToLower = "ace3" Then
                    isAce3 = True
                End If
                addonInfo.Add("isace2", isAce2)
                addonInfo.Add("isace3", isAce3)
                addonInfo.Add("isrock", isRock)

                ' An addon counts as a library if its lower case, trimmed folder name is in
                ' AddonHelper.LibraryNames, or if its toc says "X-Category: Library".
                If AddonHelper.LibraryNames.Contains(folderName.ToString.ToLower.Trim) Or isLibraryCategory = True Then
                    addonInfo.Add("islibrary", True)
                Else
                    addonInfo.Add("islibrary", False)
                End If

                'filelist.wau lists the files of the package
                If IO.File.Exists(folderPath & "\filelist.wau") Then
                    ' Starts empty so the lines below can append to it.
                    addonInfo.Add("packagecontent", "")
                    Using reader As New System.IO.StreamReader(folderPath & "\filelist.wau", System.Text.Encoding.UTF8)
                        While reader.Peek >= 0
                            line = reader.ReadLine.Trim
                            ' Each line appends ",name,", so the lines "A" and "B" give ",A,,B,";
                            ' ResolveDependencies later skips the empty pieces and gives each
                            ' listed installed folder a packageparent entry.
                            If line <> "" Then
                                If line.StartsWith("@") Then
                                    ' Example: in folder "Foo" the line "@Bar" becomes "Foo_Bar".
                                    line = folderName & "_" & line.Substring(1)
                                End If
                                'aggregate everything in a simple string field with commas on both sides
                                addonInfo.Item("packagecontent") &= String.Concat("," & line, ",")
                            End If
                        End While
                    End Using
                End If

                'folder name used as identifier
                AddonsByFolder.Add(folderName, addonInfo)

                'use the title, if there is none use the folder name
                If Not addonInfo.ContainsKey("title") Or addonInfo.Item("title") = "" Then
                    displayName = addonInfo.Item("folder")
                Else
                    displayName = addonInfo.Item("title")
                End If
                If Not addonInfo.ContainsKey("notes") Then
                    ' The "-" placeholder means notes is present for every addon after loading.
                    addonInfo.Add("notes", "-")
                End If
                ' Collection.Add takes the item first and the key second, so the display name is
                ' stored under the folder name.
                AddonDisplayNames.Add(displayName, folderName)

            Next
        End With

        'second pass: link the dependencies in both directions and find the missing ones
        For Each entry As KeyValuePair(Of String, SortedList) In AddonsByFolder
            ' Only required dependencies record names that are not installed; for the other four
            ' relations such names are dropped, and the reverse keys become redeps, reoptdeps,
            ' loadedwith, loadmanaged and packageparent.
            ResolveDependencies(entry, "requireddeps", "redeps")
            ResolveDependencies(entry, "optionaldeps", "reoptdeps", False)
            ResolveDependencies(entry, "loadwith", "loadedwith", False)
            ResolveDependencies(entry, "loadmanagers", "loadmanaged", False)
            ResolveDependencies(entry, "packagecontent", "packageparent", False)
        Next

        'print number of addons with higher toc interface than the current one
        If highestInterface > AddonHelper.CurrentInterface Then
            ' Yes saves the highest number and makes it current, so the same addons no longer
            ' count as newer at the next load.
            If MsgBox(String.Format(AddonHelper.LocalStrings("main.messages.newinterfacenum"), highestInterface.ToString, AddonHelper.CurrentInterface.ToString, newerCount.ToString), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                SaveSetting(My.Application.Info.AssemblyName, "Settings", "Interface", highestInterface.ToString)
                AddonHelper.CurrentInterface = highestInterface
            End If
        End If

        'draw the listview according to the filter settings
        RefreshAddonList()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from AddonsByFolder and CharacterFilters; CharSelectModeBox index 0 shows
    ''' every addon, 1 only those whose resolved state is enabled, 2 only disabled ones, and
    ''' CharSelectBox chooses all chars (index 0) or one char. The relation counts are also stored
    ''' on each addon here.
    ''' </summary>
    Public Sub RefreshAddonList()
        'disable the sorting while populating
        MainForm.AddonList.ListViewItemSorter = Nothing
        MainForm.AddonList.Items.Clear()

        ' Without a state filter a char choice has no effect, so the box goes back to the all
        ' chars entry.
        If MainForm.CharSelectModeBox.SelectedIndex = 0 Then
            MainForm.CharSelectBox.SelectedIndex = 0
        End If

        'entry 0 = all chars
        Dim charKey As String
        If MainForm.CharSelectBox.SelectedIndex <> 0 Then
            ' The entry text is "Char @ Realm", the same suffix LoadCharacterFilters used for the
            ' CharacterFilters keys.
            charKey = MainForm.CharSelectBox.Items(MainForm.CharSelectBox.SelectedIndex)
        Else
            charKey = AllCharsKey
        End If

        Dim showItem As Boolean
        Dim addon As SortedList
        Dim allCharsState, charState, enabledAll, defaultEnabled, disabledAll, charDisabled, charEnabled As Boolean
        Dim cellInfo As MAVPluginBase.clsAddonInfoBase
        Dim loadedWithCount, missingCount, reOptDepsCount, loadWithCount, loadManagersCount, reqDepsCount, optDepsCount, loadManagedCount, reDepsCount As Integer
        Dim colIndex As Integer
        Dim columnName As String

        For Each entry As KeyValuePair(Of String, SortedList) In AddonsByFolder
            addon = entry.Value
            showItem = True

            If MainForm.CharSelectModeBox.SelectedIndex <> 0 Then
                'state for all chars, evaluated like the game does
                enabledAll = False
                ' The account-level lists exist only if the account has an AddOns.txt; without
                ' them both flags stay False and the defaultstate decides.
                If CharacterFilters.Contains("enabled.@allchars@") Then
                    ' Keys in these lists are stored lower case, so the folder is lowered for the
                    ' lookup.
                    enabledAll = CharacterFilters("enabled.@allchars@").ContainsKey(addon.Item("folder").ToString.ToLower)
                End If
                disabledAll = False
                If CharacterFilters.Contains("disabled.@allchars@") Then
                    disabledAll = CharacterFilters("disabled.@allchars@").ContainsKey(addon.Item("folder").ToString.ToLower)
                End If

                'without an entry the defaultstate counts
                defaultEnabled = True
                If addon.ContainsKey("defaultstate") Then
                    If addon.Item("defaultstate").ToString.ToLower = "disabled" Then
                        defaultEnabled = False
                    End If
                End If

                ' Example: defaultstate Disabled and the account listing the addon as enabled
                ' gives True; no defaultstate and a listing as disabled gives False; every other
                ' combination keeps the default.
                If Not enabledAll And Not disabledAll Then
                    allCharsState = defaultEnabled
                ElseIf defaultEnabled = True And disabledAll = True Then
                    allCharsState = False
                ElseIf defaultEnabled = False And enabledAll = True Then
                    allCharsState = True
                Else
                    allCharsState = defaultEnabled
                End If

                ' Mode 1 keeps enabled addons, mode 2 disabled ones; this result is replaced below
                ' when a single char is chosen.
                If allCharsState = True And MainForm.CharSelectModeBox.SelectedIndex = 1 Then
                    showItem = True
                ElseIf allCharsState = False And MainForm.CharSelectModeBox.SelectedIndex = 2 Then
                    showItem = True
                Else
                    showItem = False
                End If

                If MainForm.CharSelectBox.SelectedIndex <> 0 Then
                    'state for the selected char, the state for all chars is its default
                    charEnabled = CharacterFilters("enabled." & charKey).ContainsKey(addon.Item("folder").ToString.ToLower)
                    charDisabled = CharacterFilters("disabled." & charKey).ContainsKey(addon.Item("folder").ToString.ToLower)

                    ' Same rule one level down with allCharsState as the default: an addon enabled
                    ' for the account but listed as disabled for this char is False for it.
                    If Not charEnabled And Not charDisabled Then
                        charState = allCharsState
                    ElseIf allCharsState = True And charDisabled = True Then
                        charState = False
                    ElseIf allCharsState = False And charEnabled = True Then
                        charState = True
                    Else
                        charState = allCharsState
                    End If

                    If charState = True And MainForm.CharSelectModeBox.SelectedIndex = 1 Then
                        showItem = True
                    ElseIf charState = False And MainForm.CharSelectModeBox.SelectedIndex = 2 Then
                        showItem = True
                    Else
                        showItem = False
                    End If

                    'show only the addons whose state differs from the all chars state
                    If MainForm.HideIfGlobalCheck.Checked And allCharsState = charState Then
                        showItem = False
                    End If
                End If
            End If

            ' With libraries hidden, the libs group would have no rows, so grouping is switched
            ' off.
            If HideLibraries = True Then
                MainForm.AddonList.ShowGroups = False
                If addon.Item("islibrary") = True Then
                    showItem = False
                End If
            Else
                MainForm.AddonList.ShowGroups = True
            End If

            If showItem = True Then
                ' Must be set before any Columns lookup so each cell is computed for this addon;
                ' column 0 gives the row text.
                ColumnData.Addon = addon
                cellInfo = ColumnData.Columns(MainForm.AddonList.Columns(0).Name)
                ' The folder name becomes the item's key, so rows can be found by folder.
                Dim listItem As ListViewItem = MainForm.AddonList.Items.Add(addon.Item("folder"), cellInfo.ToString, 0)
                Try
                    ' Reset for each row so counts of the previous addon do not carry over when a
                    ' key is absent.
                    reqDepsCount = 0
                    optDepsCount = 0
                    reDepsCount = 0
                    reOptDepsCount = 0
                    missingCount = 0
                    'numbers of deps and back relations
                    If addon.ContainsKey("requireddeps") And addon.Item("requireddeps") <> "" Then
                        ' The count is taken from the raw text, without empty pieces. For example,
                        ' "A, B," gives 2.
                        reqDepsCount = addon.Item("requireddeps").ToString.Split(",").Count(Function(dep) dep.Trim <> "")
                    End If
                    If addon.ContainsKey("optionaldeps") And addon.Item("optionaldeps") <> "" Then
                        optDepsCount = addon.Item("optionaldeps").ToString.Split(",").Count(Function(dep) dep.Trim <> "")
                    End If
                    If addon.ContainsKey("redeps") Then
                        reDepsCount = addon.Item("redeps").Count
                    End If
                    If addon.ContainsKey("reoptdeps") Then
                        reOptDepsCount = addon.Item("reoptdeps").Count
                    End If
                    If addon.ContainsKey("missingrequireddeps") Then
                        missingCount = addon.Item("missingrequireddeps").Count
                    End If
                    ' The counts are added only at the first draw of an addon; later refreshes
                    ' compute them again but keep the stored values until LoadAddons builds new
                    ' lists. Column 0 was read before this point, the other columns after it.
                    If Not addon.ContainsKey("reqdepscount") Then
                        addon.Add("reqdepscount", reqDepsCount)
                        addon.Add("optdepscount", optDepsCount)
                        addon.Add("redepscount", reDepsCount)
                        addon.Add("reoptdepscount", reOptDepsCount)
                        addon.Add("reqmissingcount", missingCount)
                    End If

                    loadWithCount = 0
                    loadedWithCount = 0
                    If addon.ContainsKey("loadwith") And addon.Item("loadwith") <> "" Then
                        loadWithCount = addon.Item("loadwith").ToString.Split(",").Count(Function(dep) dep.Trim <> "")
                    End If
                    If addon.ContainsKey("loadedwith") Then
                        loadedWithCount = addon.Item("loadedwith").Count
                    End If
                    If Not addon.ContainsKey("loadwithcount") Then
                        addon.Add("loadwithcount", loadWithCount)
                        addon.Add("loadedwithcount", loadedWithCount)
                    End If
                    loadManagersCount = 0
                    loadManagedCount = 0
                    If addon.ContainsKey("loadmanagers") And addon.Item("loadmanagers") <> "" Then
                        loadManagersCount = addon.Item("loadmanagers").ToString.Split(",").Count(Function(dep) dep.Trim <> "")
                    End If
                    If addon.ContainsKey("loadmanaged") Then
                        loadManagedCount = addon.Item("loadmanaged").Count
                    End If
                    If Not addon.ContainsKey("loadmanagerscount") Then
                        addon.Add("loadmanagerscount", loadManagersCount)
                        addon.Add("loadmanagedcount", loadManagedCount)
                    End If

                    ' Needed so the per-cell colours set below are used instead of the row
                    ' colours.
                    listItem.UseItemStyleForSubItems = False
                    listItem.BackColor = cellInfo.GetBackColor
                    listItem.ForeColor = cellInfo.GetForeColor
                    listItem.Tag = cellInfo.GetTag

                    ' The group keys match the two groups created by InitializeListView.
                    If addon.Item("islibrary") Then
                        listItem.Group = MainForm.AddonList.Groups("libs")
                    Else
                        listItem.Group = MainForm.AddonList.Groups("addons")
                    End If

                    'all other columns: create subitems and set colors
                    For colIndex = 1 To MainForm.AddonList.Columns.Count - 1
                        columnName = MainForm.AddonList.Columns(colIndex).Name
                        cellInfo = ColumnData.Columns(columnName)
                        listItem.SubItems.Add(cellInfo.ToString)
                        listItem.SubItems(colIndex).Name = columnName
                        listItem.SubItems(colIndex).BackColor = cellInfo.GetBackColor
                        listItem.SubItems(colIndex).ForeColor = cellInfo.GetForeColor
                        listItem.SubItems(colIndex).Tag = cellInfo.GetTag
                    Next
                Catch ex As Exception
                    ' The message names the addon by folder and shows the exception text.
                    MsgBox(String.Format(AddonHelper.LocalStrings("main.messages.addaddonerror"), addon.Item("folder"), ex.Message), MsgBoxStyle.Exclamation)
                    ' The row is not listed, as its missing cells would break the sort.
                    listItem.Remove()
                End Try
                listItem = Nothing
            End If
        Next

        'ensure the sort order
        RefreshListView(-1, True)
    End Sub

    ''' <summary>
    ''' Picks one account folder under WTF\Account and fills CharacterFilters with two SortedLists
    ''' per scope, keyed "enabled." and "disabled." plus AllCharsKey for the account's AddOns.txt or
    ''' "Char @ Realm" for each char's; each list maps the lower case addon name to its original
    ''' spelling. Any exception aborts the load through ShowCharSelectError, which disables char
    ''' selection.
    ''' </summary>
    Public Sub LoadCharacterFilters()
        MainForm.CharSelectBox.Items.Clear()
        'first entry: all chars
        MainForm.CharSelectBox.Items.Add(AddonHelper.LocalStrings("main.charselect.allchars"))
        MainForm.CharSelectBox.SelectedIndex = 0
        MainForm.HideIfGlobalCheck.Enabled = False

        ' Replaced rather than cleared, so RefreshAddonList never sees lists from an earlier
        ' account.
        CharacterFilters = New Collection

        Dim accountFolder As String 'CHOSEN ACCOUNT PATH
        Dim addonState As String
        Dim addonName As String
        Dim line As String
        Dim charPath As String
        Dim enabledCount, disabledCount As Integer

        Try
            accountFolder = ""
            AccountSelectForm.AccountCombo.Items.Clear()

            If AccountPath = "" Or Not IO.Directory.Exists(AccountPath) Then

                ' More than one account with a saved UseAccount name uses that name without
                ' asking; more than one without it opens the dialog; otherwise the first folder is
                ' used, and an empty Account folder makes that index throw so the Catch below
                ' reports it.
                If IO.Directory.GetDirectories(WowInstallPath & "WTF\Account").Length > 1 And GetSetting(My.Application.Info.AssemblyName, "Settings", "UseAccount", "") <> "" Then
                    accountFolder = WowInstallPath & "WTF\Account\" & GetSetting(My.Application.Info.AssemblyName, "Settings", "UseAccount", "")
                ElseIf IO.Directory.GetDirectories(WowInstallPath & "WTF\Account").Length > 1 Then
                    'there are several accounts, let the user choose one
                    For Each accountDir As String In IO.Directory.GetDirectories(WowInstallPath & "WTF\Account")
                        ' Strip out rest of path from folder name
                        AccountSelectForm.AccountCombo.Items.Add(IO.Path.GetFileName(accountDir))
                    Next
                    ' Preselects the first account so the dialog always opens with a choice made.
                    AccountSelectForm.AccountCombo.SelectedIndex = 0
                    ' Show the dialog
                    If AccountSelectForm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        ShowCharSelectError(AddonHelper.LocalStrings("main.charselect.failed.accsel"))
                        Exit Sub
                    End If
                    accountFolder = WowInstallPath & "WTF\Account\" & AccountSelectForm.AccountCombo.SelectedItem.ToString
                    If AccountSelectForm.UseAccountCheck.Checked = True Then
                        SaveSetting(My.Application.Info.AssemblyName, "Settings", "UseAccount", AccountSelectForm.AccountCombo.SelectedItem.ToString)
                    End If
                Else
                    'only one account folder
                    accountFolder = IO.Directory.GetDirectories(WowInstallPath & "WTF\Account")(0)
                End If

                ' Remembered so later reloads skip the choice until ShowCharSelectError clears it.
                AccountPath = accountFolder
            Else
                accountFolder = AccountPath
            End If

            'AddOns.txt of the account holds the state for all chars
            If IO.File.Exists(accountFolder & "\AddOns.txt") Then
                CharacterFilters.Add(New SortedList, "enabled." & AllCharsKey)
                CharacterFilters.Add(New SortedList, "disabled." & AllCharsKey)

                enabledCount = 0
                disabledCount = 0

                Using reader As New System.IO.StreamReader(accountFolder & "\AddOns.txt", System.Text.Encoding.UTF8)
                    While reader.Peek >= 0
                        'Read a single line (a string) from the file.
                        line = reader.ReadLine
                        ' Each line is read as "Name: state"; a line without ": " makes Substring
                        ' throw, and a name listed twice makes SortedList.Add throw, both ending
                        ' the load in the Catch. States other than enabled or disabled are
                        ' ignored.
                        addonName = line.Substring(0, line.IndexOf(": "))
                        addonState = line.Substring(line.IndexOf(": ") + 2)
                        If addonState = "enabled" Then
                            CharacterFilters.Item("enabled." & AllCharsKey).Add(addonName.ToLower, addonName)
                            enabledCount += 1
                        ElseIf addonState = "disabled" Then
                            CharacterFilters.Item("disabled." & AllCharsKey).Add(addonName.ToLower, addonName)
                            disabledCount += 1
                        End If
                    End While
                End Using
            End If

            'realm folders under the account folder, char folders under the realm folders
            For Each realmDir As String In IO.Directory.GetDirectories(accountFolder)

                ' Only the folder name is kept; it is used both for the char path and for the
                ' "Char @ Realm" label.
                realmDir = IO.Path.GetFileName(realmDir)

                If realmDir.ToLower <> "savedvariables" Then
                    For Each charDir As String In IO.Directory.GetDirectories(accountFolder & "\" & realmDir)
                        If IO.File.Exists(charDir & "\AddOns.txt") Then
                            charPath = charDir
                            charDir = IO.Path.GetFileName(charDir)
                            ' Example: char folder "CharA" under realm folder "RealmB" gives the
                            ' entry "CharA @ RealmB".
                            charDir = charDir & " @ " & realmDir 'this is the final char entry, including the realm
                            CharacterFilters.Add(New SortedList, "enabled." & charDir)
                            CharacterFilters.Add(New SortedList, "disabled." & charDir)
                            enabledCount = 0
                            disabledCount = 0
                            ' No encoding is given, so the reader honours a byte order mark and
                            ' otherwise reads UTF-8, as for the account file.
                            Using reader As New System.IO.StreamReader(charPath & "\AddOns.txt")
                                While reader.Peek >= 0
                                    'Read a single line (a string) from the file.
                                    line = reader.ReadLine
                                    addonName = line.Substring(0, line.IndexOf(": "))
                                    addonState = line.Substring(line.IndexOf(": ") + 2)
                                    If addonState = "enabled" Then
                                        CharacterFilters.Item("enabled." & charDir).Add(addonName.ToLower, addonName)
                                        enabledCount += 1
                                    ElseIf addonState = "disabled" Then
                                        CharacterFilters.Item("disabled." & charDir).Add(addonName.ToLower, addonName)
                                        disabledCount += 1
                                    End If
                                End While
                            End Using

                            ' A char whose file has no enabled or disabled line keeps its lists
                            ' but gets no entry in the box.
                            If enabledCount > 0 Or disabledCount > 0 Then
                                MainForm.CharSelectBox.Items.Add(charDir)
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            ShowCharSelectError(String.Format(AddonHelper.LocalStrings("main.charselect.failed.error"), ex.Message))
            Exit Sub
        End Try

        'if nothing was found, display that no entries exist
        If CharacterFilters.Count = 0 Then
            ShowCharSelectError(String.Format(AddonHelper.LocalStrings("main.charselect.failed.error"), AddonHelper.LocalStrings("main.charselect.failed.noentries")))
            Exit Sub
        End If

        MainForm.CharSelectGroup.Enabled = True

    End Sub

    Public Sub ShowCharSelectError(ByVal reason As String)
        ' Clearing AccountPath makes the next LoadCharacterFilters choose an account again.
        AccountPath = ""
        MsgBox(AddonHelper.LocalStrings("main.charselect.failed") & " " & reason, MsgBoxStyle.Information)
        MainForm.CharSelectGroup.Enabled = False
    End Sub

    ''' <summary>
    ''' (Re)load all Addons (for normal loading and for a rescan)
    ''' </summary>
    ''' <param name="forceShowLibraries">When true the libraries are shown regardless of the saved setting (default=false)</param>
    Public Sub ReloadAll(Optional ByVal forceShowLibraries As Boolean = False)
        ' The saved setting is read anew each time, so a forced display of libraries lasts only
        ' for this reload.
        HideLibraries = CBool(GetSetting(My.Application.Info.AssemblyName, "Settings", "HideLibs", "False"))
        If forceShowLibraries Then
            HideLibraries = False
        End If
        ' Must come before LoadAddons, which ends by drawing the list with CharacterFilters.
        LoadCharacterFilters()
        LoadAddons()
    End Sub

    ''' <summary>
    ''' Sort the listview
    ''' </summary>
    Public Sub RefreshListView(Optional ByVal columnIndex As Integer = -1, Optional ByVal keepOrder As Boolean = False)
        'run in module for readability
        MainForm.AddonList.SortByColumn(columnIndex, keepOrder)
    End Sub

    'guards against the reload question being shown twice in a row
    Public Sub ConfirmReload()
        ' A call arriving while the question is still open returns at once; the flag is cleared
        ' after the answer and any reload.
        If ReloadPending = True Then
            Exit Sub
        Else
            ReloadPending = True
        End If
        If MsgBox(AddonHelper.LocalStrings("main.messages.reloadquestion"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ReloadAll()
        End If
        ReloadPending = False
    End Sub

    ''' <summary>
    ''' Called at the start of LoadAddons: clears the list, lets Store register the plugin columns,
    ''' builds a new ColumnManager and adds one header per activated and known column in its
    ''' ColumnOrder.
    ''' </summary>
    Private Sub InitializeListView()
        If IsNothing(ColumnData) Then
            ColumnData = New AddonColumns()
        End If

        'INIT LISTVIEW WITH COLUMN HEADERS
        Store.RegisterPluginColumns()
        Layout = New ColumnManager()

        With MainForm.AddonList
            .Clear()

            'create the column headers again
            Dim columnName As String
            Dim columnInfo As MAVPluginBase.clsAddonInfoBase
            Dim setting As ColumnSetting
            For columnIndex = 0 To Layout.ColumnOrder.Count - 1
                columnName = Layout.ColumnOrder(columnIndex)
                setting = Layout.ColumnMap(columnName)
                'only activated columns that are known
                If setting.Activated And ColumnData.Columns.ContainsKey(columnName) Then
                    columnInfo = ColumnData.Columns.Item(columnName)
                    ' The header name is the column key that RefreshAddonList reads back to fetch
                    ' each cell.
                    .Columns.Add(columnName, columnInfo.ColumnCaption, setting.Width).Tag = columnInfo.UseTag
                    ' Only columns whose info asks for a click action get clickable cells.
                    If columnInfo.UseOnClickAction Then
                        .ClickableCells.AddNamedCell(columnName)
                    End If
                End If
            Next

            .Groups.Clear()
            ' RefreshAddonList puts each row in one of these two groups by its islibrary flag.
            .Groups.Add("addons", AddonHelper.LocalStrings("main.grouptitles.addons"))
            .Groups.Add("libs", AddonHelper.LocalStrings("main.grouptitles.libs"))
        End With
    End Sub

    Public Sub InitializeStores()
        ' Must run before the first ReloadAll; plugins are loaded first and started only after all
        ' are loaded.
        Store = New PluginLoader
        'load the plugins and start them
        Store.LoadPlugins()
        Store.StartPlugins()
    End Sub


    ''' <summary>
    ''' Reminds the user every few months to look for a newer version
    ''' </summary>
    Public Sub CheckVersionReminder()
        ' Reminder timing is kept in the "Other" settings section as a version string and a date
        ' string.
        Dim lastVersion As String
        Dim lastRemindDate As Date

        lastVersion = GetSetting(My.Application.Info.AssemblyName, "Other", "LastVersionRemindVersion", "")
        ' Without a saved date the current time is the default, so a first run starts the wait
        ' from now.
        lastRemindDate = GetSetting(My.Application.Info.AssemblyName, "Other", "LastVersionRemind", DateAndTime.Now.ToString)
        ' A changed version, including a first run, restarts the four-month wait from now.
        If lastVersion <> AddonHelper.ProgramVersion Then
            'RESET INVALID VERSION STRING
            lastRemindDate = Now
            SaveSetting(My.Application.Info.AssemblyName, "Other", "LastVersionRemindVersion", AddonHelper.ProgramVersion)
            SaveSetting(My.Application.Info.AssemblyName, "Other", "LastVersionRemind", DateAndTime.Now.ToString)
        End If

        Dim monthsSince As Long
        ' DateDiff by month counts calendar month boundaries, not elapsed days: from 31 January to
        ' 1 May gives 4.
        monthsSince = DateAndTime.DateDiff(DateInterval.Month, lastRemindDate, DateAndTime.Now)
        If monthsSince >= 4 Then 'only remind after four months
            Dim answer As MsgBoxResult
            answer = MsgBox(String.Format(AddonHelper.LocalStrings("main.messages.versioncheck"), monthsSince.ToString, AddonHelper.ProgramVersion), MsgBoxStyle.YesNoCancel)
            ' Yes opens the download page in the default browser.
            If answer = MsgBoxResult.Yes Then
                Process.Start("http://wow.curse.com/downloads/details/2771/")
            End If
            ' No also restarts the wait; Cancel keeps the old date, so the reminder appears again
            ' on the next call.
            If answer <> MsgBoxResult.Cancel Then
                'only set the new remind date if not canceled
                SaveSetting(My.Application.Info.AssemblyName, "Other", "LastVersionRemind", DateAndTime.Now.ToString)
            End If
        End If
    End Sub

End Module
