''' <summary>
''' Tests that design-time controls with no business object set pick the first People component in
''' the designer host's container, that controls outside the lookup set get none, and that the
''' lookup result is cached until BusinessObjectEvaluated is cleared.
''' </summary>
Public Class PrimaryBusinessObjectTests

    Private Shared Function LookupControls() As IBusinessBindable()
        Return New IBusinessBindable() {New UltraTextEditor, New UltraMaskedEdit, New UltraNumericEditor, New UltraOptionSet, New UltraCurrencyEditor, New UltraComboEditor, New UltraDateTimeEditor, New UltraCalendarCombo, New UltraCheckEditor, New UltraFontNameEditor}
    End Function

    <Fact>
    Public Sub UnsetControlsTakeTheFirstBusinessObjectOfTheDesignerHost()
        Dim Host As New DesignerHost
        Dim First As New People, Second As New People
        ' Added first, so it is the one every control must pick.
        Host.Container.Add(First)
        Host.Container.Add(Second)

        For Each Bindable As IBusinessBindable In LookupControls()
            DirectCast(Bindable, Control).Site = New HostSite(Host, False)
            Assert.Same(First, Bindable.BusinessObject)
        Next
        Dim Picker As New UltraColorPicker With {.Site = New HostSite(Host, False)}
        ' Sited on the same host, yet the color picker takes no business object.
        Assert.Null(Picker.BusinessObject)
    End Sub

    <Fact>
    Public Sub TheLookupRunsOnceUntilBusinessObjectEvaluatedIsCleared()
        Dim Host As New DesignerHost
        Dim Editor As New UltraTextEditor With {.Site = New HostSite(Host, False)}

        Assert.Null(Editor.BusinessObject)
        Dim Primary As New People
        Host.Container.Add(Primary)
        ' The earlier empty result is cached, so the later component goes unseen.
        Assert.Null(Editor.BusinessObject)

        ' Clearing the flag makes the next read repeat the lookup.
        Editor.BusinessObjectEvaluated = False
        Assert.Same(Primary, Editor.BusinessObject)
    End Sub

End Class
