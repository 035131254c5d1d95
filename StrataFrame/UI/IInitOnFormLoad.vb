Namespace UI

    ''' <summary>
    ''' An object that its form initializes when it loads, in the order of InitializationPriority.
    ''' </summary>
    Public Interface IInitOnFormLoad
        Property InitializationPriority() As Integer
        ''' <summary>The container that initializes the object; setting it registers the object.</summary>
        Property ParentContainer() As Windows.Forms.IContainerControl
        Event ParentFormLoading()
        Sub RaiseParentFormLoadingEvent()
        Sub InitializeObject()
    End Interface

    ''' <summary>
    ''' An object whose text is localized: the text for its LocalizationKey goes into its
    ''' PropertyToLocalize.
    ''' </summary>
    Public Interface ILocalizable
        Inherits IInitOnFormLoad
        ReadOnly Property HasAdditionalLocalizations() As Boolean
        Property LocalizationKey() As String
        Property PropertyToLocalize() As String
        ''' <summary>Puts the text into the named property; False where the object has no such
        ''' property to localize.</summary>
        Function SetLocalization(ByVal PropertyName As String, ByVal LocalizedText As String) As Boolean
    End Interface

    ''' <summary>
    ''' A list that is populated when its form loads, as PopulateOnLoad says.
    ''' </summary>
    Public Interface IPopulateOnFormLoad
        Inherits IInitOnFormLoad
        Property PopulateOnLoad() As PopulateOnLoadOptions
    End Interface

End Namespace
