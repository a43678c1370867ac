Partial Friend Class CellListView
    Inherits ListView

    Private Sub InitializeComponent()
        Me.SuspendLayout()

        Me.ResumeLayout(False)

    End Sub

End Class
