' Shared plugin state: the language table columns read and the feed file's path under temp.
Imports System.IO

Module modGlobals
    Public Const LangPrefix As String = "plugins.isonwowace."
    Public Const PluginName As String = "IsOnWowace"
    Public oLang As New SortedList

    Public AddonListFile As String = Path.Combine(Path.GetTempPath(), "WowAceUpdater\latest.xml")
End Module
