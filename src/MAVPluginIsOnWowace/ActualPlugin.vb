' Registers the IsOnWowace column with the host, but only when the feed file exists at
' AddonListFile; otherwise loading throws a localized error naming that path.
Imports MAVPluginBase
Imports System.IO

Public Class ActualPlugin
    Inherits clsPlugin


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "IsOnWowace"
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return Lang("plugins.isonwowace.shortdescription")
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Lang("plugins.isonwowace.description")
        End Get
    End Property

    Public Overrides ReadOnly Property Version() As Integer
        Get
            Return "1.00"
        End Get
    End Property

    Public Overrides Sub LoadPlugin()
        If File.Exists(AddonListFile) Then
            MyBase.LoadPlugin()
            ' The column's constructor reads its description from oLang, so the table is copied
            ' here before the column is created.
            oLang = Lang
            ColumnInfos.Add("IsOnWowace", New clsActualColumn)

        Else
            Throw New Exception(String.Format(Lang("plugins.isonwowace.error"), AddonListFile))
        End If
    End Sub

End Class
