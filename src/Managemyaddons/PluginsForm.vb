Friend Class PluginsForm

    ''' <summary>
    ''' The keys under Plugins\ in the order of the list entries.
    ''' </summary>
    Private pluginKeys As New List(Of String)

    Private Sub PluginsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AddonHelper.LocalStrings("plugins.title")
        HintLabel.Text = AddonHelper.LocalStrings("plugins.restart")
        OkButton.Text = AddonHelper.LocalStrings("plugins.btnok")
        DismissButton.Text = AddonHelper.LocalStrings("plugins.btncancel")
        InfoLabel.Text = ""

        PluginList.Items.Clear()
        pluginKeys.Clear()
        For Each kvp As KeyValuePair(Of String, MAVPluginBase.clsPlugin) In AddonModule.Store.Plugins
            pluginKeys.Add(kvp.Key)
            ' Checked where the stored status converts to True, as PluginLoader.StartPlugins reads it.
            PluginList.Items.Add(kvp.Value.Name & " - " & kvp.Value.ShortDescription, CType(GetSetting(My.Application.Info.AssemblyName, "Plugins\" & kvp.Key, "Status", "False"), Boolean))
        Next
    End Sub

    Private Sub PluginList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PluginList.SelectedIndexChanged
        If PluginList.SelectedIndex < 0 Then Return
        Dim plugin As MAVPluginBase.clsPlugin = AddonModule.Store.Plugins(pluginKeys(PluginList.SelectedIndex))
        InfoLabel.Text = plugin.Description & vbCrLf & String.Format(AddonHelper.LocalStrings("plugins.version"), plugin.Version)
    End Sub

    ''' <summary>
    ''' Stores each status as True or False; PluginLoader.StartPlugins reads it at the next start.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        For i As Integer = 0 To pluginKeys.Count - 1
            SaveSetting(My.Application.Info.AssemblyName, "Plugins\" & pluginKeys(i), "Status", PluginList.GetItemChecked(i).ToString)
        Next
        Me.Close()
    End Sub
End Class
