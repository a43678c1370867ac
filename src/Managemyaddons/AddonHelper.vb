' Holds the program's shared settings and helpers: the built-in library list, localized strings
' and language-file handling. LoadLanguageFile reads a versioned .lng file into the shared
' LocalStrings table, and other code, such as BrowseForWowFolder, looks strings up there by
' section-qualified key. PopulateLanguages reads only the four header lines of every .lng file to
' fill a combo box and the LanguageFiles collection. LocalStrings must hold a list before
' LoadLanguageFile or BrowseForWowFolder runs, because neither creates it.
Option Strict On
Option Explicit On
Imports System.io

Module AddonHelper
#Region "Declarations"
    Public Const LanguageVersion As String = "0.8"
    ''' <summary>
    ''' LoadLibraryNames trims and lowercases each entry, so spacing and case here do not matter,
    ''' but a name listed twice would make it throw.
    ''' </summary>
    Const DefaultLibraries As String = "ace, acegui, bonusscanner, chronos, fetch, sea, seahooks, sky, spelllib, telepathy, wearme, reagentdata, chatthrottlelib, earth, firetree, toolbox-1.0, wholib, commchannel, crclib, crypt, iframefactory, lzwlib-1.0, pastmasterlib, seaspellbook, maplibrary, muxer, stubby"
    Public LocalStrings As SortedList
    Public Const ProgramVersion As String = "0.8"
    Public Const EncodedToken As String = "EJSqfhVWPORgVaoTMFJbhw=="
    Public LanguageFiles As New Collection
    Public DefaultInterface As Integer = 20300
    Public CurrentInterface As Integer = DefaultInterface
    Public LibraryNames As New Collection
