''' <summary>
''' Fills a character picker and a mode picker with localized entries when the form loads. It then
''' lists every .lua file in the account-level SavedVariables folder and in each character's
''' SavedVariables folder. The picker scan and findVars walk the same AccountPath layout, where
''' realm folders hold character folders. Character labels take the form "character @ realm".
''' </summary>
Friend Class SavedVarsForm

    Private Sub SavedVarsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CharSelectCombo.Items.Clear()
        CharSelectCombo.Items.Add(AddonHelper.LocalStrings("main.charselect.allchars"))

        CharSelectModeCombo.Items.Clear()
        CharSelectModeCombo.Items.Add(AddonHelper.LocalStrings("savedvars.mode1"))
        CharSelectModeCombo.Items.Add(AddonHelper.LocalStrings("savedvars.mode2"))
        CharSelectModeCombo.Items.Add(AddonHelper.LocalStrings("savedvars.mode3"))
        CharSelectModeCombo.Items.Add(AddonHelper.LocalStrings("savedvars.mode4"))


        CharSelectGroup.Text = AddonHelper.LocalStrings("main.charselect.boxtitle")
        ShowLabel.Text = AddonHelper.LocalStrings("main.charselect.lblshow")
        ShowButton.Text = AddonHelper.LocalStrings("main.charselect.btnshow")


        ' Each subfolder of AccountPath except SavedVariables is treated as a realm, and its
        ' subfolders are treated as characters.
        Dim dirs() As String = IO.Directory.GetDirectories(AddonModule.AccountPath)
        Dim dir As String
        Dim chars() As String
        Dim char1 As String

        For Each dir In dirs
            dir = IO.Path.GetFileName(dir)
            ' The comparison ignores case, so any casing of the shared SavedVariables folder is
            ' kept out of the character picker.
            If dir.ToLower <> "savedvariables" Then
                chars = IO.Directory.GetDirectories(AddonModule.AccountPath & "\" & dir)

                For Each char1 In chars
                    ' Only folders that contain AddOns.txt count as characters; for example,
                    ' AccountPath\RealmA\Bob\AddOns.txt yields the entry "Bob @ RealmA".
                    If IO.File.Exists(char1 & "\AddOns.txt") Then
                        char1 = IO.Path.GetFileName(char1)
                        char1 = char1 & " @ " & dir
                        CharSelectCombo.Items.Add(char1)
                    End If

                Next
            End If

        Next

        ' Runs after both pickers are filled, and only appends rows to SavedVarsList.
        findVars()

    End Sub

    Private Sub findVars()
        Dim dirs() As String = IO.Directory.GetDirectories(AddonModule.AccountPath)
        Dim dir As String
        Dim chars() As String
        Dim char1 As String
        Dim src As String

        For Each dir In dirs
            dir = IO.Path.GetFileName(dir)

            ' The account-wide folder is listed under the localized global label instead of a
            ' character label.
            If dir.ToLower = "savedvariables" Then
                showSavedVars(AddonModule.AccountPath & "\" & dir, AddonHelper.LocalStrings("savedvars.globalsavedvars"))

            Else
                chars = IO.Directory.GetDirectories(AddonModule.AccountPath & "\" & dir)

                For Each char1 In chars
                    ' src keeps the full path because char1 is reduced to its display label below.
                    src = char1
                    ' Unlike the picker scan, this includes any character folder that has a
                    ' SavedVariables subfolder, whether or not AddOns.txt exists.
                    If IO.Directory.Exists(src & "\SavedVariables") Then
                        char1 = IO.Path.GetFileName(char1)
                        char1 = char1 & " @ " & dir
                        showSavedVars(src & "\SavedVariables", char1)
                    End If
                Next

            End If

        Next

    End Sub

    Private Sub showSavedVars(ByVal src As String, ByVal char1 As String)
        ' Only the top level of src is searched, so .lua files in nested folders are not listed.
        Dim files() As String = IO.Directory.GetFiles(src, "*.lua")
        Dim file As String

        For Each file In files
            file = IO.Path.GetFileName(file)
            ' Each row is the file name, a tab, and the owner label; for example, "Foo.lua", a
            ' tab, then "Bob @ RealmA".
            SavedVarsList.Items.Add(file & vbTab & char1)
        Next

    End Sub

End Class
