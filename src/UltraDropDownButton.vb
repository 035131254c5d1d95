Imports Infragistics.Win.Misc
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win

''' <summary>
''' VelmeNex.StrataFrame's UltraDropDownButton for repeatable database interaction and account for skinning/IDBCallbacks
''' </summary>
Public Class UltraDropDownButton
    Inherits Global.Infragistics.Win.Misc.UltraDropDownButton
    'Implement StrataFrameControl Framework constructs
    Implements IBusinessBindable
    Implements ILocalizable
    Implements IInitOnFormLoad


#Region "Fields"

    ''' <summary>
    ''' Holds the private backing field to the BindingField property.
    ''' </summary>
    Private _BindingField As String = ""

    ''' <summary>
    ''' Holds the private backing field to the BindingFormat property.
    ''' </summary>
    Private _BindingFormat As String = ""

    ''' <summary>
    ''' Holds the private backing field to the BindingProperty property.
    ''' </summary>
    Private _BindingProperty As String = "Text"

    ''' <summary>
    ''' Holds the private backing field to the BindingUpdateMode property.
    ''' </summary>
    Private _BindingUpdateMode As System.Windows.Forms.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged

    ''' <summary>
    ''' Holds the private backing field to the BusinessObject property.
    ''' </summary>
    Private _BusinessObject As Business.BusinessLayer

    ''' <summary>
    ''' Holds the private backing field to the ControlSourceUpdateMode property.
    ''' </summary>
    Private _ControlSourceUpdateMode As System.Windows.Forms.ControlUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged


    ''' <summary>
    ''' Holds the private backing field to the IgnoreManageUIReadOnlyState property.
    ''' </summary>
    Private _IgnoreManageUIReadOnlyState As Boolean = False


    ''' <summary>
    ''' Holds the private backing field for the InitializationPriority property.
    ''' </summary>
    Private _InitializationPriority As Integer = 150

#End Region 'Fields

#Region "Events"

    Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading

    ''' <summary>
    ''' This is private, so the event is raised only through the IInitOnFormLoad interface.
    ''' </summary>
    Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
        RaiseEvent ParentFormLoading()
    End Sub

#End Region 'Events


