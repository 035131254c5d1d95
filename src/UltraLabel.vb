Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI

''' <summary>
''' VelmeNex's implementation of the Infragistics UltraLabel.  Adds additional property
''' to be used in conjunction with VelmeNex's data binding scheme.
''' </summary>
Public Class UltraLabel
    Inherits Global.Infragistics.Win.Misc.UltraLabel
    Implements IBusinessBindable, ILocalizable, IInitOnFormLoad

#Region " Class Variables "

    Private _BindingField As String = ""
    Private _BindingFormat As String = ""
    Private _BindingProperty As String = "Text"
    Private _BindingUpdateMode As DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    Private _BusinessObject As BusinessLayer
    Private _ControlSourceUpdateMode As ControlUpdateMode = ControlUpdateMode.OnPropertyChanged
    Private _IgnoreManageUIReadOnlyState As Boolean = False
    ''' <summary>
    ''' The label defaults to 150 and the list view to 100. Changing either value changes their
    ''' relative position when the form sorts controls for initialization.
    ''' </summary>
    Private _InitializationPriority As Integer = 150
    Private _LocalizationKey As String = ""
    Private _ParentContainer As IContainerControl
    Private _PropertyToLocalize As String = "Text"

#End Region


#Region " Events "

    Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading

    ''' <summary>
    ''' Because this is private, the event can be raised only through the IInitOnFormLoad
    ''' interface.
    ''' </summary>
    Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
        RaiseEvent ParentFormLoading()
    End Sub

#End Region


#Region " IBusinessBindable Interface "

#Region " Properties and Methods "

    Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
        Get
            ' Editability is expressed only through Enabled. Disabling editing disables the
            ' whole label.
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Property BindingField() As String Implements IBusinessBindable.BindingField
        Get
            Return (_BindingField)
        End Get
        Set(ByVal value As String)
            _BindingField = value
        End Set
    End Property

    Property BindingFormat() As String Implements IBusinessBindable.BindingFormat
        Get
            Return (_BindingFormat)
        End Get
        Set(ByVal value As String)
            _BindingFormat = value
        End Set
    End Property

    Property BindingProperty() As String Implements IBusinessBindable.BindingProperty
        Get
            Return (_BindingProperty)
        End Get
        Set(ByVal value As String)
            _BindingProperty = value
        End Set
    End Property


    ''' <summary>
    ''' Determines how the data source will be updated from the interaction with the control.
    ''' </summary>
    <Category("StrataFrame: Framework")> _
    <Description("Determines how the data source will be updated from the interaction with the control.")> _
    Public Property DataSourceUpdateMode() As DataSourceUpdateMode Implements IBusinessBindable.DataSourceUpdateMode
        Get
            Return _BindingUpdateMode
        End Get
        Set(ByVal value As DataSourceUpdateMode)
            _BindingUpdateMode = value
        End Set
    End Property

    Private Sub ResetDataSourceUpdateMode() Implements IBusinessBindable.ResetBindingUpdateMode
        _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Indicates if the BindingUpdateMode property should be serialized.
    ''' </summary>
    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
        ' Returns True only when the mode differs from OnPropertyChanged, the value used by
        ' the field initializer and by ResetDataSourceUpdateMode. Keep these three in step.
        Return (_BindingUpdateMode <> DataSourceUpdateMode.OnPropertyChanged)
    End Function


    Property BusinessObject() As BusinessLayerBase Implements IBusinessBindable.BusinessObject
        Get
            Return (_BusinessObject)
        End Get
        Set(ByVal value As BusinessLayerBase)
            ' Setting the property removes the control from the previous object's list of
            ' bound controls. This must happen before the field is overwritten, because
            ' afterwards no reference to that object remains.
            If _BusinessObject IsNot Nothing Then _BusinessObject.RemoveFromListOfBoundControls(Me)
            'If it's the design window, do not direct the object to bind to the control
            If Not Me.DesignMode AndAlso value IsNot Nothing Then value.AddToListOfBoundControls(Me)

            ' Only Nothing or a BusinessLayer can be stored here. DirectCast throws
            ' InvalidCastException for any other BusinessLayerBase subtype.
            _BusinessObject = DirectCast(value, BusinessLayer)
        End Set
    End Property

    ''' <summary>
    ''' Determines on what events the control update the datasource.
    ''' </summary>
    <Category("StrataFrame: Framework")> _
       <Description("Determines on what events the control update the datasource.")> _
       <DefaultValue(GetType(ControlUpdateMode), "OnPropertyChanged")> _
       Public Property ControlSourceUpdateMode() As ControlUpdateMode Implements IBusinessBindable.ControlSourceUpdateMode
        Get
            Return (_ControlSourceUpdateMode)
        End Get
        Set(ByVal value As ControlUpdateMode)
            _ControlSourceUpdateMode = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the ControlSourceUpdateMode property.
    ''' </summary>
    Private Sub ResetControlSourceUpdateMode()
        ' OnPropertyChanged must match the field initializer and the DefaultValue attribute on
        ' ControlSourceUpdateMode. Otherwise reset and serialization disagree about the
        ' default.
        _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Indicates if the ControlUpdateMode property should be serialized.
    ''' </summary>
    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        Return (_ControlSourceUpdateMode <> ControlUpdateMode.OnPropertyChanged)
    End Function


    <Category("StrataFrame: Framework")> _
    <DefaultValue(False)> _
    <Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.")> _
    Property IgnoreManageUIReadOnlyState() As Boolean Implements IBusinessBindable.IgnoreManageUIReadOnlyState
        Get
            Return (_IgnoreManageUIReadOnlyState)
        End Get
        Set(ByVal value As Boolean)
            _IgnoreManageUIReadOnlyState = value
        End Set
    End Property


    Property PropertyToLocalize() As String Implements ILocalizable.PropertyToLocalize
        Get
            Return _PropertyToLocalize
        End Get
        Set(ByVal value As String)
            _PropertyToLocalize = value
        End Set
    End Property

#End Region

#End Region


#Region " ILocalizable Interface "

    ReadOnly Property HasAdditionalLocalizations() As Boolean Implements ILocalizable.HasAdditionalLocalizations
        Get
            ' Always False, so only the single property handled by SetLocalization is ever
            ' localized.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Sets the localized text on the given property of the control.
    ''' </summary>
    Private Function SetLocalization(ByVal PropertyName As String, ByVal LocalizedText As String) As Boolean Implements ILocalizable.SetLocalization
        Dim localized As Boolean = False

        ' Only "Text" is handled, and the match is case-sensitive. Any other
        ' PropertyToLocalize value returns False and leaves the control unchanged.
        ' PropertyName must not be Nothing, or Equals throws.
        If PropertyName.Equals("Text") Then
            localized = True
            Me.Text = LocalizedText
        End If

        Return localized
    End Function

