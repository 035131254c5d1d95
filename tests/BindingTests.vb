''' <summary>
''' Checks the data binding of every bindable control through a business object. Each control is
''' named after the column it binds to and bound by setting its BusinessObject. The tests read and
''' write the property that its BindingProperty names, through TypeDescriptor. They then move rows,
''' switch or clear the business object, or change Editing, and check that the control and the
''' current row agree. The date-editor test runs each pair of AllowDBNullInBinding and editor on its
''' own People and form, so no binding carries over between rounds.
''' </summary>
Public Class BindingTests

    ''' <summary>
    ''' Each control with a field of the type of its BindingProperty: the field's values on the
    ''' first and second rows, and the value that an edit in the control gives.
    ''' </summary>
    Private Shared Function Cases() As Object()()
        ' Three distinct bitmaps, so the picture box's value on each row and after the edit can be
        ' told apart by the equality check.
        Dim Photos() As Image = {New Bitmap(1, 1), New Bitmap(2, 2), New Bitmap(3, 3)}
        ' Each case is control, first-row value, second-row value, edit value; every edit value
        ' differs from the second-row value, so the write to the row can be seen, and the Decimal
        ' literals make the numeric columns Decimal.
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

    ''' <summary>
    ''' Finds the descriptor of whichever property the control names as its BindingProperty, so the
    ''' test reads and writes each control's bound value without knowing which property it is.
    ''' </summary>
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
                ' The column's type is taken from the first-row value, so each field has the type
                ' of the control's bound property.
                Data.CurrentDataTable.Columns.Add("Field" & Index, All(Index)(1).GetType())
                Form.Controls.Add(DirectCast(Bindable, Control))
            Next
            ' Values are listed in case order, which is the order the columns were added, so each
            ' lands in its control's column.
            Data.CurrentDataTable.Rows.Add(All.Select(Function(Item) Item(1)).ToArray())
            Data.CurrentDataTable.Rows.Add(All.Select(Function(Item) Item(2)).ToArray())
            ' Binding comes only after the table has its columns and rows, so each control finds
            ' its field and starts on the first row.
            For Each Item As Object() In All
                DirectCast(Item(0), IBusinessBindable).BusinessObject = Data
            Next
            ' Showing the form creates the controls, so their bindings are active before any value
            ' is read.
            Form.Show()

            For Each Item As Object() In All
                Assert.Equal(Item(1), Bound(Item(0)).GetValue(Item(0)))
            Next
            ' Moving to the second row must refresh every control, and the edit below must reach
            ' that row, not the first.
            Data.MoveAbsolute(1)
            For Each Item As Object() In All
                Dim Bindable As IBusinessBindable = DirectCast(Item(0), IBusinessBindable)
                Assert.Equal(Item(2), Bound(Bindable).GetValue(Bindable))
                ' The edit goes through the same descriptor a user edit would set, and must arrive
                ' in the current row's field of the same name.
                Bound(Bindable).SetValue(Bindable, Item(3))
                Assert.Equal(Item(3), Data.CurrentRow(DirectCast(Bindable, Control).Name))
            Next

            ' Another business object takes every control over, and the first one lets go of it.
            Dim Other As New BusinessLayer
            ' Other gets the same column names and types but only the first-row values, so a
            ' control showing a first-row value proves it now reads from Other.
            For Each Column As DataColumn In Data.CurrentDataTable.Columns
                Other.CurrentDataTable.Columns.Add(Column.ColumnName, Column.DataType)
            Next
            Other.CurrentDataTable.Rows.Add(All.Select(Function(Item) Item(1)).ToArray())
            For Each Item As Object() In All
                DirectCast(Item(0), IBusinessBindable).BusinessObject = Other
                Assert.Equal(Item(1), Bound(Item(0)).GetValue(Item(0)))
            Next
            ' Turning Editing off on Data would disable controls still listening to it, as the
            ' editing-state test shows; here they all stay enabled.
            Data.Editing = False
            Assert.All(All, Sub(Item) Assert.True(DirectCast(Item(0), Control).Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub TheBindingTakesTheFieldFormatAndUpdateModeThatTheControlNames()
        Dim Data As New People
        Data.FillAll()
        Using Form As New Form
            ' BindingField binds the label to Born instead of its Name, and BindingFormat shows
            ' only the year, so Ann's 3/4/1990 reads "1990".
            Dim Year As New UltraLabel With {.Name = "Year", .BindingField = "Born", .BindingFormat = "yyyy"}
            ' With DataSourceUpdateMode.Never an edit stays in the editor and the row keeps "Ann".
            Dim Name As New UltraTextEditor With {.Name = "Editor", .BindingField = "Name", .DataSourceUpdateMode = DataSourceUpdateMode.Never}
            Form.Controls.AddRange(New Control() {Year, Name})
            Year.BusinessObject = Data
            Name.BusinessObject = Data
            Form.Show()

            Assert.Equal("1990", Year.Text)
            Assert.Equal("Ann", Name.Value)
            Name.Value = "Changed"
            Assert.Equal("Ann", Data.CurrentRow("Name"))
        End Using
    End Sub

    <Fact>
    Public Sub ClearingTheBusinessObjectUnbindsTheControl()
        Dim Data As New People
        Data.FillAll()
        Using Form As New Form
            Dim Editor As New UltraTextEditor With {.Name = "Name"}
            Form.Controls.Add(Editor)
            Editor.BusinessObject = Data
            Form.Show()

            ' Clearing the business object must remove the binding, so neither the row move nor
            ' the Editing change below reaches the editor.
            Editor.BusinessObject = Nothing
            Assert.Empty(Editor.DataBindings)
            Data.MoveAbsolute(1)
            Data.Editing = False
            ' Still the first row's value although the data now stands on Bob.
            Assert.Equal("Ann", Editor.Value)
            Assert.True(Editor.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheEditingStateEnablesAndDisablesAllButTheControlThatIgnoresIt()
        ' Editing is already False before binding, so binding must apply the current state at once
        ' and disable the managed controls.
        Dim Data As New People With {.Editing = False}
        Dim Managed() As Control = {New UltraTextEditor With {.Name = "Name"}, New UltraLabel With {.Name = "City"}}
        ' Starts disabled; with IgnoreManageUIReadOnlyState set, neither Editing change touches
        ' its Enabled, so it stays False when Editing turns True and True when it turns False.
        Dim Ignoring As New UltraCheckEditor With {.Name = "Born", .IgnoreManageUIReadOnlyState = True, .Enabled = False}
        For Each Bindable As IBusinessBindable In Managed.Concat({Ignoring})
            Bindable.BusinessObject = Data
        Next

        Assert.All(Managed, Sub(Item) Assert.False(Item.Enabled))
        Data.Editing = True
        Assert.All(Managed, Sub(Item) Assert.True(Item.Enabled))
        Assert.False(Ignoring.Enabled)
        Ignoring.Enabled = True
        Data.Editing = False
        Assert.True(Ignoring.Enabled)
    End Sub

    ''' <summary>
    ''' Both date editors: with AllowDBNullInBinding False a field holding DBNullReplacement shows
    ''' as empty and emptying the editor stores it; with True, DBNull passes both ways.
    ''' </summary>
    <Fact>
    Public Sub DateEditorsTranslateNullDates()
        For Each AllowDBNull As Boolean In {False, True}
            For Each Editor As Control In New Control() {New UltraDateTimeEditor, New UltraCalendarCombo}
                Dim Data As New People
                ' The value a row holds for an empty date: DBNull when the editor allows it,
                ' otherwise 1/1/1800, the date the test takes as the editor's DBNullReplacement.
                Dim Empty As Object = If(AllowDBNull, DBNull.Value, CObj(#1/1/1800#))
                Dim Value As PropertyDescriptor = TypeDescriptor.GetProperties(Editor)("Value")
                Data.FillAll()
                Data.CurrentDataTable.Rows(1)("Born") = Empty
                Editor.Name = "Born"
                ' Set late-bound through CObj, as the variable is typed Control.
                CObj(Editor).AllowDBNullInBinding = AllowDBNull
                Using Form As New Form
                    Form.Controls.Add(Editor)
                    DirectCast(Editor, IBusinessBindable).BusinessObject = Data
                    Form.Show()

                    ' Emptying the editor on the first row must store the empty value of this
                    ' round in the field.
                    Value.SetValue(Editor, DBNull.Value)
                    Assert.Equal(Empty, Data.CurrentRow("Born"))
                    ' The second row was given the empty value, so in both modes the editor must
                    ' show DBNull.
                    Data.MoveAbsolute(1)
                    Assert.Equal(DBNull.Value, Value.GetValue(Editor))
                    ' A real date passes through unchanged in both modes.
                    Value.SetValue(Editor, #2/2/2002#)
                    Assert.Equal(#2/2/2002#, Data.CurrentRow("Born"))
                End Using
            Next
        Next
    End Sub

End Class
