Namespace UI.Windows.Forms

    ''' <summary>
    ''' The business object on the row that populated a list view item, and that item, for a
    ''' handler to change what the row shows.
    ''' </summary>
    Public Class RowPopulatingEventArgs
        Inherits EventArgs

        Public Sub New(ByVal BusinessObject As Business.BusinessLayer, ByVal Item As ListViewItem)
            Me.BusinessObject = BusinessObject
            Me.Item = Item
        End Sub

        Public ReadOnly Property BusinessObject() As Business.BusinessLayer
        Public ReadOnly Property Item() As ListViewItem
    End Class

End Namespace