#Region "Properties"

    ''' <summary>
    ''' Gets/Sets the BindingEditable property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    Public Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
        Get
            ' Editability is the Enabled state, so a read-only button is greyed out and cannot
            ' be clicked or focused.
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the BindingField property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    Public Property BindingField() As String Implements IBusinessBindable.BindingField
        Get
            Return _BindingField
        End Get
        Set(ByVal Value As String)
            _BindingField = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the BindingFormat property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    Public Property BindingFormat() As String Implements IBusinessBindable.BindingFormat
        Get
            Return _BindingFormat
        End Get
        Set(ByVal Value As String)
            _BindingFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the BindingProperty property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    Public Property BindingProperty() As String Implements IBusinessBindable.BindingProperty
        Get
            Return _BindingProperty
        End Get
        Set(ByVal Value As String)
            _BindingProperty = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the DataSourceUpdateMode property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    <Category("StrataFrame: Framework"), _
    Description("Determines how the data source will be updated from the interaction with the control.")> _
    Public Property DataSourceUpdateMode() As System.Windows.Forms.DataSourceUpdateMode Implements IBusinessBindable.DataSourceUpdateMode
        Get
            Return _BindingUpdateMode
        End Get
        Set(ByVal Value As System.Windows.Forms.DataSourceUpdateMode)
            _BindingUpdateMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the BusinessObject property that maps the assoicated BusinessLayer object with this control.
    ''' </summary>
    Public Property BusinessObject() As Business.BusinessLayerBase Implements IBusinessBindable.BusinessObject
        Get
            ' No default business object is looked up here. This returns Nothing until one is
            ' assigned.
            Return _BusinessObject
        End Get
        Set(ByVal Value As Business.BusinessLayerBase)
            ' Setting any value unregisters this control from the object assigned before.
            ' Registration with a new object happens only at run time.
            If _BusinessObject IsNot Nothing Then
                _BusinessObject.RemoveFromListOfBoundControls(Me)
            End If

            If MyBase.DesignMode = False AndAlso Value IsNot Nothing Then
                Value.AddToListOfBoundControls(Me)
            End If

            ' Value must be a BusinessLayer or Nothing. CType throws InvalidCastException for
            ' any other BusinessLayerBase type.
            _BusinessObject = CType(Value, Business.BusinessLayer)
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the ControlSourceUpdateMode property that maps this control to the IBusinessBindable interface.
    ''' </summary>
    Public Property ControlSourceUpdateMode() As System.Windows.Forms.ControlUpdateMode Implements IBusinessBindable.ControlSourceUpdateMode
        Get
            Return _ControlSourceUpdateMode
        End Get
        Set(ByVal Value As System.Windows.Forms.ControlUpdateMode)
            _ControlSourceUpdateMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/sets the HasAdditionalLocalizations property that is inherited from the ILocalizable interface.
    ''' </summary>
    ''' <remarks>Set to False to keep original text from designer from being re-assigned,
    ''' set to True, to leverage SetLocalization to localize additional properties.</remarks>
    Public ReadOnly Property HasAdditionalLocalizations() As Boolean Implements ILocalizable.HasAdditionalLocalizations
        Get
            ' Always False, so nothing beyond PropertyToLocalize is offered for localization.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' If True, the control will ignore that auto manage editing state of the business object.
    ''' The control will not be automatically enabled/disabled by the business object.
    ''' </summary>
    <Category("StrataFrame: Framework"), _
    Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object."), _
    DefaultValue(False)> _
    Public Property IgnoreManageUIReadOnlyState() As Boolean Implements IBusinessBindable.IgnoreManageUIReadOnlyState
        Get
            Return _IgnoreManageUIReadOnlyState
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreManageUIReadOnlyState = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the InitializationPriority for this class.  This is inherited from the IInitOnFormLoad interface.
    ''' </summary>
    ''' <remarks>Defaulted to 150</remarks>
    Public Property InitializationPriority() As Integer Implements IInitOnFormLoad.InitializationPriority
        Get
            Return _InitializationPriority
        End Get
        Set(ByVal Value As Integer)
            _InitializationPriority = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds private backing field for LocalizationKey property.
    ''' </summary>
    Private _LocalizationKey As String = ""

    ''' <summary>
    ''' Gets/Sets the LocalizationKey for this class.  This is inherited from the ILocalizable interface.
    ''' </summary>
    Public Property LocalizationKey() As String Implements ILocalizable.LocalizationKey
        Get
            Return _LocalizationKey
        End Get
        Set(ByVal Value As String)
            _LocalizationKey = Value

            ' At run time, localization is applied as soon as the key is assigned. Any failure
            ' is swallowed so that assigning the key never throws.
            Try
                If MyBase.DesignMode = False Then
                    Localization.SetLocalizationOnControl(Me)
                End If
            Catch ex As Exception
                'Do not error if this happens
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Holds the private backing field for the ParentContainer property.
    ''' </summary>
    Private _ParentContainer As IContainerControl

    ''' <summary>
    ''' Gets/Sets the ParentContainer property that is maps this object to a IContainerControl object.
    ''' </summary>
    ''' <remarks>When this control is set, it is added to the parents initialize on load list.</remarks>
    Public Property ParentContainer() As IContainerControl Implements IInitOnFormLoad.ParentContainer
        Get
            'Cache the Container
            Try
                ' The root component is looked up only in the designer, and only while nothing
                ' is cached. At run time the getter returns just what the setter stored, or
                ' Nothing.
                If _ParentContainer Is Nothing AndAlso MyBase.DesignMode Then
                    Dim host As System.ComponentModel.Design.IDesignerHost

                    ' GetService returns Nothing when the control is not sited, which leaves
                    ' the cache empty. Any failure in this lookup is swallowed, so the getter
                    ' never throws.
                    host = CType(Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)

                    If host IsNot Nothing Then
                        ' IContainerControl here is the framework interface that exposes
                        ' AddObjectToInitOnLoad. The designer root is cached only when its
                        ' type implements that interface. When this control is itself the
                        ' designer root, no container is cached.
                        If Array.IndexOf(host.RootComponent.GetType.GetInterfaces, GetType(IContainerControl)) > -1 OrElse host.RootComponent Is Me Then
                            If host.RootComponent Is Me Then
                                _ParentContainer = Nothing
                            Else
                                _ParentContainer = CType(host.RootComponent, IContainerControl)
                            End If
                        Else
                            _ParentContainer = Nothing
                        End If
                    End If
                End If
            Catch ex As Exception
                'We do not need to do this, it's just a nice to have.
            End Try

            Return _ParentContainer
        End Get
        Set(ByVal Value As IContainerControl)
            ' Registration for initialization at form load happens only here, at run time, and
            ' only for a non-null container. Setting Nothing does not take the control off a
            ' list it was added to before.
            If MyBase.DesignMode = False AndAlso Value IsNot Nothing Then
                Value.AddObjectToInitOnLoad(Me)
            End If

            _ParentContainer = Value
        End Set
    End Property


    ''' <summary>
    ''' This default matches the only name SetLocalization accepts. Any other value makes
    ''' SetLocalization return False.
    ''' </summary>
    Private _PropertyToLocalize As String = "Text"

    Property PropertyToLocalize() As String Implements ILocalizable.PropertyToLocalize
        Get
            Return _PropertyToLocalize
        End Get
        Set(ByVal Value As String)
            _PropertyToLocalize = Value
        End Set
    End Property


#End Region 'Properties


#Region "Methods"

    ''' <summary>
    ''' Resets the BindingUpdateMode session property to OnPropertyChanged
    ''' </summary>
    Private Sub ResetDataSourceUpdateMode() Implements IBusinessBindable.ResetBindingUpdateMode
        _BindingUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Resets the ControlSourceUpdateMode property
    ''' </summary>
    Private Sub ResetControlSourceUpdateMode()
        _ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Sets the localized text to the text property.
    ''' </summary>
    ''' <param name="LocalizedText">The localized text.</param>
    Public Function SetLocalization(ByVal PropertyName As String, ByVal LocalizedText As String) As Boolean Implements ILocalizable.SetLocalization
        Dim retval As Boolean = False
        ' Only "Text" is handled. The comparison is ordinal and case-sensitive, so "text" or
        ' any other name returns False and changes nothing. PropertyName must not be Nothing,
        ' or Equals throws NullReferenceException.
        If PropertyName.Equals("Text") = True Then
            retval = True
            Me.Text = LocalizedText
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Serializes the BindingUpdateMode.
    ''' </summary>
    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
        Return Not (_BindingUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)
    End Function

    ''' <summary>
    ''' Serializes control update mode
    ''' </summary>
    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        ' Only a mode other than OnPropertyChanged, the field default, is written by the designer.
        Return Not (_ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged)
    End Function

    ''' <summary>
    ''' Initialize the object at OnFormInit time.
    ''' </summary>
    Protected Overridable Sub InitializeObject() Implements IInitOnFormLoad.InitializeObject

        ' Unlike the LocalizationKey setter, this call is not guarded, so a localization
        ' failure at form load reaches the caller.
        Localization.SetLocalizationOnControl(Me)

    End Sub

#End Region 'Methods

End Class