#End Region

    Public Sub LoadLibraryNames()
        ' Clearing first lets this run again without duplicate-key errors. Each name is both key
        ' and value, so membership can be tested by lowercase name.
        LibraryNames.Clear()
        Dim arrDefaultLibraries() As String = DefaultLibraries.Split(","c)
        Dim item As String
        For Each item In arrDefaultLibraries
            LibraryNames.Add(item.Trim.ToLower, item.Trim.ToLower)
        Next
    End Sub

    Public Function JoinCollection(ByVal items As Collection, ByVal separator As String) As String
        JoinCollection = ""
        Dim item As String
        For Each item In items
            JoinCollection = JoinCollection & item & separator
        Next
        ' Drops the separator added after the last item. An empty collection returns "". Every
        ' item must be a String, or the loop cast fails.
        If JoinCollection <> "" Then JoinCollection = JoinCollection.Substring(0, JoinCollection.Length - separator.Length)
    End Function

    ''' <summary>
    ''' Visual Basic strings have no escape sequences, so each pattern matches literal text, such as
    ''' the eight characters \195\169, which becomes ChrW(233). Sequences not listed are left
    ''' unchanged.
    ''' </summary>
    Public Function DecodeAccents(ByVal text As String) As String
        text = text.Replace("\195\160", ChrW(224))
        text = text.Replace("\195\161", ChrW(225))
        text = text.Replace("\195\162", ChrW(226))
        text = text.Replace("\195\163", ChrW(227))
        text = text.Replace("\195\164", ChrW(228))
        text = text.Replace("\195\166", ChrW(230))
        text = text.Replace("\195\167", ChrW(231))
        text = text.Replace("\195\168", ChrW(232))
        text = text.Replace("\195\169", ChrW(233))
        text = text.Replace("\195\170", ChrW(234))
        text = text.Replace("\195\171", ChrW(235))
        text = text.Replace("\195\172", ChrW(236))
        text = text.Replace("\195\173", ChrW(237))
        text = text.Replace("\195\174", ChrW(238))
        text = text.Replace("\195\175", ChrW(239))
        text = text.Replace("\195\177", ChrW(241))
        text = text.Replace("\195\178", ChrW(242))
        text = text.Replace("\195\179", ChrW(243))
        text = text.Replace("\195\180", ChrW(244))
        text = text.Replace("\195\181", ChrW(245))
        text = text.Replace("\195\182", ChrW(246))
        text = text.Replace("\195\184", ChrW(248))
        text = text.Replace("\195\185", ChrW(249))
        text = text.Replace("\195\186", ChrW(250))
        text = text.Replace("\195\187", ChrW(251))
        text = text.Replace("\195\188", ChrW(252))
        Return text
    End Function

    Public Function StripColorCodes(ByVal text As String) As String
        ' Removes a pipe followed by exactly nine hex digits in either case, then every literal
        ' |r. For example, |cFF00FF00Name|r loses |cFF00FF00 (c counts as a hex digit) and then
        ' |r, leaving Name.
        Dim colorRegex As New System.Text.RegularExpressions.Regex("\|([A-F0-9]){9}", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        text = colorRegex.Replace(text, "")
        text = text.Replace("|r", "")
        Return text
    End Function

    Public Function BrowseForWowFolder(ByVal dialog As FolderBrowserDialog) As String
        dialog.Description = CStr(LocalStrings("main.messages.selectwowfolder"))
        dialog.RootFolder = Environment.SpecialFolder.Desktop
        dialog.ShowNewFolderButton = False
        ' Cancel or any other non-OK result returns an empty string, not Nothing.
        If Not dialog.ShowDialog = DialogResult.OK Then Return ""
        Return dialog.SelectedPath
    End Function

    Public Function LoadLanguageFile(ByVal fileName As String) As Boolean
        ' Nothing returned from a Boolean function becomes False, so a missing file and a version
        ' mismatch report failure alike.
        If Not File.Exists(AddonModule.AppDirectory & "Languages\" & fileName) Then Return Nothing
        Dim lineNumber As Short
        Dim value As String
        Using cLanguagesSR As New StreamReader(AddonModule.AppDirectory & "Languages\" & fileName, True)
            Dim line As String = ""
            Dim section As String = ""
            While cLanguagesSR.Peek >= 0
                ' Every physical line is counted, including blank and comment-only ones; the Short
                ' counter overflows past 32767 lines.
                lineNumber = CShort(lineNumber + 1)
                line = cLanguagesSR.ReadLine
                If line.Contains("#") Then line = line.Substring(0, line.IndexOf("#"))
                line = line.Trim
                ' Blank lines are skipped before the version test, so a blank or comment-only
                ' first line bypasses the check.
                If line.Length = 0 Then
                ElseIf lineNumber = 1 And line <> LanguageVersion Then
                    Return Nothing
                ElseIf lineNumber > 4 Then
                    If line.StartsWith("@") Then
                        section = line.Substring(1).Trim
                    ElseIf line.Contains("=") Then
                        ' The split is at the first =, so a value may contain =. Neither side is
                        ' trimmed, so with no section, "a = b" stores key "a " with value " b".
                        value = line.Substring(line.IndexOf("=") + 1)
                        value = value.Replace("\\n", vbCrLf)
                        Dim key As String = line.Substring(0, line.IndexOf("="))
                        ' A key of "." stores under the bare section name. Otherwise the section
                        ' is prefixed: section main.messages with selectwowfolder=... gives
                        ' main.messages.selectwowfolder.
                        If key = "." Then
                            key = section
                        ElseIf section <> "" Then
                            key = section & "." & key
                        End If
                        ' Later entries overwrite earlier ones, and a second file loaded over a
                        ' first keeps any keys it does not define.
                        If LocalStrings.ContainsKey(key) Then
                            LocalStrings(key) = value
                        Else
                            LocalStrings.Add(key, value)
                        End If
                    End If
                End If
            End While
            cLanguagesSR.Close()
        End Using
        Return True
    End Function

    Public Sub PopulateLanguages(ByVal languageCombo As ComboBox, Optional ByVal descriptionLabel As Label = Nothing)
        languageCombo.Items.Clear()
        ' LanguageFiles is rebuilt on every call. Headers are read with the system default code
        ' page, whereas LoadLanguageFile detects the encoding.
        LanguageFiles = New Collection
        Dim files() As String = Directory.GetFiles(AddonModule.AppDirectory & "\Languages", "*.lng")
        If Not IsNothing(descriptionLabel) Then descriptionLabel.Text = ""
        For Each filePath As String In files
            Using reader As New StreamReader(filePath, System.Text.Encoding.Default)
                Dim lineNumber As Short
                Dim languageName As String = ""
                Dim itemIndex As Integer
                Dim languageInfo As Collection
                Dim line As String = ""
                For lineNumber = 1 To 4
                    line = reader.ReadLine
                    If lineNumber = 1 And line <> LanguageVersion Then
                        Exit For
                    ElseIf lineNumber = 2 Then
                        itemIndex = languageCombo.Items.Add(line)
                        ' Preselects the entry whose file name equals AddonModule.LanguageFile.
                        If AddonModule.LanguageFile = IO.Path.GetFileName(filePath) Then
                            languageCombo.SelectedIndex = itemIndex
                        End If
                        languageName = line
                    ElseIf lineNumber = 3 Then
                        languageInfo = New Collection
                        languageInfo.Add(IO.Path.GetFileName(filePath), "file")
                        languageInfo.Add(line, "author")
                        LanguageFiles.Add(languageInfo, languageName)
                    ElseIf lineNumber = 4 Then
                        If Not IsNothing(descriptionLabel) Then descriptionLabel.Text &= line & vbCrLf
                    End If
                Next
                reader.Close()
            End Using
        Next
    End Sub

End Module
