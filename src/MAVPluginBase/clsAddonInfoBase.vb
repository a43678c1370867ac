''' <summary>
''' One column of the add-on list. The program sets Addon to the add-on being drawn, then reads
''' ToString, the colours and the tag of the cell.
''' </summary>
Public MustInherit Class clsAddonInfoBase
    Protected _columnCaption As String = ""
    Protected _description As String = ""
    Protected _displayName As String = ""
    Protected _canBeColored As Boolean = False
    Protected _useOnClickAction As Boolean = False
    Protected _useTag As Boolean = False
    Private _addon As SortedList

    Public ReadOnly Property ColumnCaption() As String
        Get
            Return _columnCaption
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return _displayName
        End Get
    End Property

    Public ReadOnly Property UseTag() As Boolean
        Get
            Return _useTag
        End Get
    End Property

    Public ReadOnly Property UseOnClickAction() As Boolean
        Get
            Return _useOnClickAction
        End Get
    End Property

    Public Property Addon() As SortedList
        Get
            Return _addon
        End Get
        Set(ByVal value As SortedList)
            _addon = value
        End Set
    End Property

    ''' <summary>
    ''' SystemColors.Window is the colour that CellListView stripes, so it is the neutral one.
    ''' </summary>
    Public Overridable Function GetBackColor() As Color
        Return SystemColors.Window
    End Function

    Public Overridable Function GetForeColor() As Color
        Return SystemColors.WindowText
    End Function

    Public Overridable Function GetTag() As Object
        Return Nothing
    End Function

    Public Overridable Function DoOnclickAction() As Boolean
        Return False
    End Function

    Public MustOverride Overrides Function ToString() As String
End Class
