' A ListView that works out which cell (row and subitem) the mouse is over or pressed on, and
' reports it through events together with a clickable flag looked up in a CellSet of string keys.
' MouseMove keeps the last cell in hoveredCell and compares each new lookup with it to decide when
' to raise CellLeave, CellEnter and CellHover. SortByColumn installs a ColumnComparer as the item
' sorter, sets header sort icons through native messages and then reapplies row stripes, because
' the stripes depend on item position. SortColumn and SortAscending carry the sort state from one
' call to the next.
Partial Friend Class CellListView


    ''' <summary>
    ''' -1 means no column has been sorted yet; SortByColumn then picks column 1 when it is given a
    ''' negative column.
    ''' </summary>
    Public SortColumn As Integer = -1
    Public SortAscending As Boolean = True

    ''' <summary>
    ''' MouseMove compares two instances with Equals, so a difference in any field, including the
    ''' Row and SubItem references, counts as a different cell.
    ''' </summary>
    Public Structure CellInfo
        Dim RowIndex As Integer
        Dim ColumnIndex As Integer
        Dim RowName As String
        Dim ColumnName As String

        Dim Row As ListViewItem
        Dim SubItem As ListViewItem.ListViewSubItem

    End Structure

    ''' <summary>
    ''' Rows are counted from 1 in Items order, so Even stripes the 2nd, 4th, … rows and Odd stripes
    ''' the 1st, 3rd, … rows.
    ''' </summary>
    Public Enum StripeMode
        Even = 2
        Odd = 1
        None = 0
    End Enum

    ''' <summary>
    ''' Used as ListViewItemSorter, comparing two ListViewItems by one subitem: by its Tag, by its
    ''' text, or by its text parsed as a date, with the sign reversed for descending order.
    ''' </summary>
    Friend Class ColumnComparer
        Implements System.Collections.IComparer
        ''' <summary>
        ''' The one-argument constructor leaves these defaults, giving an ascending text comparison.
        ''' </summary>
        Private ascendingOrder As Boolean = True
        Private columnIndex As Integer
        Private compareAsDate As Boolean = False
        Private compareByTag As Boolean = False
        Public Function Compare(ByVal x As Object, _
        ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare

            Dim result As Integer = 0
            ' Numeric order is kept only when both tags are Int64: tags 9 and 10 give -1, while
            ' texts "9" and "10" compared as strings give a positive result, because "1" sorts
            ' before "9".
            If compareByTag Then

                Dim tagX As Object = CType(x, ListViewItem).SubItems(columnIndex).Tag
                Dim tagY As Object = CType(y, ListViewItem).SubItems(columnIndex).Tag

                If tagX.GetType.Name = "Int64" And tagY.GetType.Name = "Int64" Then
                    If tagX < tagY Then
                        result = -1
                    ElseIf tagX > tagY Then
                        result = 1
                    Else
                        result = 0
                    End If
                Else

                    result = System.String.Compare(CStr(tagX), CStr(tagY))
                End If

            ElseIf Not compareAsDate Then
                ' String.Compare with no options is culture-sensitive and case-sensitive.
                result = _
                System.String.Compare(CType(x _
                , ListViewItem).SubItems(columnIndex).Text, _
                CType(y, ListViewItem).SubItems(columnIndex).Text)
            Else

                ' DateTime.Parse uses the current culture and throws FormatException when a
                ' subitem's text is not a date.
                Dim dateX As DateTime = System.DateTime.Parse( _
                CType(x, ListViewItem).SubItems(columnIndex).Text)
                Dim dateY As DateTime = System.DateTime.Parse( _
                CType(y, ListViewItem).SubItems(columnIndex).Text)

                result = System.DateTime.Compare(dateX, dateY)
            End If
            ' Negating turns ascending into descending, so -1 becomes 1 and 0 stays 0.
            If Not ascendingOrder Then
                result = result * -1
            End If
            Return result
        End Function
        Public Sub New(ByVal column As Integer, ByVal asDate As Boolean, _
        ByVal ascending As Boolean, ByVal byTag As Boolean)
            columnIndex = column
            compareAsDate = asDate
            ascendingOrder = ascending
            compareByTag = byTag
        End Sub
        Public Sub New(ByVal column As Integer)
            columnIndex = column



        End Sub
    End Class


    ''' <summary>
    ''' Keys are stored as "column|row" strings in a List, so duplicates are kept, and List.Remove
    ''' deletes only the first copy: a key added twice still matches after one removal.
    ''' </summary>
    Friend Class CellSet
        Private keys As System.Collections.Generic.ICollection(Of String) _
        = New System.Collections.Generic.List(Of String)

        ''' <summary>
        ''' ByName looks up the cell's names, ByIndex its indexes, and Auto uses the names only when
        ''' both are non-empty.
        ''' </summary>
        Public Enum KeyMode
            ByName = 1
            ByIndex = 0
            Auto = -1
        End Enum

        ''' <summary>
        ''' AddCell(2, 5) stores "2|5".
        ''' </summary>
        Public Sub AddCell(ByVal column As Integer, ByVal row As Integer)
            AddKey(column.ToString, row.ToString)
        End Sub
        ''' <summary>
        ''' AddRow(3) stores "-1|3", which ContainsKey matches for any column of row 3.
        ''' </summary>
        Public Sub AddRow(ByVal index As Integer)
            AddKey("-1", index.ToString)
        End Sub
        ''' <summary>
        ''' AddNamedCell("Size") stores "Size|-1", which matches column key "Size" with any row key.
        ''' </summary>
        Public Sub AddNamedCell(ByVal name As String)
            AddKey(name, "-1")
        End Sub
        Public Sub AddKey(ByVal columnKey As String, ByVal rowKey As String)



            Dim key As String = MakeKey(columnKey, rowKey)
            keys.Add(key)
        End Sub

        Public Function ContainsCell(ByVal column As Integer, ByVal row As Integer) As Boolean
            Return ContainsKey(column.ToString, row.ToString)
        End Function
        ''' <summary>
        ''' Worked case with only "-1|3" stored: ContainsCell(2, 3) misses "2|3" and "2|-1", then
        ''' finds "-1|3" and returns True. A stored "-1|-1" is not checked here, so it matches only
        ''' a query whose parts are both "-1".
        ''' </summary>
        Public Function ContainsKey(ByVal columnKey As String, ByVal rowKey As String) As Boolean
            Dim key As String = MakeKey(columnKey, rowKey)
            Dim found As Boolean = keys.Contains(key)

            ' A key whose second part is "-1" matches every row for that column key, and one
            ' whose first part is "-1" every column of that row.
            If Not found Then
                key = MakeKey(columnKey, "-1")
                found = keys.Contains(key) Or keys.Contains(MakeKey("-1", rowKey))
            End If
            Return found
        End Function
        Public Function IsClickable(ByVal cell As CellInfo, _
        Optional ByVal mode As KeyMode = KeyMode.Auto) As Boolean
            ' And binds tighter than Or, so this reads (Auto and both names non-empty) or ByName;
            ' in Auto a cell with ColumnName "Size" but an empty RowName falls back to its
            ' indexes.
            If mode = KeyMode.Auto And cell.ColumnName <> "" And cell.RowName <> "" Or mode = KeyMode.ByName Then
                Return ContainsKey(cell.ColumnName, cell.RowName)
            Else
                Return ContainsCell(cell.ColumnIndex, cell.RowIndex)
            End If
        End Function

        ''' <summary>
        ''' Removal matches only the exact key, so a cell covered by a row or name entry stays
        ''' clickable; False means the key was not stored.
        ''' </summary>
        Public Function RemoveCell(ByVal column As Integer, ByVal row As Integer) As Boolean
            Return RemoveKey(column.ToString, row.ToString)
        End Function
        Public Function RemoveRow(ByVal index As Integer) As Boolean
            Return RemoveKey("-1", index.ToString)
        End Function
        Public Function RemoveNamedCell(ByVal name As String) As Boolean
            Return RemoveKey(name, "-1")
        End Function
        Public Function RemoveKey(ByVal columnKey As String, ByVal rowKey As String) As Boolean
            Dim key As String = MakeKey(columnKey, rowKey)
            Return keys.Remove(key)
        End Function

        Private Function MakeKey(ByVal first As String, ByVal second As String)

            Return first + "|" + second
        End Function
    End Class

    ''' <summary>
    ''' OptimizedDoubleBuffer paints through an off-screen buffer, and Opaque tells the control not
    ''' to paint its background first.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.Opaque, True)
    End Sub


    ''' <summary>
    ''' SetColumnSortIcon uses image 0 for ascending and 1 for descending, so the list needs at
    ''' least those two images.
    ''' </summary>
    Private sortImageList As System.Windows.Forms.ImageList = New System.Windows.Forms.ImageList
    Public Property SortImages() As System.Windows.Forms.ImageList
        Get
            Return sortImageList
        End Get
        Set(ByVal value As System.Windows.Forms.ImageList)
            sortImageList = value
        End Set
    End Property

    Public Event CellMouseDown(ByVal CellInfo As CellInfo, ByVal ExtraClickable As Boolean)
    Public Event CellEnter(ByVal CellInfo As CellInfo, ByVal Clickable As Boolean)
    Public Event CellLeave(ByVal CellInfo As CellInfo, ByVal Clickable As Boolean)
    ''' <summary>
    ''' Starts as the default structure, with both indexes 0 and no names, until the first MouseMove
    ''' stores a real lookup.
    ''' </summary>
    Dim hoveredCell As CellInfo = Nothing

    ''' <summary>
    ''' Worked example: with column 2 sorted ascending, SortByColumn(2, False) flips to descending,
    ''' SortByColumn(3, False) sorts column 3 ascending, and SortByColumn(-1, True) re-sorts the
    ''' current column in its current direction. With keepOrder True a new column inherits the
    ''' previous direction.
    ''' </summary>
    Public Sub SortByColumn(ByVal column As Integer, ByVal keepOrder As Boolean)
        Dim previousColumn As Integer = Me.SortColumn
        Dim ascending As Boolean
        If column < 0 And Me.SortColumn >= 0 Then
            column = Me.SortColumn
        ElseIf column < 0 And Me.SortColumn = -1 Then
            Me.SortColumn = 1
            column = Me.SortColumn
        Else
            Me.SortColumn = column
        End If

        ascending = True

        If previousColumn = Me.SortColumn And Not keepOrder Then
            Me.SortAscending = Not Me.SortAscending
        ElseIf Not keepOrder Then
            Me.SortAscending = True
        End If
        ascending = Me.SortAscending

        ' A column whose Tag is Nothing converts to False and sorts by text; a True Tag makes the
        ' comparer use the subitems' Tags. The column must exist in Columns.
        Me.ListViewItemSorter = New ColumnComparer(column, False, ascending, CType(Columns(column).Tag, Boolean))

        Dim index As Integer = 0

        ' Only the sorted column shows an image; every other header gets index -1 without the
        ' image flag, which clears any earlier arrow.
        For index = 0 To Me.Columns.Count - 1

            If index = column Then
                If ascending Then
                    Me.SetColumnSortIcon(index, 0, True)
                Else
                    Me.SetColumnSortIcon(index, 1, True)
                End If
            Else

                Me.SetColumnSortIcon(index, -1, False)
            End If
        Next
        ' Sorting moves items, so stripes based on position have to be recomputed.
        Me.ApplyStripes()
    End Sub

    Private currentStripeMode As StripeMode = StripeMode.None
    Public Property RowStripe() As StripeMode
        Get
            Return currentStripeMode
        End Get
        Set(ByVal value As StripeMode)
            ' The setter reapplies stripes at once; StripeColor's setter does not, so a new colour
            ' takes effect at the next ApplyStripes.
            currentStripeMode = value
            Me.ApplyStripes()
        End Set
    End Property

    Private stripeColorValue As Color = Color.FromArgb(255, 255, 210)
    Public Property StripeColor() As Color
        Get
            Return stripeColorValue
        End Get
        Set(ByVal value As Color)
            stripeColorValue = value
        End Set
    End Property
    ''' <summary>
    ''' Only colours equal to SystemColors.Window or StripeColor are swapped, so other back colours
    ''' are left alone. With Even mode, the third item (rowNumber 3) is not striped and loses
    ''' StripeColor if it had it.
    ''' </summary>
    Private Sub ApplyStripes()

        Dim rowNumber As Integer = 0
        Dim striped As Boolean
        For Each item As ListViewItem In Me.Items
            With item

                rowNumber += 1

                Dim isEven As Boolean = ((rowNumber Mod 2) = 0)

                striped = False

                If Me.RowStripe = StripeMode.Even And isEven Then
                    striped = True
                ElseIf Me.RowStripe = StripeMode.Odd And Not isEven Then
                    striped = True
                End If
                If striped And .BackColor = SystemColors.Window Then
                    .BackColor = Me.StripeColor
                ElseIf Not striped And .BackColor = Me.StripeColor Then
                    .BackColor = SystemColors.Window
                End If
                Dim index As Integer
                ' Each subitem is checked on its own with the same rule, so a subitem with its own
                ' colour keeps it.
                For index = 0 To .SubItems.Count - 1

                    With .SubItems(index)
                        If striped And .BackColor = SystemColors.Window Then
                            .BackColor = Me.StripeColor
                        ElseIf Not striped And .BackColor = Me.StripeColor Then
                            .BackColor = SystemColors.Window
                        End If
                    End With
                Next
            End With
        Next
    End Sub

    Private Sub SetColumnSortIcon(ByVal column As Integer, _
    ByVal imageIndex As Integer, ByVal showImage As Boolean)
        ' The header control's handle is fetched each call, and the sort image list is attached to
        ' the header before the column is updated.
        Dim headerHandle As IntPtr = NativeMethods.SendMessage(Me.Handle, NativeMethods.GetHeader, 0, 0)
        Dim columnInfo As NativeMethods.NativeColumnInfo
        NativeMethods.SendMessage(headerHandle, NativeMethods.HeaderSetImageList, _
        0, Me.SortImages.Handle)
        Dim rightAligned As Boolean

        If Me.Columns(column).TextAlign = HorizontalAlignment.Right Then
            rightAligned = True
        Else
            rightAligned = False
        End If
        columnInfo.Mask = 17
        ' In Visual Basic True is -1, so -(rightAligned) And 1 yields 1 for a right-aligned column
        ' and 0 otherwise, which is ORed into the format.
        columnInfo.Format = NativeMethods.FormatString Or (-(rightAligned) And 1)
        columnInfo.ImageIndex = imageIndex
        columnInfo.TextMax = 0
        columnInfo.Width = 0
        columnInfo.Order = 0
        columnInfo.SubItem = 0
        columnInfo.Text = 0
        If showImage Then
            columnInfo.Format = columnInfo.Format Or NativeMethods.FormatImage
        End If
        ' The column update goes to the list view's own handle, with the column's position as the
        ' message argument.
        NativeMethods.SendMessage(Me.Handle, NativeMethods.SetColumn, column, columnInfo)
    End Sub

    Private Sub CellListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim cell As CellInfo = Me.GetCellAt(e)

        ' Clicks outside any cell (indexes -1) raise nothing.
        If cell.ColumnIndex >= 0 And cell.RowIndex >= 0 Then
            RaiseEvent CellMouseDown(cell, Me.ClickableCells.IsClickable(cell, CellSet.KeyMode.Auto))
        End If
    End Sub

    Private Sub CellListView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' The last hovered cell is reported even when it is the -1 empty cell. The reset below
        ' makes the next MouseMove over a real cell differ from it and so raise CellEnter.
        RaiseEvent CellLeave(Me.hoveredCell, Me.ClickableCells.IsClickable(Me.hoveredCell, CellSet.KeyMode.Auto))
        With Me.hoveredCell
            .ColumnIndex = -1
            .ColumnName = ""
            .RowIndex = -1
            .RowName = ""
            .SubItem = Nothing
            .Row = Nothing
        End With
    End Sub

    Private Sub CellListView_MouseMove(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim cell As CellInfo = Me.GetCellAt(e)

        ' CellLeave is raised on any change, including moving from a cell onto empty space, while
        ' CellEnter and CellHover need a real cell; CellHover fires on every move, even within the
        ' same cell.
        If Not Me.hoveredCell.Equals(cell) Then
            RaiseEvent CellLeave(Me.hoveredCell, Me.ClickableCells.IsClickable(Me.hoveredCell, CellSet.KeyMode.Auto))
        End If
        If cell.ColumnIndex >= 0 And cell.RowIndex >= 0 Then
            If Not Me.hoveredCell.Equals(cell) Then
                RaiseEvent CellEnter(cell, Me.ClickableCells.IsClickable(cell, CellSet.KeyMode.Auto))
            End If

            RaiseEvent CellHover(cell, Me.ClickableCells.IsClickable(cell, CellSet.KeyMode.Auto))
        End If
        Me.hoveredCell = cell
    End Sub

    ''' <summary>
    ''' Replacing the set through ClickableCells changes the clickable flag of every later event.
    ''' </summary>
    Private clickableCellSet As CellSet = New CellSet
    Public Property ClickableCells() As CellSet
        Get
            Return clickableCellSet
        End Get
        Set(ByVal value As CellSet)
            clickableCellSet = value
        End Set
    End Property

    Public Event CellHover(ByVal CellInfo As CellInfo, ByVal Clickable As Boolean)

    Private Function GetCellAt(ByVal e As System.Windows.Forms.MouseEventArgs) As Object

        ' Using a fixed x of 10 finds the row at the pointer's height wherever it is horizontally;
        ' GetSubItemAt then uses the real X to find the column.
        Dim item As ListViewItem = Me.GetItemAt(10, e.Y)
        Dim info As CellInfo = Nothing

        If Not IsNothing(item) Then
            Dim subItem As ListViewItem.ListViewSubItem = _
            item.GetSubItemAt(e.X, e.Y)

            If Not IsNothing(subItem) Then
                ' The indexes are the row's and the subitem's own positions, so rows and
                ' subitems with no Name or with the same Name are found too.
                info.ColumnIndex = item.SubItems.IndexOf(subItem)
                info.ColumnName = subItem.Name
                info.RowIndex = item.Index
                info.RowName = item.Name
                info.Row = item
                info.SubItem = subItem
                Return info
            End If
        End If
        ' A miss returns indexes -1 with no names or references, which the mouse handlers treat as
        ' no cell.
        With info
            .ColumnIndex = -1
            .RowIndex = -1
        End With
        Return info
    End Function

End Class
