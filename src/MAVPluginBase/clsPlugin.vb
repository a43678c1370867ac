''' <summary>
''' A plug-in as PluginLoader sees it: found as MAVPlugin_X.ActualPlugin in MAVPlugin_X.dll,
''' tested with TestInterfaceNum, given the language strings in Lang and, when enabled, started
''' with LoadPlugin, after which its ColumnInfos become columns of the list.
''' </summary>
Public MustInherit Class clsPlugin
    ''' <summary>
    ''' The plug-in interface this library implements.
    ''' </summary>
    Public Const InterfaceNumber As Integer = 100

    Private _lang As New SortedList
    Private _columnInfos As New Dictionary(Of String, clsAddonInfoBase)
    Private _loaded As Boolean = False

    Public MustOverride ReadOnly Property Name() As String
    Public MustOverride ReadOnly Property ShortDescription() As String
    Public MustOverride ReadOnly Property Description() As String
    Public MustOverride ReadOnly Property Version() As Integer

    Public Property Lang() As SortedList
        Get
            Return _lang
        End Get
        Set(ByVal value As SortedList)
            _lang = value
        End Set
    End Property

    Public ReadOnly Property ColumnInfos() As Dictionary(Of String, clsAddonInfoBase)
        Get
            Return _columnInfos
        End Get
    End Property

    Public ReadOnly Property Loaded() As Boolean
        Get
            Return _loaded
        End Get
    End Property

    Public Overridable Sub LoadPlugin()
        _loaded = True
    End Sub

    ''' <summary>
    ''' True when the program speaks the interface this library implements.
    ''' </summary>
    Public Overridable Function TestInterfaceNum(ByVal interfaceNum As Integer) As Boolean
        Return interfaceNum = InterfaceNumber
    End Function
End Class