#End Region


#Region " IInitOnFormLoad Interface "

    
    Property InitializationPriority() As Integer Implements IInitOnFormLoad.InitializationPriority
        Get
            Return (_InitializationPriority)
        End Get
        Set(ByVal Value As Integer)
            _InitializationPriority = Value
        End Set
    End Property

    Property LocalizationKey() As String Implements ILocalizable.LocalizationKey
        Get
            Return _LocalizationKey
        End Get
        Set(ByVal Value As String)
            ' The key is applied as soon as it is set at run time, without waiting for form
            ' load. Any exception from localization is swallowed by the empty Catch, so the
            ' current text stays in place.
            _LocalizationKey = Value
            'Localize if the form is not in DesignMode.  Checking DesignMode
            'prevents the designer from throwing errors.
            Try
                If Not Me.DesignMode Then
                    Localization.SetLocalizationOnControl(Me)
                End If
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the parent container of the control.  This property in necessary in order for the label to be populated
    ''' on form load and for the form to be initialized.
    ''' </summary>
    <Browsable(False)> _
       <EditorBrowsable(EditorBrowsableState.Never)> _
       <Bindable(False)> _
       Property ParentContainer() As IContainerControl Implements IInitOnFormLoad.ParentContainer
        Get
            'Try to find the parent container...
            Try
                ' The designer lookup runs only in design mode and only while nothing is
                ' cached. At run time the getter returns whatever the setter stored, which may
                ' be Nothing.
                If _ParentContainer Is Nothing AndAlso Me.DesignMode Then
                    'Check to see if we are in the designer
                    Dim dh As System.ComponentModel.Design.IDesignerHost = _
                          CType(Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)

                    If dh IsNot Nothing Then
                        'Ensure the root component of the designer is based on IContainerControl. Also
                        'ensure that we are not trying to set this control as the designer's root component.
                        If Array.IndexOf(dh.RootComponent.GetType.GetInterfaces, GetType(IContainerControl)) > -1 AndAlso dh.RootComponent IsNot Me Then
                            _ParentContainer = CType(dh.RootComponent, IContainerControl)
                        Else
                            _ParentContainer = Nothing
                        End If
                    End If
                End If
            Catch
                'Error occurred, do nothing.
            End Try

            Return _ParentContainer
        End Get
        Set(ByVal Value As IContainerControl)
            ' At run time a non-null container registers this control for initialization on
            ' form load, which is what later calls InitializeObject. In the designer only the
            ' reference is stored.
            If Not Me.DesignMode AndAlso Value IsNot Nothing Then
                Value.AddObjectToInitOnLoad(Me)
            End If
            _ParentContainer = Value
        End Set
    End Property

    ''' <summary>
    ''' Initializes the object.  This method is called during the parent form load event.
    ''' </summary>
    ''' <remarks>Sets the localized text on the control.</remarks>
    Protected Overridable Sub InitializeObject() Implements IInitOnFormLoad.InitializeObject
        ' This runs at form load even if setting LocalizationKey already localized the
        ' control, so the text is applied again at that point.
        Localization.SetLocalizationOnControl(Me)
    End Sub

#End Region

End Class
