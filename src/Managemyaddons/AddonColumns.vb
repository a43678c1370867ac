' Builds the set of info columns shown for an addon: a dictionary of named column objects, each a
' clsAddonInfoBase subclass that turns one addon's property table into display text, colours, a
' tag or a click action. Assigning Addon stores the table and hands the same SortedList to every
' column, so that setter must run before any column's ToString, colour or tag method is called.
' The columns read fixed keys such as folder, interface and dependency counts from the table.
' Several also use AddonModule for the install path and the folder-indexed addon list, and all
' localised text comes from AddonHelper.LocalStrings.
Imports MAVPluginBase

Friend Class AddonColumns

   ''' <summary>
   ''' Filled once in the constructor and never changed afterwards; callers look up a column by its
   ''' key, such as "Folder" or "LastMod".
   ''' </summary>
   Private _columns As Dictionary(Of String, clsAddonInfoBase)
   Private _addon As SortedList = New SortedList

   Public ReadOnly Property Columns() As Dictionary(Of String, clsAddonInfoBase)
      Get
         Return Me._columns
      End Get
   End Property

   Public Property Addon() As SortedList
      Set(ByVal value As SortedList)
         ' The table is stored here and then pushed into each column, so that every column reads
         ' from the same SortedList instance.
         Me._addon = value
         ' This loop depends on _columns already being filled, which the constructor guarantees
         ' before any caller can reach the setter.
         For Each kvp As KeyValuePair(Of String, clsAddonInfoBase) In _columns
            kvp.Value.Addon = value
         Next
      End Set
      Get
         Return Me._addon
      End Get
   End Property

   Public Sub New()
      ' Each key may appear only once, because Dictionary.Add throws an ArgumentException on a
      ' duplicate key.
      _columns = New Dictionary(Of String, clsAddonInfoBase)
      Me._columns.Add("AddonName", New AddonNameColumn())
      Me._columns.Add("Folder", New FolderColumn())
      Me._columns.Add("Interface", New InterfaceColumn())
      Me._columns.Add("Deps", New DepsColumn())
      Me._columns.Add("ReDeps", New ReDepsColumn())
      Me._columns.Add("LibBased", New LibBasedColumn())
      Me._columns.Add("Desc", New DescColumn())
      Me._columns.Add("LoD", New LoDColumn())
      Me._columns.Add("LastMod", New LastModColumn())
   End Sub

   ''' <summary>
   ''' The caption, description and display name come from localised strings, as in every column
   ''' below.
   ''' </summary>
   Private Class AddonNameColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.addon")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.addon")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.addon")
      End Sub
      Public Overrides Function ToString() As String
         ' A missing "title" key reads as Nothing, which VB treats as equal to "", so both a
         ' missing and an empty title fall back to the folder name.
         If Not Addon.ContainsKey("title") Or Addon("title") = "" Then
            Return Addon("folder")
         Else
            Return AddonHelper.StripColorCodes(Addon("title"))
         End If
      End Function
   End Class

   Private Class DepsColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.deps")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.deps")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.deps")
         MyBase._canBeColored = True
      End Sub

      ''' <summary>
      ''' Renders "required / optional" when there are optional dependencies. For example, 2
      ''' required and 3 optional give "2 / 3", 2 required and none optional give "2", and zero of
      ''' each gives an empty cell.
      ''' </summary>
      Public Overrides Function ToString() As String
         Dim optDepsCount As Integer = Addon("optdepscount")
         Dim reqDepsCount As Integer = Addon("reqdepscount")

         If optDepsCount > 0 Then
            Return reqDepsCount & " / " & optDepsCount
         ElseIf reqDepsCount > 0 Then
            Return reqDepsCount
         Else
            Return ""
         End If
      End Function

      Public Overrides Function GetBackColor() As System.Drawing.Color
         ' Orange marks an addon with at least one missing required dependency, whatever the
         ' counts shown as text.
         If Addon("reqmissingcount") > 0 Then
            Return Drawing.Color.Orange
         Else
            Return MyBase.GetBackColor
         End If
      End Function
   End Class

   Private Class DescColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.desc")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.desc")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.desc")
      End Sub
      Public Overrides Function ToString() As String
         ' Shows the addon's "notes" value with colour codes removed.
         Return AddonHelper.StripColorCodes(Addon("notes"))
      End Function
   End Class

   Private Class FolderColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.folder")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.folder")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.folder")
         ' Setting this flag enables DoOnclickAction for this column.
         MyBase._useOnClickAction = True
      End Sub

      Public Overrides Function ToString() As String
         Return Addon("folder")
      End Function

      Public Overrides Function DoOnclickAction() As Boolean
         ' Opens the addon's folder through the shell. The parts are joined without a separator
         ' before "Interface", so WowInstallPath has to end with one.
         System.Diagnostics.Process.Start(AddonModule.WowInstallPath & "Interface\AddOns\" & Addon("folder"))
         Return True
      End Function
   End Class

   Private Class InterfaceColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.interface")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.interface")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.interface")
         MyBase._canBeColored = True
      End Sub

      Public Overrides Function ToString() As String
         Return Addon("interface")
      End Function

      ''' <summary>
      ''' The 20000 cutoff matches GetBackColor, so white text only appears on the red background.
      ''' CInt throws if "interface" is not numeric.
      ''' </summary>
      Public Overrides Function GetForeColor() As System.Drawing.Color
         If CInt(Addon("interface")) < 20000 Then
            Return Drawing.Color.White
         Else
            Return MyBase.GetForeColor
         End If
      End Function

      Public Overrides Function GetBackColor() As System.Drawing.Color
         ' Interface values below 20000 get a red background with white text (see GetForeColor).
         ' Otherwise a value lower than AddonHelper.CurrentInterface is orange, a higher one is
         ' yellow, and an equal one keeps the default colour.
         If CInt(Addon("interface")) < 20000 Then
            Return Drawing.Color.Red
         ElseIf CInt(Addon("interface")) < AddonHelper.CurrentInterface Then
            Return Drawing.Color.Orange
         ElseIf CInt(Addon("interface")) > AddonHelper.CurrentInterface Then
            Return Drawing.Color.Yellow
         Else
            Return MyBase.GetBackColor
         End If
      End Function
   End Class

   ''' <summary>
   ''' Shows how long ago the addon's files last changed, as days, weeks, months or a fixed "one
   ''' year or older" text, and colours older addons.
   ''' </summary>
   Private Class LastModColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.lastmod")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.lastmod")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.lastmod")
         ' Setting this flag makes the column supply GetTag, which here returns the unscaled day
         ' count.
         MyBase._useTag = True

         ' Each time this column is built, the "LastMod.Activated" setting in the application's
         ' settings store is written as "False".
         SaveSetting(My.Application.Info.AssemblyName, "Columns", "LastMod.Activated", "False")
      End Sub

      Public Overrides Function GetBackColor() As System.Drawing.Color
         Dim lastModData As LastModInfo = GetLastModInfo()
         ' TotalDays is 999 when no date could be found, so unknown ages also get the orange
         ' background.
         If lastModData.TotalDays >= 365 Then
            Return Drawing.Color.Orange
         ElseIf lastModData.TotalDays >= 150 Then
            Return Drawing.Color.Yellow
         Else
            Return MyBase.GetBackColor
         End If
      End Function

      Public Overrides Function ToString() As String
         Dim lastModData As LastModInfo = GetLastModInfo()

         ' A negative Amount marks the unknown and year-or-older cases, whose unit text stands
         ' alone without a number.
         If lastModData.Amount < 0 Then
            Return lastModData.Unit
         ElseIf lastModData.Amount = 0 Then
            Return AddonHelper.LocalStrings("infocolumns.lastmod.today")
         Else
            Return lastModData.Amount.ToString & " " & lastModData.Unit
         End If
      End Function

      ''' <summary>
      ''' Amount is the rounded figure shown in the chosen unit, TotalDays is the raw day count, and
      ''' Unit is the localised unit or status text.
      ''' </summary>
      Private Structure LastModInfo
         Public Amount As Long
         Public TotalDays As Long
         Public Unit As String
      End Structure

      Private _cachedInfo As LastModInfo
      Private _isCached As Boolean

      ''' <summary>
      ''' Finds the newest write time among the addon's files and converts its age into a display
      ''' amount and unit.
      ''' </summary>
      Private Function GetLastModInfo() As LastModInfo
         If _isCached Then
            Return _cachedInfo
         End If

         ' The trailing separator makes folderPath.Length cut each file path down to its part
         ' relative to the addon folder.
         Dim folderPath As String = AddonModule.WowInstallPath & "Interface\AddOns\" & Addon("folder") & "\"
         Dim daysSinceLastMod As Long
         Dim lastMod As Date = Nothing
         ' Scans every file in all subfolders. If the folder does not exist, Directory.GetFiles
         ' throws.
         For Each file As String In System.IO.Directory.GetFiles(folderPath, "*", System.IO.SearchOption.AllDirectories)
            If Not file.Substring(folderPath.Length).ToLower.TrimStart(IO.Path.DirectorySeparatorChar).StartsWith("libs" & IO.Path.DirectorySeparatorChar) Or CBool(Addon("islibrary")) Then
               Dim lMod As Date = System.IO.File.GetLastWriteTime(file)
               If lMod > lastMod Then lastMod = lMod
            End If
         Next
         ' lastMod starts as Nothing, which is Date.MinValue, so it only changes if at least one
         ' file is counted.
         daysSinceLastMod = DateDiff(DateInterval.Day, lastMod, Date.Now)
         ' totalDays keeps the unscaled day count, so the colour thresholds and the tag use the real
         ' age even after the shown amount becomes months or weeks.
         Dim totalDays As Long = daysSinceLastMod
         Dim unitText As Object = AddonHelper.LocalStrings("infocolumns.lastmod.days")
         ' No counted file leaves lastMod at Date.MinValue. That case shows "unknown", with Amount
         ' -1 and TotalDays 999.
         If lastMod = Nothing Then
            unitText = AddonHelper.LocalStrings("infocolumns.lastmod.unknown")
            daysSinceLastMod = -1
            totalDays = 999
         ElseIf daysSinceLastMod >= 365 Then
            unitText = AddonHelper.LocalStrings("infocolumns.lastmod.oneyearorolder")
            daysSinceLastMod = -1
         ElseIf daysSinceLastMod >= 30 Then
            unitText = AddonHelper.LocalStrings("infocolumns.lastmod.months")
            ' Assigning the Double to a Long rounds it. For example, 50 days gives 50 / 30.0 ≈
            ' 1.67, which is stored as 2 months.
            daysSinceLastMod = daysSinceLastMod / 30.0
         ElseIf daysSinceLastMod >= 7 Then
            unitText = AddonHelper.LocalStrings("infocolumns.lastmod.weeks")
            ' For example, 10 days gives 10 / 7.0 ≈ 1.43, which is stored as 1 week. Fewer than 7
            ' days keep the day count and the "days" unit.
            daysSinceLastMod = daysSinceLastMod / 7.0
         End If

         Dim info As LastModInfo
         info.Amount = daysSinceLastMod
         info.TotalDays = totalDays
         info.Unit = unitText
         Me._cachedInfo = info
         Return info
      End Function

      ''' <summary>
      ''' Returns the raw day count, 999 when unknown, rather than the scaled amount shown as text.
      ''' </summary>
      Public Overrides Function GetTag() As Object
         Return GetLastModInfo.TotalDays
      End Function
   End Class

   ''' <summary>
   ''' Describes how an addon relates to the library frameworks it is flagged with ("isace2",
   ''' "isace3", "isrock") or reaches through its first required dependency.
   ''' </summary>
   Friend Class LibBasedColumn
      Inherits clsAddonInfoBase

      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.libbased")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.libbased")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.libbased")
         MyBase._canBeColored = True
      End Sub

      Public Overrides Function ToString() As String
         Return BuildLibBasedText(Addon)
      End Function

      ''' <summary>
      ''' All three coloured cases apply only when the addon carries none of the three framework
      ''' flags itself. No framework dependency gives orange. A dependent, lib-only or self-package
      ''' relation gives yellow. Membership in a framework package gives green-yellow.
      ''' </summary>
      Public Overrides Function GetBackColor() As System.Drawing.Color
         Dim depKind As LibBasedKind = GetLibBasedKind(Addon)

         If Addon("isace2") = False And Addon("isace3") = False And Addon("isrock") = False _
          And depKind = LibBasedKind.NoneKind Then
            Return Drawing.Color.Orange
         ElseIf Addon("isace2") = False And Addon("isace3") = False And Addon("isrock") = False _
          And depKind <> LibBasedKind.Ace2Package And depKind <> LibBasedKind.RockPackage And depKind <> LibBasedKind.Ace3Package Then
            Return Drawing.Color.Yellow
         ElseIf Addon("isace2") = False And Addon("isace3") = False And Addon("isrock") = False _
          And (depKind = LibBasedKind.Ace2Package Or depKind = LibBasedKind.RockPackage Or depKind = LibBasedKind.Ace3Package) Then
            Return Drawing.Color.GreenYellow
         Else
            Return MyBase.GetBackColor
         End If
      End Function

      ''' <summary>
      ''' Shared, so it can build the text for any addon table, not only the one bound to this
      ''' column. With verbose, the short bracket tags become localised phrases and the " [L]"
      ''' library marker is dropped.
      ''' </summary>
      Friend Shared Function BuildLibBasedText(ByVal addonInfo As SortedList, Optional verbose As Boolean = False) As String
         Dim libText As String = AddonHelper.LocalStrings("None")
         Dim packTxt As Object = " [P]"
         If verbose Then packTxt = " " & AddonHelper.LocalStrings("infocolumns.libbased.ispackage")
         Dim packA2 As Object = " [PA2]"
         Dim packA3 As Object = " [PA3]"
         Dim packRock As Object = " [PR]"
         If verbose Then
            packA2 = " " & AddonHelper.LocalStrings("infocolumns.libbased.ispackage.other.ace2")
            packA3 = " " & AddonHelper.LocalStrings("infocolumns.libbased.ispackage.other.ace3")
            packRock = " " & AddonHelper.LocalStrings("infocolumns.libbased.ispackage.other.rock")
         End If
         ' The addon's own flags take priority. The dependency kind only adds a package suffix, or
         ' a guessed framework marked with "?" when no flag is set.
         Dim depKind As LibBasedKind = GetLibBasedKind(addonInfo)

         If addonInfo("isace2") = True And addonInfo("isrock") = True Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace2") & " / " & AddonHelper.LocalStrings("infocolumns.libbased.librock")
            If depKind = LibBasedKind.Ace2Package Or depKind = LibBasedKind.RockPackage Then
               libText &= packTxt
            End If
         ElseIf addonInfo("isace2") = True Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace2")
            If depKind = LibBasedKind.Ace2Package Then
               libText &= packTxt
            ElseIf depKind = LibBasedKind.RockPackage Then
               ' For example, an addon flagged isace2 whose first dependency is a rock package
               ' becomes the ace2 text followed by " [PR]".
               libText &= packRock
            End If
         ElseIf addonInfo("isace3") = True Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace3")
            If depKind = LibBasedKind.Ace3Package Then
               libText &= packTxt
            ElseIf depKind = LibBasedKind.RockPackage Then
               libText &= packRock
            End If
         ElseIf addonInfo("isrock") = True Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.librock")
            If depKind = LibBasedKind.RockPackage Then
               libText &= packTxt
            ElseIf depKind = LibBasedKind.Ace2Package Then
               libText &= packA2
            ElseIf depKind = LibBasedKind.Ace3Package Then
               libText &= packA3
            End If
         ElseIf depKind = LibBasedKind.Ace2Package Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace2") & "?" & packTxt
         ElseIf depKind = LibBasedKind.Ace2Dependent Or depKind = LibBasedKind.Ace2LibOnly Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace2") & "?"
         ElseIf depKind = LibBasedKind.Ace3Package Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace3") & "?" & packTxt
         ElseIf depKind = LibBasedKind.Ace3Dependent Or depKind = LibBasedKind.Ace3LibOnly Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.ace3") & "?"
         ElseIf depKind = LibBasedKind.RockPackage Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.rock") & "?" & packTxt
         ElseIf depKind = LibBasedKind.RockDependent Or depKind = LibBasedKind.RockLibOnly Then
            libText = AddonHelper.LocalStrings("infocolumns.libbased.rock") & "?"
         End If

         ' An addon flagged as a library gets " [L]", but only in the short form.
         If Not verbose And addonInfo("islibrary") = True Then libText &= " [L]"
         Return libText
      End Function

      ''' <summary>
      ''' Classifies the addon by its first required dependency only. The result depends on whether
      ''' that dependency is known, whether it has a package list naming this addon, and which
      ''' framework flag it carries.
      ''' </summary>
      Private Shared Function GetLibBasedKind(ByVal addonInfo As SortedList) As LibBasedKind
         If addonInfo.ContainsKey("requireddeps") Then
            Dim reqDep As String = addonInfo("requireddeps").ToString
            ' For example, ",Foo,Bar," becomes "Foo,Bar,", so the first split entry below is
            ' "Foo".
            If reqDep.StartsWith(",") And reqDep.EndsWith(",") Then
               reqDep = reqDep.Substring(1, reqDep.Length - 1).Trim
            End If
            Dim reqDeps() As String = reqDep.Split(",")
            Dim refAddon As SortedList
            reqDep = reqDeps(0)
            ' A dependency that is not among the known addon folders gives NoneKind.
            If AddonModule.AddonsByFolder.ContainsKey(reqDep) Then
               refAddon = AddonModule.AddonsByFolder(reqDep)
               If refAddon.ContainsKey("packagecontent") Then
                  ' The package list is matched case-insensitively with commas around the folder
                  ' name, so "Foo" does not match inside "FooBar".
                  If refAddon("packagecontent").ToString.ToLower.Contains("," & addonInfo("folder").ToString.ToLower & ",") Then
                     If refAddon("isace2") Then
                        Return LibBasedKind.Ace2Package
                     ElseIf refAddon("isace3") Then
                        Return LibBasedKind.Ace3Package
                     ElseIf refAddon("isrock") Then
                        Return LibBasedKind.RockPackage
                     Else
                        ' The dependency packages this addon but carries no framework flag.
                        Return LibBasedKind.SelfPackage
                     End If
                  Else
                     If refAddon("isace2") Then
                        Return LibBasedKind.Ace2LibOnly
                     ElseIf refAddon("isace3") Then
                        Return LibBasedKind.Ace3LibOnly
                     ElseIf refAddon("isrock") Then
                        Return LibBasedKind.RockLibOnly
                     Else
                        Return LibBasedKind.NoneKind
                     End If
                  End If
               Else
                  ' The dependency has no package list, so the addon just depends on it.
                  If refAddon("isace2") Then
                     Return LibBasedKind.Ace2Dependent
                  ElseIf refAddon("isace3") Then
                     Return LibBasedKind.Ace3Dependent
                  ElseIf refAddon("isrock") Then
                     Return LibBasedKind.RockDependent
                  Else
                     Return LibBasedKind.NoneKind
                  End If
               End If
            Else
               Return LibBasedKind.NoneKind
            End If
         Else
            Return LibBasedKind.NoneKind
         End If
      End Function

      Private Enum LibBasedKind
         NoneKind = 0
         Ace2Package = 1
         Ace2LibOnly = 129
         Ace2Dependent = 257
         RockPackage = 2
         RockLibOnly = 130
         RockDependent = 132
         Ace3Package = 4
         Ace3LibOnly = 140
         Ace3Dependent = 141
         SelfPackage = 3
      End Enum

   End Class

   ''' <summary>
   ''' Shows the load-on-demand state of an addon and whether load managers are involved. A library
   ''' that is not load-on-demand gets a yellow background.
   ''' </summary>
   Private Class LoDColumn
      Inherits clsAddonInfoBase

      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.lod")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.lod")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.lod")
      End Sub

      Private Enum LoDState
         LoadManaged = 1
         EnabledLib = 2
         Enabled = 3
         Disabled = 4
         DisabledLib = 5
         Undetermined = -1
      End Enum

      Public Overrides Function GetBackColor() As System.Drawing.Color
         Dim state As LoDState = GetLoDState()
         If state = LoDState.DisabledLib Then
            Return Drawing.Color.Yellow
         Else
            Return MyBase.GetBackColor
         End If
      End Function

      Public Overrides Function ToString() As String
         Dim returntext As String
         ' Undetermined, and any value not listed, is shown as "???".
         Select Case GetLoDState()
            Case LoDState.LoadManaged
               returntext = AddonHelper.LocalStrings("infocolumns.lod.loadmanaged")
            Case LoDState.Disabled
               returntext = AddonHelper.LocalStrings("infocolumns.lod.no")
            Case LoDState.DisabledLib
               returntext = AddonHelper.LocalStrings("infocolumns.lod.no_lib")
            Case LoDState.Enabled
               returntext = AddonHelper.LocalStrings("infocolumns.lod.yes")
            Case LoDState.EnabledLib
               returntext = AddonHelper.LocalStrings("infocolumns.lod.yes_lib")
            Case Else
               returntext = "???"
         End Select

         ' The load-manager note is appended after the state text and joined with "; " whenever
         ' the state text is not empty.
         If Addon("loadmanagedcount") > 0 Then
            If returntext <> "" Then returntext &= "; "
            returntext &= AddonHelper.LocalStrings("infocolumns.lod.loadmanager")
         End If
         Return returntext
      End Function

      ''' <summary>
      ''' Checks in a fixed order: any load manager wins first, then the "loadondemand" value, and a
      ''' missing value counts as disabled.
      ''' </summary>
      Private Function GetLoDState() As LoDState
         If CInt(Addon("loadmanagerscount")) > 0 Then
            Return LoDState.LoadManaged
         ElseIf Addon.ContainsKey("loadondemand") Then
            ' Accepts "1" or "enabled" in any case with surrounding spaces. "0" or "disabled" is
            ' checked next, and any other value is undetermined.
            If Addon("loadondemand") = "1" Or Addon("loadondemand").ToString.ToLower.Trim = "enabled" Then
               If Addon("islibrary") Then
                  Return LoDState.EnabledLib
               Else
                  Return LoDState.Enabled
               End If
            ElseIf Addon("loadondemand") = "0" Or Addon("loadondemand").ToString.ToLower.Trim = "disabled" Then
               If Addon("islibrary") Then
                  Return LoDState.DisabledLib
               Else
                  Return LoDState.Disabled
               End If
            Else
               Return LoDState.Undetermined
            End If
         Else
            If Addon("islibrary") Then
               Return LoDState.DisabledLib
            Else
               Return LoDState.Disabled
            End If
         End If
      End Function

   End Class

   ''' <summary>
   ''' Shows how many addons depend on this one, with the required count first and the optional
   ''' count second.
   ''' </summary>
   Private Class ReDepsColumn
      Inherits clsAddonInfoBase
      Public Sub New()
         MyBase._columnCaption = AddonHelper.LocalStrings("infocolumns.headertitles.redeps")
         MyBase._description = AddonHelper.LocalStrings("infocolumns.descriptions.redeps")
         MyBase._displayName = AddonHelper.LocalStrings("infocolumns.displaynames.redeps")
         MyBase._canBeColored = True
      End Sub

      Public Overrides Function ToString() As String
         Dim reoptDepsCount As Integer = Addon("reoptdepscount")
         Dim reDepsCount As Integer = Addon("redepscount")

         ' A library that no addon depends on shows "0" instead of an empty cell. GetBackColor
         ' marks the same case in orange.
         If reoptDepsCount = 0 And reDepsCount = 0 And Addon("islibrary") = True Then
            Return "0"
         ElseIf reoptDepsCount > 0 Then
            ' For example, 1 required and 4 optional reverse dependencies give "1 / 4".
            Return reDepsCount & " / " & reoptDepsCount
         ElseIf reDepsCount > 0 Then
            Return reDepsCount
         Else
            Return ""
         End If
      End Function

      Public Overrides Function GetBackColor() As System.Drawing.Color
         ' Uses the same three conditions as the "0" case in ToString.
         If Addon("reoptdepscount") = 0 And Addon("redepscount") = 0 And Addon("islibrary") = True Then
            Return Drawing.Color.Orange
         Else
            Return MyBase.GetBackColor
         End If
      End Function
   End Class

End Class
