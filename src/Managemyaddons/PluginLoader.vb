' Finds plug-in DLLs named MAVPlugin_*.dll in the application directory and uses per-plug-in
' registry values (Status, LastMod) to decide whether each must be retested, is rejected or is
' activated. Each accepted file's ActualPlugin class is created and kept under its file name.
' LoadPlugins must run first, because it creates the dictionary that StartPlugins and
' RegisterPluginColumns iterate. StartPlugins starts those whose Status reads as True, and
' RegisterPluginColumns then merges the columns of loaded plug-ins into
' AddonModule.ColumnData.Columns.
Imports MAVPluginBase

Friend Class PluginLoader
    ''' <summary>
    ''' A plug-in whose TestInterfaceNum returns False for this value gets Status "-1" and is not
    ''' loaded.
    ''' </summary>
    Const PluginInterfaceNumber As Integer = 100

    Private dictPlugins As Generic.Dictionary(Of String, clsPlugin)

    Public ReadOnly Property Plugins() As Generic.Dictionary(Of String, clsPlugin)
        Get
            Return dictPlugins
        End Get
    End Property

    Public Sub LoadPlugins()
        Dim strPluginName As String
        Dim blnActivated As Boolean
        Dim fiPluginFile As System.IO.FileInfo
        Dim objActualPlugin As clsPlugin
        Dim strClass As String
        Dim strStatus As String
        Dim datLastwrite As DateTime
        Dim blnDoQuery As Boolean
        ' The dictionary is replaced on each call, so plug-ins from an earlier load are dropped.
        dictPlugins = New Generic.Dictionary(Of String, clsPlugin)

        For Each tempfile As String In IO.Directory.GetFiles(AddonModule.AppDirectory, "MAVPlugin_*.dll")
            fiPluginFile = New System.IO.FileInfo(tempfile)
            strPluginName = IO.Path.GetFileNameWithoutExtension(fiPluginFile.FullName)
            blnDoQuery = False
            blnActivated = False
            strStatus = GetSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", "")
            datLastwrite = DateTime.MinValue

            Select Case strStatus
                Case ""
                    blnDoQuery = True
                    SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", "0")
                Case "1", "True", "0", "False", "-1"
                    ' A file time that differs from the stored LastMod forces a new test. An
                    ' unreadable LastMod does not. Both are compared as stored, to the second.
                    If DateTime.TryParse(GetSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "LastMod", ""), datLastwrite) Then
                        If datLastwrite.ToString <> fiPluginFile.LastWriteTime.ToString Then
                            blnDoQuery = True
                        End If
                    End If

                    ' A rejected plug-in stays skipped until its file changes, and then starts
                    ' disabled.
                    If strStatus = "-1" And blnDoQuery = False Then Continue For
                    ' VB string conversion reads "1" and "True" as True and "0" and "False" as
                    ' False; "-1" would read as True, so it is forced to False here.
                    blnActivated = CType(strStatus, Boolean) And strStatus <> "-1"
            End Select
            ' LastMod is stored before testing, so a file that was just rejected is not retested
            ' on the next run unless its write time changes again.
            SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "LastMod", fiPluginFile.LastWriteTime.ToString)
            strClass = IO.Path.GetFileNameWithoutExtension(fiPluginFile.FullName) & ".ActualPlugin"
            If blnDoQuery Then
                Try
                    Dim oh As System.Runtime.Remoting.ObjectHandle
                    ' This instance only runs the test and is then discarded; any exception, such
                    ' as a missing ActualPlugin class or a failed cast, marks the file as
                    ' rejected.
                    oh = Activator.CreateInstanceFrom(fiPluginFile.FullName, strClass)
                    objActualPlugin = CType(oh.Unwrap(), clsPlugin)
                    If objActualPlugin.TestInterfaceNum(PluginInterfaceNumber) = False Then
                        SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", "-1")
                        Continue For
                    Else
                        ' After a retest, Status is always written as "True" or "False", even if
                        ' it was "1" or "0" before.
                        SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", blnActivated.ToString)
                    End If
                Catch
                    SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", "-1")
                    Continue For
                End Try
            End If

            Dim ohf As System.Runtime.Remoting.ObjectHandle
            ' A fresh instance is created for use. This call is outside the Try, so an exception
            ' here leaves LoadPlugins.
            ohf = Activator.CreateInstanceFrom(fiPluginFile.FullName, strClass)
            objActualPlugin = CType(ohf.Unwrap(), clsPlugin)
            objActualPlugin.Lang = AddonHelper.LocalStrings

            dictPlugins.Add(strPluginName, objActualPlugin)
        Next
    End Sub


    Public Sub StartPlugins()
        Dim kvp As Generic.KeyValuePair(Of String, MAVPluginBase.clsPlugin)
        Dim objActualPlugin As MAVPluginBase.clsPlugin
        Dim strPluginName As String
        Dim strStatus As String

        For Each kvp In dictPlugins
            strPluginName = kvp.Key
            objActualPlugin = kvp.Value

            strStatus = GetSetting(My.Application.Info.AssemblyName, "Plugins\" & strPluginName, "Status", "")

            ' Each failure is reported in its own message box, and the loop goes on to start the
            ' remaining plug-ins.
            If CType(strStatus, Boolean) = True Then
                Try
                    objActualPlugin.LoadPlugin()

                Catch ex As Exception
                    MsgBox(String.Format(AddonHelper.LocalStrings.Item("plugins.messages.loaderror"), strPluginName) & " " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        Next

    End Sub

    Public Sub RegisterPluginColumns()
        For Each plugin As MAVPluginBase.clsPlugin In dictPlugins.Values
            If plugin.Loaded Then
                For Each kvp As Generic.KeyValuePair(Of String, MAVPluginBase.clsAddonInfoBase) In plugin.ColumnInfos
                    ' The first plug-in to register a key keeps it, in dictionary enumeration
                    ' order, and later duplicates are ignored.
                    If AddonModule.ColumnData.Columns.ContainsKey(kvp.Key) = False Then
                        AddonModule.ColumnData.Columns.Add(kvp.Key, kvp.Value)
                    End If
                Next
            End If

        Next
    End Sub


End Class
