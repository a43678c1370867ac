''' <summary>
''' Stellt eine Spalte dar.
''' </summary>
Friend Class ColumnSetting
    ''' <summary>
    ''' Only the title is held in memory; width and activation are read from and written to the
    ''' registry on every access, keyed by the title.
    ''' </summary>
    Private _colTitle As String
    Public Sub New(ByVal tcolTitle As String)
        _colTitle = tcolTitle
    End Sub

    ''' <summary>
    ''' Constructors that take a width or activation value write it to the registry at once,
    ''' replacing any value saved for this title.
    ''' </summary>
    Public Sub New(ByVal tcolTitle As String, ByVal tintcolWidth As Integer)
        _colTitle = tcolTitle
        Width = tintcolWidth
    End Sub

    Public Sub New(ByVal tcolTitle As String, ByVal tintcolWidth As Integer, ByVal tblncolActivated As Boolean)
        _colTitle = tcolTitle
        Width = tintcolWidth
        Activated = tblncolActivated
    End Sub

    Public Sub New(ByVal tcolTitle As String, ByVal tblncolActivated As Boolean)
        _colTitle = tcolTitle
        Activated = tblncolActivated
    End Sub

    Public ReadOnly Property ColumnName() As Object
        Get
            Return _colTitle
        End Get
    End Property
    ''' <summary>
    ''' Breite der Spalte liesst aus registry, leerlauf: 60, wenn ich spaltenbreite als propertybag o.ae nehme nur den wert 60 hier setzen
    ''' </summary>
    Public Property Width() As Integer
        Get
            ' The stored string is converted implicitly. With nothing saved the width is 60, and a
            ' non-numeric value makes the conversion throw.
            Return GetSetting(My.Application.Info.AssemblyName, "Columns", _colTitle & ".Width", "60")
        End Get
        Set(ByVal value As Integer)
            SaveSetting(My.Application.Info.AssemblyName, "Columns", _colTitle & ".Width", value.ToString)
        End Set
    End Property
    ''' <summary>
    ''' Spalte aktiviert liesst aus registry, leerlauf: True, wenn ich spaltenanzeige aktiviert als propertybag o.ae nehme nur den wert True hier setzen
    ''' </summary>
    Public Property Activated() As Boolean
        Get
            Return GetSetting(My.Application.Info.AssemblyName, "Columns", _colTitle & ".Activated", "True")
        End Get
        Set(ByVal value As Boolean)
            ' Stored as "True" or "False", which the getter converts back.
            SaveSetting(My.Application.Info.AssemblyName, "Columns", _colTitle & ".Activated", value.ToString)
        End Set
    End Property
End Class

''' <summary>
''' Repräsentiert alle infos die über das addon bekannt sind, welche spalten es gibt, um an diese infos zu kommen.
''' </summary>
Friend Class ColumnManager
    ''' <summary>
    ''' Both collections are kept in step: the dictionary gives lookup by title, the list gives
    ''' display order.
    ''' </summary>
    Private dictInfos As New Generic.Dictionary(Of String, ColumnSetting)
    Private ArrayInfos As New ArrayList

    Public Sub New()
        LoadColumnSettings()
    End Sub

    Public ReadOnly Property ColumnMap() As Generic.Dictionary(Of String, ColumnSetting)
        Get
            Return dictInfos
        End Get
    End Property

    Public ReadOnly Property ColumnOrder() As ArrayList
        Get
            Return ArrayInfos
        End Get
    End Property

    Public Sub AddColumn(ByVal tcolTitle As String)
        AddColumnEntry(tcolTitle, New ColumnSetting(tcolTitle))
    End Sub

    Public Sub AddColumnEntry(ByVal tcolTitle As String, ByVal objColinfo As ColumnSetting)
        ' The dictionary add comes first, so a duplicate title throws before the order list is
        ' changed.
        dictInfos.Add(tcolTitle, objColinfo)
        ArrayInfos.Add(tcolTitle)
    End Sub

    Public Sub AddColumnWithWidth(ByVal tcolTitle As String, ByVal tintcolWidth As Integer)
        AddColumnEntry(tcolTitle, New ColumnSetting(tcolTitle, tintcolWidth))
    End Sub

    Public Sub AddColumnWithWidthAndActivation(ByVal tcolTitle As String, ByVal tintcolWidth As Integer, ByVal tblncolActivated As Boolean)
        AddColumnEntry(tcolTitle, New ColumnSetting(tcolTitle, tintcolWidth, tblncolActivated))
    End Sub

    Public Sub AddColumnWithActivation(ByVal tcolTitle As String, ByVal tblncolActivated As Boolean)
        AddColumnEntry(tcolTitle, New ColumnSetting(tcolTitle, tblncolActivated))
    End Sub

    ''' <summary>
    ''' Deletes all data in memory
    ''' </summary>
    Public Sub ClearColumns()
        dictInfos.Clear()
        ArrayInfos.Clear()

    End Sub
    ''' <summary>
    ''' Saves the cofiguration in Registry
    ''' </summary>
    Public Sub SaveColumnSettings()
        ' An empty list is refused. Saving none would leave no Column1 entry, and the next load
        ' would fall back to the defaults.
        If ArrayInfos.Count = 0 Then Throw New Exception("Internal error: No columns defined")
        Dim intCounter As Integer
        Dim strResults As String

        intCounter = 1
        ' Old entries are deleted first so that a shorter list leaves no stale ones. With five
        ' stored and three kept, Column4 and Column5 are removed. The scan stops at the first
        ' missing number.
        strResults = GetSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString, "")
        While strResults <> ""
            DeleteSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString)
            intCounter += 1
            strResults = GetSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString, "")
        End While
        For intCounter = 1 To ArrayInfos.Count
            ' Numbering starts at 1, as the loader expects.
            SaveSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString, CStr(ArrayInfos(intCounter - 1)))
        Next
    End Sub

    ''' <summary>
    ''' Loads the whole configuration from Registry
    ''' </summary>
    Public Sub LoadColumnSettings()
        Dim intCounter As Integer
        Dim strResults As String

        Me.ClearColumns()
        intCounter = 1
        strResults = GetSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString, "")
        While strResults <> ""
            ' Added without width or activation so that the values saved for each title are kept.
            AddColumn(strResults)
            intCounter += 1
            strResults = GetSetting(My.Application.Info.AssemblyName, "Columns", "Column" & intCounter.ToString, "")
        End While
        ' No Column1 entry means there is no saved layout.
        If intCounter = 1 Then ResetDefaultColumns()
    End Sub

    ''' <summary>
    ''' Setzt die vorgaben, ohne zu laden oder zu speichern
    ''' </summary>
    Public Sub ResetDefaultColumns()
        ClearColumns()
        ' These widths are written to the registry through the constructor, replacing any saved
        ' widths for these titles. Activation stays as stored.
        AddColumnWithWidth("AddonName", 200)
        AddColumnWithWidth("Folder", 120)
        AddColumnWithWidth("Interface", 60)
        AddColumnWithWidth("Deps", 60)
        AddColumnWithWidth("ReDeps", 60)
    End Sub
End Class
