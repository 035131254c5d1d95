''' <summary>
''' Checks, through each property's PropertyDescriptor as a designer reads it, that a property
''' reports nothing to serialize at its initial value, reports a change once set, and resets to the
''' initial value. This is tested for the read-only-state and update-mode properties of every
''' bindable control, and for PopulateOnLoad of the combo and the list view.
''' </summary>
Public Class DesignerTests

    ''' <summary>
    ''' Each control's defaults, as the designer reads them: a property at its initial value is
    ''' not written, a changed one is, and Reset brings back the initial value.
    ''' </summary>
    <Fact>
    Public Sub TheDesignerWritesOnlyChangedValuesAndResetRestoresTheDefault()
        Dim Bindables() As Control = {
            New UltraTextEditor, New UltraMaskedEdit, New UltraNumericEditor, New UltraCurrencyEditor, New UltraOptionSet,
            New UltraComboEditor, New UltraDateTimeEditor, New UltraCalendarCombo, New UltraTimeZoneEditor, New UltraFontNameEditor,
            New UltraCheckEditor, New UltraColorPicker, New UltraPictureBox, New UltraLabel, New UltraGroupBox,
            New UltraExpandableGroupBox, New UltraFormattedLinkLabel, New UltraDropDownButton}
        ' Each pair is a control and the name of a property to check on it.
        Dim Checked As New List(Of Tuple(Of Control, String))
        For Each Bindable As Control In Bindables
            For Each Name As String In {"IgnoreManageUIReadOnlyState", "DataSourceUpdateMode", "ControlSourceUpdateMode"}
                Checked.Add(Tuple.Create(Bindable, Name))
            Next
        Next
        Checked.Add(Tuple.Create(Of Control, String)(New UltraComboEditor, "PopulateOnLoad"))
        Checked.Add(Tuple.Create(Of Control, String)(New UltraListView, "PopulateOnLoad"))

        For Each Item As Tuple(Of Control, String) In Checked
            Dim Descriptor As PropertyDescriptor = TypeDescriptor.GetProperties(Item.Item1)(Item.Item2)
            ' The value read before any change is the default that serializing and Reset are
            ' measured against.
            Dim Initial As Object = Descriptor.GetValue(Item.Item1)
            Dim Where As String = Item.Item1.GetType().Name & "." & Item.Item2
            Assert.False(Descriptor.ShouldSerializeValue(Item.Item1), Where)

            ' The new value is the negation for a Boolean, otherwise the first enum value unlike
            ' the initial one, so each checked property must be Boolean or an enum with at least
            ' two values.
            Descriptor.SetValue(Item.Item1, If(TypeOf Initial Is Boolean, Not CBool(Initial), [Enum].GetValues(Initial.GetType()).Cast(Of Object)().First(Function(Value) Not Value.Equals(Initial))))
            Assert.True(Descriptor.ShouldSerializeValue(Item.Item1), Where)
            Assert.True(Descriptor.CanResetValue(Item.Item1), Where)
            ' Reset must bring back exactly the value read before the change.
            Descriptor.ResetValue(Item.Item1)
            Assert.Equal(Initial, Descriptor.GetValue(Item.Item1))
        Next
    End Sub

End Class
