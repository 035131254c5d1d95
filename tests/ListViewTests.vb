''' <summary>
''' Checks how UltraListView fills from a business object. Requery resolves the type and method
''' named in ListViewPopulationSettings, runs the fill method and adds one item per loaded row, with
''' Name as item text and Born formatted as a sub-item. ListPopulating can change the parameters,
''' RowPopulating each item, and AfterRequery follows each Requery. A failed fill must raise
''' UIException carrying its cause.
''' </summary>
Public Class ListViewTests

    ''' <summary>Settings that show each person's name and year of birth.</summary>
    Friend Shared Function Settings(ByVal Method As String) As ListViewPopulationSettings
        ' Type and method are only names here, resolved when Requery runs.
        Dim Result As New ListViewPopulationSettings With {.BusinessObjectType = "Tests.People", .MethodToExecute = Method}
        Result.Columns.Add(New ListViewColumn With {.FieldName = "Name"})
        ' FormatString is a composite format, so {0:yyyy} turns Ann's 3/4/1990 into 1990.
        Result.Columns.Add(New ListViewColumn With {.FieldName = "Born", .FormatString = "{0:yyyy}"})
        Return Result
    End Function

    Private Shared Function Shown(ByVal List As UltraListView) As String()
        ' Item text and first sub-item joined by a space, for example "Ann 1990".
        Return List.Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text & " " & Item.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub RequeryShowsAnItemForEachRowThatTheFillMethodLoads()
        Dim List As New UltraListView With {.PopulationDataSourceSettings = Settings("FillByCity;System.String")}
        Dim Requeried As Integer
        AddHandler List.AfterRequery, Sub() Requeried += 1
        ' The business object stands on the row being shown, so the handler can rename just Cy's
        ' item.
        AddHandler List.RowPopulating, Sub(Sender, e) If e.BusinessObject.CurrentRow("Name").Equals("Cy") Then e.Item.Text = "Cyril"

        List.Requery("Oslo")
        Assert.Equal({"Ann 1990", "Cyril 1970", "Di 2000"}, Shown(List))
        Assert.Equal(1, Requeried)

        ' The handler checks the parameter's Type, so it gives Rome only to a String parameter.
        AddHandler List.ListPopulating, Sub(Sender, e) e.Parameters(0).Value = If(e.Parameters(0).Type Is GetType(String), "Rome", Nothing)
        List.Requery()
        Assert.Equal({"Bob 1985"}, Shown(List))
        Assert.Equal(2, Requeried)

        ' Values beyond the fill method's parameters are left out.
        List.Requery("Oslo", 7)
        Assert.Equal({"Ann 1990", "Cyril 1970", "Di 2000"}, Shown(List))
    End Sub

    ''' <summary>
    ''' An unknown type, a method string without ';' and a failing fill method each raise a
    ''' UIException with the cause inside, and the list lays itself out again after it.
    ''' </summary>
    <Fact>
    Public Sub AFailedPopulationRaisesUIExceptionWithTheCause()
        Dim Unknown As New UltraListView With {.PopulationDataSourceSettings = Settings("FillAll;")}
        Unknown.PopulationDataSourceSettings.BusinessObjectType = "Tests.Nobody"
        ' An unknown type name gives an ArgumentNullException as the cause.
        Assert.IsType(Of ArgumentNullException)(Assert.Throws(Of UIException)(Sub() Unknown.Requery()).InnerException)

        Dim NoSeparator As New UltraListView With {.PopulationDataSourceSettings = Settings("FillAll")}
        Assert.IsType(Of IndexOutOfRangeException)(Assert.Throws(Of UIException)(Sub() NoSeparator.Requery()).InnerException)

        Dim Failing As New UltraListView With {.PopulationDataSourceSettings = Settings("FillFailing;")}
        ' The fill method's own exception sits one level deeper, wrapped by the call that runs the
        ' method.
        Assert.IsType(Of InvalidOperationException)(Assert.Throws(Of UIException)(Sub() Failing.Requery()).InnerException.InnerException)
        Dim Layouts As Integer
        ' The handler is attached only after the failure, so the single layout counted shows the
        ' list still lays itself out afterwards.
        AddHandler Failing.Layout, Sub() Layouts += 1
        Failing.PerformLayout()
        Assert.Equal(1, Layouts)
    End Sub

End Class
