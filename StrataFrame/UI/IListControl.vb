Namespace UI

    ''' <summary>
    ''' A list whose items come from a data source.
    ''' </summary>
    Public Interface IListDataSource
        Property PopulationDataSourceSettings() As ListPopulationSettings
        Sub SetDataSource(ByVal DataSource As Object, ByVal DisplayMember As String, ByVal ValueMember As String)
    End Interface

    ''' <summary>
    ''' A list that is populated from a business object or from the members of an enum.
    ''' </summary>
    Public Interface IListControl
        Inherits IListDataSource
        Property EnumItemsToOmit() As String()
        Property EnumSeparateOccurences() As Integer
        Property EnumSeparatePascalCase() As Boolean
        Property EnumTreatNumberAsCap() As Boolean
        Property PopulationEnumName() As String
        Property PopulationType() As ListPopulationType
        Property SortDirection() As SortOrder
        Property Sorted() As Boolean
        Property TopMostItem() As TopMostListItem
        Property ValueMemberDataType() As ListValueMemberDataType
        ''' <summary>Raised for the parameters of the fill method that the caller did not pass.</summary>
        Event ListPopulating(ByVal e As ListPopulatingEventArgs)
        Sub PopulateList(ByVal ParamArray Parameters() As Object)
        Sub RaiseListPopulatingEvent(ByVal e As ListPopulatingEventArgs)
        Sub ResetEnumItemsToOmit()
        Sub ResetPopulationType()
        Sub ResetSortDirection()
        Sub ResetTopMostItem()
        Function ShouldSerializeEnumItemsToOmit() As Boolean
        Function ShouldSerializePopulationType() As Boolean
        Function ShouldSerializeSortDirection() As Boolean
        Function ShouldSerializeTopMostItem() As Boolean
    End Interface

End Namespace
