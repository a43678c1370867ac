' Turns each add-on's folder name into a localized cell text by searching the cached feed XML.
' ToString hands the folder to GetAddonState, which loads the feed on first use through
' LoadAddonList and queries it with XPath literals built by XPathLiteral. The document, namespace
' manager and loaded flag are kept per instance.
Imports MAVPluginBase


Public Class clsActualColumn
    Inherits clsAddonInfoBase

    ''' <summary>
    ''' Outcome of one lookup; ToString maps each value to its own text key.
    ''' </summary>
    Private Enum AddonState
        No = -1
        Yes = 1
        Contained = 2
        Other = 9
    End Enum

    Private _lang As New SortedList
    Private _blLoaded As Boolean = False
    Private _lPackageCont As SortedList
    Private _lWowaceAddons As SortedList
    Private _xmlDoc As Xml.XmlDocument
    Private _xmlNsMan As Xml.XmlNamespaceManager

    Public Sub New()


        _columnCaption = "IsOnWowace"
        _description = oLang("plugins.isonwowace.coldesc")
        _displayName = "IsOnWowace"

    End Sub

    Public Overrides Function ToString() As String
        Dim sFolder As String = Me.Addon("folder")
        Select Case GetAddonState(sFolder)
            Case AddonState.No
                Return oLang("plugins.isonwowace.no")
            Case AddonState.Other
                Return oLang("plugins.isonwowace.other")
            Case AddonState.Yes
                Return oLang("plugins.isonwowace.yes")
            Case AddonState.Contained
                Return oLang("plugins.isonwowace.yes_contained")
            Case Else
                Return "???"
        End Select
    End Function

    ''' <summary>
    ''' Quotes a value as an XPath string literal; an apostrophe cannot sit inside single quotes, so
    ''' it's becomes concat('it', "'", 's'), while Foo simply becomes 'Foo'.
    ''' </summary>
    Private Shared Function XPathLiteral(ByVal sValue As String) As String
        If sValue Is Nothing OrElse Not sValue.Contains("'") Then Return "'" & sValue & "'"
        Return "concat('" & sValue.Replace("'", "', ""'"", '") & "')"
    End Function

    ''' <summary>
    ''' Checks in a fixed order and the first hit wins: an item title equal to the folder gives Yes,
    ''' a wowaddon:provides entry gives Contained, any non-empty saved URL note gives Other,
    ''' otherwise No.
    ''' </summary>
    Private Function GetAddonState(ByVal sAddon As String) As AddonState
        If Not _blLoaded Then LoadAddonList()

        Dim xmlN As Xml.XmlNode = _xmlDoc.SelectSingleNode("//channel/item/title[.=" & XPathLiteral(sAddon) & "]")
        If Not IsNothing(xmlN) Then Return AddonState.Yes
        xmlN = Nothing

        xmlN = _xmlDoc.SelectSingleNode("//channel/item/wowaddon:provides[.=" & XPathLiteral(sAddon) & "]", _xmlNsMan)
        If Not IsNothing(xmlN) Then Return AddonState.Contained


        Dim sAddonSettingsURL1 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", sAddon & ".URL1", "")
        Dim sAddonSettingsURL2 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", sAddon & ".URL2", "")
        Dim sAddonSettingsURL3 As String = GetSetting(My.Application.Info.AssemblyName, "Notes", sAddon & ".URL3", "")

        If Not sAddonSettingsURL1 = "" Or Not sAddonSettingsURL2 = "" Or Not sAddonSettingsURL3 = "" Then Return AddonState.Other

        Return AddonState.No
    End Function

    Private Sub LoadAddonList()
        If _blLoaded Then Return

        ' Set before loading, so a load that throws is never retried; later lookups then search an
        ' empty document and fall through to the saved notes.
        _blLoaded = True

        _lPackageCont = New SortedList
        _lWowaceAddons = New SortedList

        _xmlDoc = New Xml.XmlDocument
        _xmlDoc.XmlResolver = Nothing
        ' The prefix is registered before the load, so it resolves after a failed load too.
        _xmlNsMan = New Xml.XmlNamespaceManager(_xmlDoc.NameTable)
        _xmlNsMan.AddNamespace("wowaddon", "http://www.wowace.com/xmlns/wowaddon/")

        _xmlDoc.Load(AddonListFile)
    End Sub

End Class
