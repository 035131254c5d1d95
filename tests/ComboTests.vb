''' <summary>
''' Checks how UltraComboEditor fills its list. Requery either runs the fill method of a business
''' object named by type and method string, or lists the values of an enum. The tests read the shown
''' texts through GetItemText. Every enum case uses OrderStatus with Cancelled omitted, so three
''' items are expected unless a top-most item is added. Settings changed before a Requery take
''' effect on that Requery, except sorting, which reorders the list at once.
''' </summary>
Public Class ComboTests

    ''' <summary>
    ''' Shown texts in list order, each formatted as the combo itself formats the item.
    ''' </summary>
    Private Shared Function Shown(ByVal Combo As UltraComboEditor) As String()
        Return Combo.Items.Cast(Of Object)().Select(Function(Item) Combo.GetItemText(Item)).ToArray()
    End Function

    Private Shared Function EnumCombo() As UltraComboEditor
        ' A fresh BindingContext lets the combo use its data source without a form; the enum is
        ' named by its full type name, and omitting Cancelled leaves three items.
        Return New UltraComboEditor With {.BindingContext = New BindingContext, .PopulationType = ListPopulationType.Enumeration, .PopulationEnumName = "Tests.OrderStatus", .EnumItemsToOmit = {"Cancelled"}}
    End Function

    <Fact>
    Public Sub RequeryFillsTheListFromTheBusinessObject()
        ' MethodToExecute holds the method name and, after ';', its parameter types, here a single
        ' String; each item shows Name and keeps Id as its value.
        Dim Combo As New UltraComboEditor With {.BindingContext = New BindingContext, .PopulationDataSourceSettings = New ListPopulationSettings With {
            .BusinessObjectType = "Tests.People", .MethodToExecute = "FillByCity;System.String", .DisplayMember = "Name", .ValueMember = "Id"}}

        ' Oslo is passed to FillByCity, leaving Ann, Cy and Di.
        Combo.Requery("Oslo")
        Assert.Equal({"Ann", "Cy", "Di"}, Shown(Combo))
        ' 3 is Cy's Id, so choosing by value shows Cy's name.
        Combo.Value = 3
        Assert.Equal("Cy", Combo.Text)

        ' A ListPopulating handler can replace parameter values; the Requery with none given then
        ' gets Rome and shows only Bob.
        AddHandler Combo.ListPopulating, Sub(e) e.Parameters(0).Value = "Rome"
        Combo.Requery()
        Assert.Equal({"Bob"}, Shown(Combo))

        ' Values beyond the fill method's parameters are left out.
        Combo.Requery("Oslo", 7)
        ' The Rome handler is still attached, yet the list shows the Oslo people again.
        Assert.Equal({"Ann", "Cy", "Di"}, Shown(Combo))
    End Sub

    <Fact>
    Public Sub RequeryFillsTheListFromTheEnumAndTheChosenValueReachesTheField()
        ' A single row whose Status is 2, Shipped, so the bound combo must show Shipped once its
        ' list is filled.
        Dim Data As New BusinessLayer
        Data.CurrentDataTable.Columns.Add("Status", GetType(Integer))
        Data.CurrentDataTable.Rows.Add(2)
        Using Form As New Form
            Dim Combo As UltraComboEditor = EnumCombo()
            Combo.Name = "Status"
            Combo.EnumSeparatePascalCase = True
            Form.Controls.Add(Combo)
            Combo.BusinessObject = Data
            Form.Show()

            Combo.Requery()
            ' Delivered2Door keeps its digit joined, since EnumTreatNumberAsCap is off here.
            Assert.Equal({"Not Yet Shipped", "Shipped", "Delivered2 Door"}, Shown(Combo))
            Assert.Equal("Shipped", Combo.Text)
            ' Index 2 is Delivered2Door, whose value 5 must reach the field.
            Combo.SelectedIndex = 2
            Assert.Equal(5, Data.CurrentRow("Status"))
        End Using
    End Sub

    ''' <summary>
    ''' PascalCase is separated only when asked, numbers start a word only with
    ''' EnumTreatNumberAsCap, and EnumSeparateOccurences caps the separations.
    ''' </summary>
    <Fact>
    Public Sub EnumNamesAreSeparatedAsTheSettingsSay()
        Dim Combo As UltraComboEditor = EnumCombo()
        Combo.Requery()
        Assert.Equal({"NotYetShipped", "Shipped", "Delivered2Door"}, Shown(Combo))

        Combo.EnumSeparatePascalCase = True
        Combo.EnumTreatNumberAsCap = True
        Combo.Requery()
        Assert.Equal({"Not Yet Shipped", "Shipped", "Delivered 2 Door"}, Shown(Combo))

        ' With one separation allowed, only the first break in each name is made: NotYetShipped
        ' gives "Not YetShipped" and Delivered2Door gives "Delivered 2Door".
        Combo.EnumSeparateOccurences = 1
        Combo.Requery()
        Assert.Equal({"Not YetShipped", "Shipped", "Delivered 2Door"}, Shown(Combo))
    End Sub

    <Fact>
    Public Sub TheTopMostItemComesFirstWhenItsDisplayTextIsSet()
        Dim Combo As UltraComboEditor = EnumCombo()
        ' The item with text "(none)" and value "0" must come ahead of the enum values.
        Combo.TopMostItem = New TopMostListItem("(none)", "0")
        Combo.Requery()
        Assert.Equal({"(none)", "NotYetShipped", "Shipped", "Delivered2Door"}, Shown(Combo))

        ' An empty display text adds no item, leaving only the three enum values.
        Combo.TopMostItem = New TopMostListItem("", "0")
        Combo.Requery()
        Assert.Equal(3, Combo.Items.Count)
    End Sub

    <Fact>
    Public Sub SortedAndSortDirectionFollowTheSortStyle()
        Dim Combo As UltraComboEditor = EnumCombo()
        Combo.Requery()

        ' Sorted alone sorts ascending, and the shown list is reordered without a Requery.
        Combo.Sorted = True
        Assert.Equal(SortOrder.Ascending, Combo.SortDirection)
        Assert.Equal({"Delivered2Door", "NotYetShipped", "Shipped"}, Shown(Combo))

        ' Choosing Descending keeps Sorted True and reverses the order.
        Combo.SortStyle = Global.Infragistics.Win.ValueListSortStyle.Descending
        Assert.True(Combo.Sorted)
        Assert.Equal(SortOrder.Descending, Combo.SortDirection)
        Assert.Equal({"Shipped", "NotYetShipped", "Delivered2Door"}, Shown(Combo))

        ' Turning Sorted off brings back the enum's declared order.
        Combo.Sorted = False
        Assert.Equal(SortOrder.None, Combo.SortDirection)
        Assert.Equal({"NotYetShipped", "Shipped", "Delivered2Door"}, Shown(Combo))
    End Sub

    ''' <summary>
    ''' At form load a combo requeries only with KeepIfEmpty and a Name, a list view only with
    ''' StartUp.
    ''' </summary>
    <Fact>
    Public Sub InitializeObjectPopulatesOnlyAsPopulateOnLoadSays()
        ' Without a Name this combo must stay empty at form load.
        Dim Unnamed As UltraComboEditor = EnumCombo()
        Dim StartUp As UltraComboEditor = EnumCombo()
        StartUp.Name = "Status"
        ' Named, but StartUp is not KeepIfEmpty, so the combo stays empty.
        StartUp.PopulateOnLoad = PopulateOnLoadOptions.StartUp
        ' The list view fills only with StartUp, so KeepIfEmpty must leave it empty.
        Dim List As New UltraListView With {.PopulationDataSourceSettings = ListViewTests.Settings("FillAll;"), .PopulateOnLoad = PopulateOnLoadOptions.KeepIfEmpty}

        For Each Initialized As IInitOnFormLoad In New IInitOnFormLoad() {Unnamed, StartUp, List}
            Initialized.InitializeObject()
        Next
        Assert.Empty(Unnamed.Items)
        Assert.Empty(StartUp.Items)
        Assert.Empty(List.Items)
    End Sub

End Class
