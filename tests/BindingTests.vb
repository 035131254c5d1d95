Public Class BindingTests

    ''' <summary>
    ''' Each control with a field of the type of its BindingProperty: the field's values on the
    ''' first and second rows, and the value that an edit in the control gives.
    ''' </summary>
    Private Shared Function Cases() As Object()()
        Dim Photos() As Image = {New Bitmap(1, 1), New Bitmap(2, 2), New Bitmap(3, 3)}
        Return New Object()() {
            New Object() {New UltraTextEditor, "Ann", "Bob", "Cy"},
            New Object() {New UltraMaskedEdit, "555-0101", "555-0102", "555-0103"},
            New Object() {New UltraNumericEditor, 1D, 2D, 3D},
            New Object() {New UltraCurrencyEditor, 1.5D, 2.5D, 3.5D},
            New Object() {New UltraOptionSet, 1, 2, 3},
            New Object() {New UltraComboEditor, 10, 20, 30},
            New Object() {New UltraDateTimeEditor, #1/2/2001#, #3/4/2002#, #5/6/2003#},
            New Object() {New UltraCalendarCombo, #1/2/2011#, #3/4/2012#, #5/6/2013#},
            New Object() {New UltraTimeZoneEditor, "UTC", "Europe/Oslo", "Asia/Tokyo"},
            New Object() {New UltraFontNameEditor, "Serif", "Sans", "Mono"},
            New Object() {New UltraCheckEditor, True, False, True},
            New Object() {New UltraColorPicker, Color.Red, Color.Blue, Color.Green},
            New Object() {New UltraPictureBox, Photos(0), Photos(1), Photos(2)},
            New Object() {New UltraLabel, "Label 1", "Label 2", "Label 3"},
            New Object() {New UltraGroupBox, "Group 1", "Group 2", "Group 3"},
            New Object() {New UltraExpandableGroupBox, "Box 1", "Box 2", "Box 3"},
            New Object() {New UltraFormattedLinkLabel, "Link 1", "Link 2", "Link 3"},
            New Object() {New UltraDropDownButton, "Button 1", "Button 2", "Button 3"}}
    End Function

    Private Shared Function Bound(ByVal Bindable As IBusinessBindable) As PropertyDescriptor
        Return TypeDescriptor.GetProperties(Bindable)(Bindable.BindingProperty)
    End Function

    <Fact>
    Public Sub EveryControlShowsItsFieldTakesEditsAndMovesWithTheRows()
        Dim Data As New BusinessLayer
        Dim All As Object()() = Cases()
        Using Form As New Form
            For Index As Integer = 0 To All.Length - 1
                Dim Bindable As IBusinessBindable = DirectCast(All(Index)(0), IBusinessBindable)
                DirectCast(Bindable, Control).Name = "Field" & Index
                Data.CurrentDataTable.Columns.Add("Field" & Index, All(Index)(1).GetType())
                Form.Controls.Add(DirectCast(Bindable, Control))
            Next
            Data.CurrentDataTable.Rows.Add(All.Select(Function(Item) Item(1)).ToArray())
            Data.CurrentDataTable.Rows.Add(All.Select(Function(Item) Item(2)).ToArray())
            For Each Item As Object() In All
                DirectCast(Item(0), IBusinessBindable).BusinessObject = Data
            Next
            Form.Show()

            For Each Item As Object() In All
                Assert.Equal(Item(1), Bound(Item(0)).GetValue(Item(0)))
            Next
            Data.MoveAbsolute(1)
            For Each Item As Object() In All
                Dim Bindable As IBusinessBindable = DirectCast(Item(0), IBusinessBindable)
                Assert.Equal(Item(2), Bound(Bindable).GetValue(Bindable))
                Bound(Bindable).SetValue(Bindable, Item(3))
                Assert.Equal(Item(3), Data.CurrentRow(DirectCast(Bindable, Control).Name))
            Next
        End Using
    End Sub

End Class
