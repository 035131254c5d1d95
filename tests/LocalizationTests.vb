''' <summary>
''' Tests that localizable controls take their Text from the shared Localization.Texts resources for
''' the current UI culture, that only Text is localized, how missing texts and failing lookups
''' behave, the order in which a form initializes its registered controls on load, and which
''' container controls report at design time. The constructor installs the test assembly's
''' "Tests.Texts" resources and Dispose clears them and restores the UI culture, so each test starts
''' and ends with the same shared state. Localizables supplies fresh controls for every test that
''' loops over them.
''' </summary>
Public Class LocalizationTests
    Implements IDisposable

    ''' <summary>
    ''' Captured when the test instance is created, before any test changes the thread's culture, so
    ''' Dispose can put it back.
    ''' </summary>
    Private ReadOnly _Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture

    Public Sub New()
        Localization.Texts = New Resources.ResourceManager("Tests.Texts", GetType(LocalizationTests).Assembly)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Localization.Texts is shared, so leaving it set would let one test's resources leak into
        ' the next.
        Localization.Texts = Nothing
        Threading.Thread.CurrentThread.CurrentUICulture = _Culture
    End Sub

    Private Shared Function Localizables() As ILocalizable()
        ' New instances on each call, so a key or text set in one test never carries into another.
        Return New ILocalizable() {New UltraCheckEditor, New UltraDropDownButton, New UltraExpandableGroupBox, New UltraFormattedLinkLabel, New UltraGroupBox, New UltraLabel}
    End Function

    <Fact>
    Public Sub TheKeyPutsTheTextOfTheCurrentCultureIntoTheCaption()
        For Each Localizable As ILocalizable In Localizables()
            ' The culture must be set before the key, because setting the key looks the text up at
            ' once; "Greeting" gives "Hello" under "en".
            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en")
            Localizable.LocalizationKey = "Greeting"
            Assert.Equal("Hello", DirectCast(Localizable, Control).Text)

            Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de")
            ' The key is unchanged, so only InitializeObject re-reads it; under "de" the same key
            ' gives "Hallo".
            Localizable.InitializeObject()
            Assert.Equal("Hallo", DirectCast(Localizable, Control).Text)
        Next
    End Sub

    <Fact>
    Public Sub OnlyTheTextPropertyIsLocalized()
        For Each Localizable As ILocalizable In Localizables()
            DirectCast(Localizable, Control).Text = "Before"
            ' SetLocalization returns False for any property other than Text and leaves the
            ' caption alone.
            Assert.False(Localizable.SetLocalization("Caption", "After"))
            Assert.Equal("Before", DirectCast(Localizable, Control).Text)

            ' Naming another property to localize does not redirect the lookup, so the key still
            ' leaves Text at "Before".
            Localizable.PropertyToLocalize = "Caption"
            Localizable.LocalizationKey = "Greeting"
            Assert.Equal("Before", DirectCast(Localizable, Control).Text)
        Next
    End Sub

    ''' <summary>
    ''' A key set before any texts exist changes nothing; a failing lookup is swallowed by the key
    ''' setter and reaches the caller of InitializeObject.
    ''' </summary>
    <Fact>
    Public Sub AKeyWithoutTextsLeavesTheCaptionAndAFailingLookupIsSwallowedByTheSetter()
        For Each Localizable As ILocalizable In Localizables()
            DirectCast(Localizable, Control).Text = "Before"
            ' With no texts installed, setting a key is a no-op rather than a failure.
            Localization.Texts = Nothing
            Localizable.LocalizationKey = "Greeting"
            Assert.Equal("Before", DirectCast(Localizable, Control).Text)

            ' A base name with no embedded resources makes every lookup throw
            ' MissingManifestResourceException.
            Localization.Texts = New Resources.ResourceManager("Tests.Missing", GetType(LocalizationTests).Assembly)
            Localizable.LocalizationKey = "Greeting"
            Assert.Equal("Before", DirectCast(Localizable, Control).Text)
            ' ThrowsAny also accepts exceptions derived from MissingManifestResourceException.
            Assert.ThrowsAny(Of Resources.MissingManifestResourceException)(Sub() Localizable.InitializeObject())
        Next
    End Sub

    <Fact>
    Public Sub TheFormInitializesItsRegisteredControlsByPriorityWhenItLoads()
        ' Records the order in which ParentFormLoading is raised for each control.
        Dim Raised As New List(Of String)
        Using Form As New InitForm
            Dim Label As New UltraLabel With {.LocalizationKey = "Greeting"}
            Dim List As New UltraListView With {.PopulationDataSourceSettings = ListViewTests.Settings("FillAll;")}
            Dim Combo As New UltraComboEditor With {.Name = "Status", .PopulationType = ListPopulationType.Enumeration, .PopulationEnumName = "Tests.OrderStatus"}
            ' Clears the "Hello" the key already set, so the check after Show proves the text is
            ' reapplied when the form loads.
            Label.Text = ""
            AddHandler Label.ParentFormLoading, Sub() Raised.Add("label")
            AddHandler List.ParentFormLoading, Sub() Raised.Add("list view")
            AddHandler Combo.ParentFormLoading, Sub() Raised.Add("combo")
            Form.Controls.AddRange(New Control() {Label, List, Combo})
            For Each Initialized As IInitOnFormLoad In New IInitOnFormLoad() {Label, List, Combo}
                ' Setting ParentContainer registers each control with the form for initialization
                ' on load.
                Initialized.ParentContainer = Form
            Next

            Form.Show()
            ' The order is the reverse of registration, so priority, not the order controls were
            ' added, decides it.
            Assert.Equal({"combo", "list view", "label"}, Raised)
            Assert.Equal("Hello", Label.Text)
            Assert.Equal(4, List.Items.Count)
            Assert.Equal(4, Combo.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' In the designer, ParentContainer is the designer's root component where that is the
    ''' framework's IContainerControl and not the control itself.
    ''' </summary>
    <Fact>
    Public Sub AtDesignTimeTheParentContainerIsTheDesignersRootContainer()
        ' Factories give each step a fresh control, since ParentContainer may already have been
        ' resolved on the earlier one.
        Dim Controls() As Func(Of IInitOnFormLoad) = {
            Function() New UltraCheckEditor, Function() New UltraDropDownButton, Function() New UltraExpandableGroupBox,
            Function() New UltraFormattedLinkLabel, Function() New UltraGroupBox, Function() New UltraLabel,
            Function() New UltraComboEditor, Function() New UltraListView}
        For Each NewControl As Func(Of IInitOnFormLoad) In Controls
            Dim Root As New InitForm
            Dim Initialized As IInitOnFormLoad = NewControl()
            Dim Host As New DesignerHost With {.RootComponent = Root}
            DirectCast(Initialized, Control).Site = New HostSite(Host, True)
            Assert.Same(Root, Initialized.ParentContainer)

            Initialized = NewControl()
            ' A plain Form as root gives Nothing, unlike an InitForm root.
            Host.RootComponent = New Form
            DirectCast(Initialized, Control).Site = New HostSite(Host, True)
            Assert.Null(Initialized.ParentContainer)

            ' A root that is the control itself also gives Nothing.
            Host.RootComponent = DirectCast(Initialized, IComponent)
            Assert.Null(Initialized.ParentContainer)
        Next
    End Sub

End Class
