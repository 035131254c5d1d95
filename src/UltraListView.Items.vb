Partial Public Class UltraListView

    ''' <summary>
    ''' Adds an item for the business object's current row, showing in each column the field that
    ''' the PopulationDataSourceSettings name for it, then raises RowPopulating with the item.
    ''' </summary>
    Private Sub CreateListViewItem(ByVal BusinessObject As BusinessLayer)
        Dim Values() As String = _PopulationDataSourceSettings.Columns.Select(Function(Column) String.Format(Column.FormatString, BusinessObject.CurrentRow(Column.FieldName))).ToArray()

        OnRowPopulating(New RowPopulatingEventArgs(BusinessObject, Me.Items.Add(New ListViewItem(Values))))
    End Sub

End Class
