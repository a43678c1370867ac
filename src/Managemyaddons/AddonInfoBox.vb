' Renders the details of the selected add-on as formatted rich text and turns parts of it into
' clickable actions. ShowAddonInfo walks the fields of AddonModule.SelectedAddon in a fixed order
' and writes every piece through WriteText. AppendLink also records each blue span's start, end,
' text and action in the shared AddonModule.InfoLinks collection. The mouse handlers map a click
' or hover back onto that collection by moving the caret to the pointer and testing whether the
' character there is blue. Clicked actions open web pages, edit per-add-on notes kept through
' GetSetting, move or delete the add-on folder, or select another add-on in MainForm's list.
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Environment
Imports Microsoft.Win32
Imports System.Drawing

Imports Manage_my_addons.AddonModule
Imports Manage_my_addons.AddonHelper
Imports Manage_my_addons.AddonColumns
''' <summary>
''' Inherits RichTextBox so the handlers below can attach to its own LinkClicked, MouseDown and
''' MouseMove events through Handles Me.
''' </summary>
Friend Class AddonInfoBox
    Inherits System.Windows.Forms.RichTextBox

    Private Sub InfoBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles Me.LinkClicked
        Dim myLink As String = e.LinkText

        If Not myLink.Contains("://") Then
            myLink = "http://" & myLink
        End If
        System.Diagnostics.Process.Start(myLink)
    End Sub

    Private Sub InfoBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim myPos As Integer = Me.GetCharIndexFromPosition(e.Location)
        Dim myCurseAnswer As Microsoft.VisualBasic.MsgBoxResult
        Dim myElement As Collection
        Dim mySearchTerm As String

        ' The caret is moved onto the clicked character so that SelectionColor reports that
        ' character's color. Blue is the marker AppendLink gives every link, so any other color
        ' ends the handler with no action. Moving the caret also drops any selection the user had.
        Me.SelectionLength = 0
        Me.SelectionStart = myPos
        If Me.SelectionColor = Color.Blue Then
            For Each myElement In Manage_my_addons.AddonModule.InfoLinks
                ' Both bounds are compared inclusively, so a link written from offset 10 to 15
                ' reacts to positions 10 through 15.
                If (myElement("Begin") <= myPos) And (myElement("End") >= myPos) Then
                    ' The action string was set by AppendLink. It is "/" for add-on names, the
                    ' lowercased otherinfos key for site links, or one of the /notes, /moveaddon
                    ' and /deleteaddon commands written by ShowAddonInfo. For site links, Link
                    ' holds the value from the add-on's metadata, spliced into the URL unchanged.
                    Select Case myElement("action")
                        Case "x-relsite-wowi"
                            System.Diagnostics.Process.Start("http://www.wowinterface.com/downloads/info" + myElement("Link"))
                        Case "x-relsite-curse"
                            ' This is a three-way choice with the third button, Ignore, as the
                            ' default. Retry searches by the add-on's title. Ignore opens a
                            ' details page built from the stored value and the lowercased folder
                            ' name. Abort opens nothing.
                            myCurseAnswer = MsgBox(Manage_my_addons.AddonHelper.LocalStrings("main.addoninfos.links.cg_warning"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton3)
                            If myCurseAnswer = MsgBoxResult.Retry Then
                                mySearchTerm = Manage_my_addons.AddonHelper.StripColorCodes(Manage_my_addons.AddonModule.SelectedAddon("title"))
                                ' The title is stripped of color codes and the literal "-Ace2-"
                                ' marker, then escaped with Uri.EscapeDataString, so a space
                                ' becomes %20 in the query.
                                mySearchTerm = mySearchTerm.Replace("-Ace2-", "")
                                ' The language part of the host name comes from the localized
                                ' string table, so it follows the UI language.
                                System.Diagnostics.Process.Start("http://wow-" + Manage_my_addons.AddonHelper.LocalStrings("main.addoninfos.links.cg_locale") + ".curse-gaming.com/search/?q=" + Uri.EscapeDataString(mySearchTerm))
                            ElseIf myCurseAnswer = MsgBoxResult.Ignore Then
                                System.Diagnostics.Process.Start("http://wow-" + Manage_my_addons.AddonHelper.LocalStrings("main.addoninfos.links.cg_locale") + ".curse-gaming.com/files/details/" + myElement("Link") + "/" + Manage_my_addons.AddonModule.SelectedAddon("folder").ToString.ToLower())
                            End If
                        Case "x-relsite-ui.wow"
                            System.Diagnostics.Process.Start("http://ui.worldofwar.net/ui.php?id=" + myElement("Link"))
                        Case "x-aceforum"
                            System.Diagnostics.Process.Start("http://www.wowace.com/forums/index.php?topic=" + myElement("Link") + ".0.html")
                        Case "x-wowiportal"
                            System.Diagnostics.Process.Start("http://" + myElement("Link") + ".wowinterface.com/")
                        Case "/notes"
                            ' Loads the four notes fields for this add-on from the per-user VB
                            ' settings store, section Notes, keyed by folder name plus a suffix.
                            ' For folder "MyAddon" it reads "MyAddon.Notes" and "MyAddon.URL1" to
                            ' "MyAddon.URL3". ShowAddonInfo reads the same keys to decide whether
                            ' a notes section appears.
                            With Manage_my_addons.NotesForm
                                .Text = Manage_my_addons.AddonHelper.LocalStrings("notes.title") & " - " & Manage_my_addons.AddonHelper.StripColorCodes(Manage_my_addons.AddonModule.SelectedAddon("title"))
                                .SettingPrefix = Manage_my_addons.AddonModule.SelectedAddon("folder")
                                .NotesBox.Text = GetSetting(My.Application.Info.AssemblyName, "Notes", .SettingPrefix & ".Notes", "")
                                .UrlBox1.Text = GetSetting(My.Application.Info.AssemblyName, "Notes", .SettingPrefix & ".URL1", "")
                                .UrlBox2.Text = GetSetting(My.Application.Info.AssemblyName, "Notes", .SettingPrefix & ".URL2", "")
                                .UrlBox3.Text = GetSetting(My.Application.Info.AssemblyName, "Notes", .SettingPrefix & ".URL3", "")
                                ' Modal, so the handler waits here until the notes dialog closes.
                                .ShowDialog()
                            End With
                        Case "/moveaddon"
                            ' Sets up MainForm's folder browser to start at the computer root and
                            ' allow creating a new folder before asking for the destination.
                            Manage_my_addons.MainForm.FolderBrowser.Description = Manage_my_addons.AddonHelper.LocalStrings("main.addoninfos.moveaddon.selectfolder")
                            Manage_my_addons.MainForm.FolderBrowser.RootFolder = System.Environment.SpecialFolder.MyComputer
                            Manage_my_addons.MainForm.FolderBrowser.ShowNewFolderButton = True
                            If Manage_my_addons.MainForm.FolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Dim myResult As Boolean = True
                                Dim myFolder As String = Manage_my_addons.MainForm.FolderBrowser.SelectedPath
                                If myFolder <> "" Then
                                    Try
                                        ' The source path is built by plain concatenation, so
                                        ' WowInstallPath must already end with a path separator.
                                        ' The add-on keeps its folder name inside the chosen
                                        ' directory. AllDialogs lets the shell show progress and
                                        ' overwrite prompts. ThrowException turns a user cancel
                                        ' into an exception, which lands in the Catch like any
                                        ' other failure.
                                        My.Computer.FileSystem.MoveDirectory(Manage_my_addons.AddonModule.WowInstallPath & "Interface\AddOns\" & Manage_my_addons.AddonModule.SelectedAddon("folder"), Path.Combine(Manage_my_addons.MainForm.FolderBrowser.SelectedPath, CStr(Manage_my_addons.AddonModule.SelectedAddon("folder"))), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                                    Catch ex As Exception
                                        myResult = False
                                    End Try
                                    ' The list is reloaded only after the move completes without
                                    ' an exception; a failed or cancelled move skips the reload.
                                    If myResult Then
                                        Manage_my_addons.AddonModule.ReloadAll(False)
                                    End If
                                End If
                            End If
                        Case "/deleteaddon"
                            ' The folder goes to the Recycle Bin instead of being removed
                            ' permanently, with the shell's confirmation dialogs shown. Declining
                            ' one raises an exception because of ThrowException, and the Catch
                            ' turns that into no reload.
                            Dim myRecycleOption As FileIO.RecycleOption = FileIO.RecycleOption.SendToRecycleBin
                            Dim myResult As Boolean = True
                            Try
                                My.Computer.FileSystem.DeleteDirectory(Manage_my_addons.AddonModule.WowInstallPath & "Interface\AddOns\" & Manage_my_addons.AddonModule.SelectedAddon("folder"), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, myRecycleOption, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                            Catch ex As Exception
                                myResult = False
                            End Try
                            If myResult Then
                                Manage_my_addons.AddonModule.ReloadAll(False)
                            End If
                        Case "/"
                            ' Link is the add-on name written by AppendDependencyList and is used
                            ' as the ListView item key. If the current view has no item with that
                            ' key, the user may reload with ReloadAll(True). Answering No, the
                            ' default button, leaves the handler entirely, so no further links are
                            ' checked.
                            If Not Manage_my_addons.MainForm.AddonList.Items.ContainsKey(myElement("Link").ToString) Then
                                If MsgBox(String.Format(Manage_my_addons.AddonHelper.LocalStrings.Item("main.messages.addonnotavailableinview"), myElement("Link").ToString), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                                    Manage_my_addons.AddonModule.ReloadAll(True)
                                Else
                                    Exit Sub
                                End If
                            End If
                            ' Marks the matching item selected and scrolls the list so that it is
                            ' visible.
                            With Manage_my_addons.MainForm.AddonList.Items(myElement("Link").ToString)
                                .Selected = True
                                .EnsureVisible()
                            End With
                        Case Else
                            ' An action string with no case above is reported in a message box
                            ' instead of being ignored. This covers, for example, an otherinfos
                            ' key added to ShowAddonInfo's link list but not here.
                            MsgBox("Unhandled action '" & myElement("action") & "' on link '" & myElement("Link") & "'")
                    End Select
                End If
            Next myElement
        End If
    End Sub

    ''' <summary>
    ''' Uses the same caret move and blue test as MouseDown to show a hand cursor over links. The
    ''' cursor is assigned only when it has to change, so it is not reset on every mouse move event.
    ''' </summary>
    Private Sub InfoBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim myPos As Integer = Me.GetCharIndexFromPosition(e.Location)
        Me.SelectionLength = 0
        Me.SelectionStart = myPos
        If Me.SelectionColor = Color.Blue Then
            If Me.Cursor <> Cursors.Hand Then
                Me.Cursor = Cursors.Hand
            End If
        Else
            If Me.Cursor <> Cursors.Arrow Then
                Me.Cursor = Cursors.Arrow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a sorted, comma-separated list of add-on names. When key is empty, source is already
    ''' a comma-joined string; otherwise source is indexed late-bound with key and its value is
    ''' converted to text. A name found in AddonDisplayNames becomes a bold jump link. An optional
    ''' entry, or a name starting with the nine-character prefix tested below (in any case), is
    ''' plain, and anything else is red. For example, " LibB, , LibA" is trimmed and sorted to "",
    ''' "LibA", "LibB". The empty piece is skipped, LibA gets ", ", and LibB, the last index, gets a
    ''' space and a line break.
    ''' </summary>
    Private Sub AppendDependencyList(ByVal source As Object, ByVal key As String, Optional ByVal isOptional As Boolean = False)
        Dim myPos As Integer
        Dim myDepListSplit As String()
        Dim myIsBlizzard As Boolean
        Dim myDep As String

        If key = "" Then
            myDepListSplit = source.ToString.Split(","c)
        Else
            myDepListSplit = source(key).ToString.Split(","c)
        End If
        ' The pieces are trimmed before they are sorted, so whitespace left from ", " separators
        ' takes no part in the ordering.
        For myPos = 0 To UBound(myDepListSplit)
            myDepListSplit(myPos) = myDepListSplit(myPos).Trim
        Next
        ' Sorting puts empty pieces first, so the last index holds a name whenever any piece is
        ' non-empty, and the line break written after that name closes the list.
        Array.Sort(myDepListSplit)
        myPos = -1
        For Each myDep In myDepListSplit
            myPos += 1
            myDep = myDep.Trim
            If myDep <> "" Then
                myIsBlizzard = False
                ' The length must exceed nine, so a name that is only the prefix is not treated as
                ' prefixed.
                If myDep.Length > 9 Then
                    If myDep.ToLower.Substring(0, 9) = "blizzard_" Then
                        myIsBlizzard = True
                    End If
                End If
                If AddonDisplayNames.Contains(myDep) Then
                    AppendLink(myDep, FontStyle.Bold)
                ElseIf (isOptional Or myIsBlizzard) Then
                    WriteText(myDep)
                Else
                    WriteText(myDep, , Color.Red)
                End If
                ' myPos counts every piece, empty ones included, so it stays equal to the array
                ' index that UBound is compared against.
                If myPos = UBound(myDepListSplit) Then
                    WriteText(" " & ControlChars.CrLf)
                    Exit For
                Else
                    WriteText(", ")
                End If
            End If
        Next myDep
    End Sub

    ''' <summary>
    ''' Writes linkText in blue and records its range and action in InfoLinks. The default action
    ''' "/" means: jump to the add-on named linkText.
    ''' </summary>
    Private Sub AppendLink(ByVal linkText As String, Optional ByVal style As System.Drawing.FontStyle = System.Drawing.FontStyle.Bold, Optional ByVal newLine As Boolean = False, Optional ByVal alignment As System.Windows.Forms.HorizontalAlignment = Windows.Forms.HorizontalAlignment.Left, Optional ByVal trailingSpace As Boolean = False, Optional ByVal action As String = "/")
        ' Begin and End come from TextLength before and after WriteText. They therefore measure
        ' the text actually inserted, after color codes are stripped and accents decoded, not the
        ' raw linkText.
        Dim myBegin As Integer = Me.TextLength
        Dim myEnd As Integer
        Dim myElement As Collection
        Dim myCount As Integer

        WriteText(linkText, style, Color.Blue, , newLine, alignment)
        myEnd = Me.TextLength
        myElement = New Collection
        myElement.Add(myBegin, "Begin")
        myElement.Add(myEnd, "End")
        myElement.Add(linkText, "Link")
        myElement.Add(action, "action")
        ' Keys are linkText followed by the first free counter, so the same name can be a link
        ' several times: the first "LibA" is stored as "LibA1", the second as "LibA2". The loop
        ' tests each candidate, so a clash such as "Lib1" with counter 1 against "Lib" with
        ' counter 11 is still avoided.
        myCount = 0
        Do
            myCount += 1
        Loop While InfoLinks.Contains(linkText & myCount)
        InfoLinks.Add(myElement, linkText & myCount)
        ' The optional trailing space is written with newLine True, so it also ends the line,
        ' using the link's alignment.
        If trailingSpace Then WriteText(" ", , , , True, alignment)
    End Sub

    ''' <summary>
    ''' Appends text at the end of the box with the given style, color and alignment. textColor is
    ''' an Object so that Nothing can mean the box's ForeColor. Nothing or empty text is replaced by
    ''' defaultText: notes written with default "-" show "-" when missing, and with the default ""
    ''' nothing visible is added.
    ''' </summary>
    Private Sub WriteText(ByVal text As String, Optional ByVal style As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular, Optional ByVal textColor As Object = Nothing, Optional ByVal defaultText As String = "", Optional ByVal newLine As Boolean = False, Optional ByVal alignment As System.Windows.Forms.HorizontalAlignment = Windows.Forms.HorizontalAlignment.Left)
        Dim myFont As System.Drawing.Font

        If IsNothing(text) Then
            text = defaultText
        ElseIf text = "" Then
            text = defaultText
        End If
        ' The family and size come from the box's font, so inserted text keeps it and only the
        ' style changes.
        myFont = Me.Font
        If IsNothing(textColor) Then
            textColor = Me.ForeColor
        End If
        Dim myBegin As Integer = Me.TextLength
        ' With the caret at TextLength and no selection, the SelectedText assignment below becomes
        ' an append.
        Me.SelectionStart = myBegin
        If newLine Then
            text = text & ControlChars.CrLf
        End If
        ' Color codes are stripped and accents decoded just before insertion, so callers can pass
        ' raw metadata strings.
        Me.SelectedText = Manage_my_addons.AddonHelper.StripColorCodes(Manage_my_addons.AddonHelper.DecodeAccents(text))
        ' The inserted text is selected and then formatted, as Mono's RichTextBox formats only a
        ' selected range.
        Me.Select(myBegin, Me.TextLength - myBegin)
        Me.SelectionAlignment = alignment
        Me.SelectionColor = textColor
        Me.SelectionFont = New Font(myFont.FontFamily, myFont.Size, style)
        ' Collapsing the caret to the end and resetting color and font leaves regular,
        ' default-colored insertion attributes for whatever is written next.
        Me.SelectionStart = Me.TextLength
        Me.SelectionColor = Me.ForeColor
        Me.SelectionFont = New System.Drawing.Font(myFont.FontFamily, myFont.Size, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' Appends the full info text for the add-on in SelectedAddon. The link ranges depend on this
    ''' write order.
    ''' </summary>
    Public Sub ShowAddonInfo()
        ' Text is only appended here, never cleared. Each label is written bold, and its value
        ' follows with newLine True, giving one label and value pair per line.
        If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("origtitle") Then
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.origtitle") & ": ", System.Drawing.FontStyle.Bold)
            WriteText(Manage_my_addons.AddonModule.SelectedAddon("origtitle"), , , , True)
        End If
        WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.description") & ": ", System.Drawing.FontStyle.Bold)
        ' When notes are missing or empty, "-" is written in their place.
        WriteText(Manage_my_addons.AddonModule.SelectedAddon("notes"), , , "-", True)

        ' InfoLinks is rebuilt from here on, so the title and description above must not contain
        ' links. Begin and End are absolute offsets into Text, so the box must hold only this
        ' output for clicks to land on the right entry.
        Manage_my_addons.AddonModule.InfoLinks = New Collection
        WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.requireddeps") & ": ", System.Drawing.FontStyle.Bold)
        ' Each dependency block writes its label and then either the list, which ends its own
        ' line, or "none" with a line break. The count stored beside each list decides which one,
        ' not the list text.
        If Manage_my_addons.AddonModule.SelectedAddon.Item("reqdepscount") > 0 Then
            AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "requireddeps")
        Else
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none") & ControlChars.CrLf)
        End If
        WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.optionaldeps") & ": ", System.Drawing.FontStyle.Bold)
        If Manage_my_addons.AddonModule.SelectedAddon.Item("optdepscount") > 0 Then
            AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "optionaldeps", True)
        Else
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none") & ControlChars.CrLf)
        End If
        WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.reqredeps") & ": ", System.Drawing.FontStyle.Bold)
        If Manage_my_addons.AddonModule.SelectedAddon.Item("redepscount") Then
            ' Reverse dependency lists are collections, so they are joined with ", " and passed
            ' with an empty key; AppendDependencyList splits them again.
            AppendDependencyList(Manage_my_addons.AddonHelper.JoinCollection(Manage_my_addons.AddonModule.SelectedAddon.Item("redeps"), ", "), "")
        Else
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none"), , , , True)
        End If
        WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.optredeps") & ": ", System.Drawing.FontStyle.Bold)
        If Manage_my_addons.AddonModule.SelectedAddon.Item("reoptdepscount") > 0 Then
            AppendDependencyList(Manage_my_addons.AddonHelper.JoinCollection(Manage_my_addons.AddonModule.SelectedAddon.Item("reoptdeps"), ", "), "", True)
        Else
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none"), , , , True)
        End If

        If Manage_my_addons.AddonModule.SelectedAddon("otherinfos").Count() > 0 Then
            Dim myItemString As String

            WriteText(ControlChars.CrLf & Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.otherinfos") & ":", System.Drawing.FontStyle.Bold Or FontStyle.Underline, , , True)
            ' otherinfos is indexed by key and enumerated through Keys, so every extra metadata
            ' field is shown as a label and value line.
            For Each myItemString In Manage_my_addons.AddonModule.SelectedAddon("otherinfos").Keys
                WriteText(myItemString & ": ", System.Drawing.FontStyle.Bold)
                ' Only these five keys become links, each using its lowercased key as the action
                ' so MouseDown's Select Case finds it; the field's value is the link text. All
                ' other keys are written as plain text.
                If (myItemString.ToLower = "x-relsite-wowi") Or (myItemString.ToLower = "x-relsite-curse") Or (myItemString.ToLower = "x-relsite-ui.wow") Or (myItemString.ToLower = "x-aceforum") Or (myItemString.ToLower = "x-wowiportal") Then
                    AppendLink(Manage_my_addons.AddonModule.SelectedAddon("otherinfos").Item(myItemString), FontStyle.Bold, False, False, True, myItemString.ToLower)
                Else
                    WriteText(Manage_my_addons.AddonModule.SelectedAddon("otherinfos").Item(myItemString), , , , True)
                End If
            Next myItemString
        End If
        ' Reads the same four settings that the /notes action loads into the notes form. If any
        ' one is non-empty, the personal notes section appears with an inline edit link; otherwise
        ' an add-notes link is written near the bottom.
        Dim myNotes As String = GetSetting(My.Application.Info.AssemblyName, "Notes", Manage_my_addons.AddonModule.SelectedAddon("folder") & ".Notes", "")
        Dim myURL1 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", Manage_my_addons.AddonModule.SelectedAddon("folder") & ".URL1", "")
        Dim myURL2 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", Manage_my_addons.AddonModule.SelectedAddon("folder") & ".URL2", "")
        Dim myURL3 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", Manage_my_addons.AddonModule.SelectedAddon("folder") & ".URL3", "")
        Dim myNotesShown As Boolean = False
        If (myNotes <> "") Or (myURL1 <> "") Or (myURL2 <> "") Or (myURL3 <> "") Then
            WriteText(ControlChars.CrLf & Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes") & " (", System.Drawing.FontStyle.Bold Or FontStyle.Underline)
            AppendLink(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes.edit"), FontStyle.Bold Or FontStyle.Underline, False, , , "/notes")
            WriteText(")", System.Drawing.FontStyle.Bold, , , True)
            If myURL1 <> "" Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes.url") & " 1: ", System.Drawing.FontStyle.Bold)
                WriteText(myURL1, , , , True)
            End If
            If myURL2 <> "" Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes.url") & " 2: ", System.Drawing.FontStyle.Bold)
                WriteText(myURL2, , , , True)
            End If
            If myURL3 <> "" Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes.url") & " 3: ", System.Drawing.FontStyle.Bold)
                WriteText(myURL3, , , , True)
            End If
            If myNotes <> "" Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.persnotes.notes") & ": ", System.Drawing.FontStyle.Bold)
                WriteText(myNotes & ControlChars.CrLf, , , , True)
            End If
            myNotesShown = True
        End If

        ' HideExtInfos is stored as text and converted with CBool, so "True" or "False" in any
        ' case are accepted. A missing value defaults to "False", which shows the extended block.
        If Not CBool(GetSetting(My.Application.Info.AssemblyName, "Settings", "HideExtInfos", "False")) Then
            WriteText(ControlChars.CrLf & Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos"), System.Drawing.FontStyle.Bold Or FontStyle.Underline, , , True)

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.interface") & ": ", System.Drawing.FontStyle.Bold)
            WriteText(Manage_my_addons.AddonModule.SelectedAddon("interface"), , , , True)

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.defaultstate") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("defaultstate") Then
                ' Accepts "1" or "enabled" for on and "0" or "disabled" for off, ignoring case and
                ' outer spaces for the words. Any other value is echoed in quotes between (???)
                ' markers, and a missing key counts as on.
                If (Manage_my_addons.AddonModule.SelectedAddon("defaultstate") = "1") Or (Manage_my_addons.AddonModule.SelectedAddon("defaultstate").ToString.ToLower.Trim = "enabled") Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("On"), , , , True)
                ElseIf (Manage_my_addons.AddonModule.SelectedAddon("defaultstate") = "0") Or (Manage_my_addons.AddonModule.SelectedAddon("defaultstate").ToString.ToLower.Trim = "disabled") Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("Off"), , , , True)
                Else
                    WriteText("(???) " & """" & Manage_my_addons.AddonModule.SelectedAddon("defaultstate") & """" & " (???)", , , , True)
                End If
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("On"), , , , True)
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.loadondemand") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("loadondemand") Then
                ' Parsed the same way as the default state, except that a missing key means No.
                If (Manage_my_addons.AddonModule.SelectedAddon("loadondemand") = "1") Or (Manage_my_addons.AddonModule.SelectedAddon("loadondemand").ToString.ToLower.Trim = "enabled") Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("Yes"), , , , True)
                ElseIf (Manage_my_addons.AddonModule.SelectedAddon("loadondemand") = "0") Or (Manage_my_addons.AddonModule.SelectedAddon("loadondemand").ToString.ToLower.Trim = "disabled") Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
                Else
                    WriteText("(???) " & """" & Manage_my_addons.AddonModule.SelectedAddon("loadondemand") & """" & " (???)", , , , True)
                End If
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
            End If

            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("loadmanagers") Then
                If Manage_my_addons.AddonModule.SelectedAddon("loadmanagerscount") > 0 Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.loadmanagers") & ": ", System.Drawing.FontStyle.Bold)
                    AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "loadmanagers", True)
                End If
            End If

            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("loadmanaged") Then
                If Manage_my_addons.AddonModule.SelectedAddon.Item("loadmanagedcount") > 0 Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.loadmanaged") & ": ", System.Drawing.FontStyle.Bold)
                    AppendDependencyList(Manage_my_addons.AddonHelper.JoinCollection(Manage_my_addons.AddonModule.SelectedAddon("loadmanaged"), ", "), "", True)
                End If
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.loadwith") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.Item("loadwithcount") > 0 Then
                AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "loadwith", True)
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none"), , , , True)
            End If
            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.loadedwith") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.Item("loadedwithcount") > 0 Then
                AppendDependencyList(Manage_my_addons.AddonHelper.JoinCollection(Manage_my_addons.AddonModule.SelectedAddon.Item("loadedwith"), ", "), "", True)
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("none"), , , , True)
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.savedvariables") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("savedvariables") Then
                ' Yes only when the field is present and holds something other than whitespace.
                If Manage_my_addons.AddonModule.SelectedAddon.Item("savedvariables").ToString.Trim <> "" Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("Yes"), , , , True)
                Else
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
                End If
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.savedvariablespercharacter") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("savedvariablespercharacter") Then
                If Manage_my_addons.AddonModule.SelectedAddon.Item("savedvariablespercharacter").ToString.Trim <> "" Then
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("Yes"), , , , True)
                Else
                    WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
                End If
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.libbased") & ": ", System.Drawing.FontStyle.Bold)
            WriteText(Manage_my_addons.AddonColumns.LibBasedColumn.BuildLibBasedText(Manage_my_addons.AddonModule.SelectedAddon, True), , , , True)

            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("packagecontent") Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.packagecontent") & ": ", System.Drawing.FontStyle.Bold)
                AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "packagecontent", True)
            End If
            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("packageparent") Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.packagecontentof") & ": ", System.Drawing.FontStyle.Bold)
                AppendDependencyList(Manage_my_addons.AddonHelper.JoinCollection(Manage_my_addons.AddonModule.SelectedAddon("packageparent"), ", "), "", True)
            End If

            WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.library") & ": ", System.Drawing.FontStyle.Bold)
            If Manage_my_addons.AddonModule.SelectedAddon.Item("islibrary") = True Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("Yes"), , , , True)
            Else
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("No"), , , , True)
            End If

            If Manage_my_addons.AddonModule.SelectedAddon.ContainsKey("x-embeds") Then
                WriteText(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.extinfos.embeds") & ": ", System.Drawing.FontStyle.Bold)
                AppendDependencyList(Manage_my_addons.AddonModule.SelectedAddon, "x-embeds", True)
            End If

            WriteText(ControlChars.CrLf)
        End If
        WriteText(ControlChars.CrLf)

        ' The add-notes link is centered and its trailing space ends the line, so the move and
        ' delete links that follow start on a line of their own.
        If Not myNotesShown Then
            WriteText(" ")
            AppendLink(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.addnotes"), FontStyle.Bold, False, Windows.Forms.HorizontalAlignment.Center, True, "/notes")
            WriteText(" ")
        End If

        ' The move and delete actions are always written last, centered and separated by " / ".
        ' Clicks on them reach the /moveaddon and /deleteaddon cases in MouseDown.
        WriteText(" ")
        AppendLink(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.moveaddon"), FontStyle.Bold, False, Windows.Forms.HorizontalAlignment.Center, , "/moveaddon")
        WriteText(" / ", FontStyle.Bold)
        AppendLink(Manage_my_addons.AddonHelper.LocalStrings.Item("main.addoninfos.deleteaddon"), FontStyle.Bold, False, Windows.Forms.HorizontalAlignment.Center, True, "/deleteaddon")
        WriteText(" ")

    End Sub

End Class
