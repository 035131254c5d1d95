' Wraps the Infragistics formatted link label so it can be bound to a business object field
' through Text, localized through a key, and initialized when its parent form loads. Assigning
' ParentContainer at run time registers the label with that container through
' AddObjectToInitOnLoad. InitializeObject, the IInitOnFormLoad entry point, applies localization
' through the shared Localization helper, and SetLocalization is the ILocalizable entry point that
' writes localized text into Text. Setting LocalizationKey at run time applies localization
' immediately as well. BusinessObject's setter keeps the label in the current business object's
' list of bound controls.
Imports VelmeNex.StrataFrame.Business

Public Class UltraFormattedLinkLabel : Inherits Global.Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel
    Implements IBusinessBindable, ILocalizable, IInitOnFormLoad

#Region " Interface Implementation "

#Region " IInitOnFormLoad "

    ''' <summary>
    ''' Raised only from RaiseParentFormLoadingEvent, which is private and so reachable only through
    ''' the IInitOnFormLoad interface.
    ''' </summary>
    Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading

    Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
        RaiseEvent ParentFormLoading()
    End Sub

#End Region

#End Region

#Region "Class Level Variables"
    Private _BindingField As String = ""
    Private _BindingFormat As String = ""
    ''' <summary>
    ''' The binding targets Text by default, the same property SetLocalization writes, so a bound
    ''' field and a localization key both end up setting the displayed text.
    ''' </summary>
    Private _BindingProperty As String = "Text"
    Private _BindingUpdateMode As DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    Private _BusinessObject As Business.BusinessLayer
    Private _ControlSourceUpdateMode As ControlUpdateMode = ControlUpdateMode.OnPropertyChanged
    Private _IgnoreManageUIReadOnlyState As Boolean = False
#End Region

#Region " BindingEditable Property "

    ''' <summary>
    ''' Maps straight to Enabled, so a read-only binding disables the label.
    ''' </summary>
    Public Property BindingEditable() As Boolean Implements Business.IBusinessBindable.BindingEditable
        Get
            Return Me.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.Enabled = Value
        End Set
    End Property
#End Region

#Region "BindingField Property"

    Public Property BindingField() As String Implements Business.IBusinessBindable.BindingField
        Get
            Return _BindingField
        End Get
        Set(ByVal Value As String)
            _BindingField = Value
        End Set
    End Property

#End Region

#Region "BindingFormat Property"

    Public Property BindingFormat() As String Implements Business.IBusinessBindable.BindingFormat
        Get
            Return _BindingFormat
        End Get
        Set(ByVal Value As String)
            _BindingFormat = Value
        End Set
    End Property

#End Region

#Region "BindingProperty Property"

    Public Property BindingProperty() As String Implements Business.IBusinessBindable.BindingProperty
        Get
            Return _BindingProperty
        End Get
        Set(ByVal Value As String)
            _BindingProperty = Value
        End Set
    End Property

#End Region

#Region "DataSourceUpdateMode Property"

    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.Description("Determines how the data source will be updated from the interaction with the control.")> _
     Public Property DataSourceUpdateMode() As DataSourceUpdateMode Implements IBusinessBindable.DataSourceUpdateMode
        Get
            Return _BindingUpdateMode
        End Get
        Set(ByVal Value As DataSourceUpdateMode)
            _BindingUpdateMode = Value
        End Set
    End Property

#End Region

#Region "IBusinessBindable Members"

    ''' <summary>
    ''' The getter does no defaulting, so the value stays Nothing until assigned. The setter
    ''' detaches from the old business object before attaching to the new one at run time. Assigning
    ''' Nothing only detaches, and a design-time assignment stores the value without registering.
    ''' </summary>
    Public Property BusinessObject() As Business.BusinessLayerBase Implements Business.IBusinessBindable.BusinessObject
        Get
            Return _BusinessObject
        End Get

        Set(ByVal Value As Business.BusinessLayerBase)
            If _BusinessObject IsNot Nothing Then
                _BusinessObject.RemoveFromListOfBoundControls(Me)
            End If

            If Not Me.DesignMode AndAlso Value IsNot Nothing Then
                Value.AddToListOfBoundControls(Me)
            End If

            _BusinessObject = Value
        End Set
    End Property

    Public Property ControlSourceUpdateMode() As ControlUpdateMode Implements Business.IBusinessBindable.ControlSourceUpdateMode
        Get
            Return _ControlSourceUpdateMode
        End Get
        Set(ByVal value As ControlUpdateMode)
            _ControlSourceUpdateMode = value
        End Set
    End Property

#End Region

#Region " HasAdditionalLocalizations Property "

    ''' <summary>
    ''' Only one property is localizable here, so nothing beyond PropertyToLocalize is reported.
    ''' </summary>
    Public ReadOnly Property HasAdditionalLocalizations() As Boolean Implements ILocalizable.HasAdditionalLocalizations
        Get
            Return False
        End Get
    End Property

#End Region

#Region "IgnoreManageUIReadOnlyState Property"

    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.")> _
    Public Property IgnoreManageUIReadOnlyState() As Boolean Implements Business.IBusinessBindable.IgnoreManageUIReadOnlyState
        Get
            Return _IgnoreManageUIReadOnlyState
        End Get

        Set(ByVal Value As Boolean)
            _IgnoreManageUIReadOnlyState = Value
        End Set
    End Property

#End Region

#Region "InitializationPriority Property"

    ''' <summary>
    ''' Reported through IInitOnFormLoad; it stays 150 unless changed in the designer.
    ''' </summary>
    Private _InitializationPriority As Integer = 150
    <System.ComponentModel.Category("StrataFrame: Framework")> _
    Public Property InitializationPriority() As Integer Implements IInitOnFormLoad.InitializationPriority
        Get
            Return _InitializationPriority
        End Get
        Set(ByVal Value As Integer)
            _InitializationPriority = Value
        End Set
    End Property

#End Region

#Region " LocalizationKey Property "

    Private _LocalizationKey As String = ""
    <System.ComponentModel.Category("StrataFrame: Framework")> _
    Public Property LocalizationKey() As String Implements ILocalizable.LocalizationKey
        Get
            Return _LocalizationKey
        End Get
        Set(ByVal value As String)
            ' The key is stored before the lookup, so the helper, given this control, sees the new
            ' key. Any exception is discarded, so the setter never throws and the key stays set
            ' even if localization fails. Design time skips the lookup entirely.
            _LocalizationKey = value
            Try
                If Not Me.DesignMode Then
                    Localization.SetLocalizationOnControl(Me)
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

#End Region

#Region "ParentContainer Property"

    Private _ParentContainer As IContainerControl

    <System.ComponentModel.Category("StrataFrame: Framework")> _
    Public Property ParentContainer() As IContainerControl Implements IInitOnFormLoad.ParentContainer
        Get
            ' Any failure in the designer-host lookup is discarded, and the current field value,
            ' possibly Nothing, is returned.
            Try
                ' The lookup runs only at design time and only while nothing is cached. At run
                ' time the getter just returns what the setter stored.
                If _ParentContainer Is Nothing _
                  AndAlso Me.DesignMode Then

                    ' our parent container is not itself a container.
                    Dim dhs As System.ComponentModel.Design.IDesignerHost
                    dhs = Me.GetService( _
                        GetType(System.ComponentModel.Design.IDesignerHost))

                    If Not dhs Is Nothing Then

                        ' The root qualifies if its type implements IContainerControl, and
                        ' GetInterfaces includes inherited interfaces. The second test routes the
                        ' case where the label itself is the root being designed into the branch
                        ' below.
                        If Array.IndexOf( _
                           dhs.RootComponent.GetType.GetInterfaces, _
                           GetType(IContainerControl)) > -1 OrElse _
                           dhs.RootComponent Is Me Then

                            ' For example, designing a form that implements IContainerControl
                            ' caches that form, and later reads skip the host. Designing the label
                            ' itself leaves the field Nothing, so the lookup runs again on the
                            ' next read.
                            If dhs.RootComponent Is Me Then

                                ' since our parent container is our selves, lets search for the first available Container control.
                                _ParentContainer = Nothing

                            Else

                                ' our parent container is set
                                _ParentContainer = CType(dhs.RootComponent, IContainerControl)

                            End If

                        Else

                            ' our root object is not a container
                            _ParentContainer = Nothing

                        End If

                    End If

                End If
            Catch ex As Exception

            End Try

            Return _ParentContainer

        End Get

        Set(ByVal Value As IContainerControl)
            ' At run time a non-Nothing container is asked to add this label to its
            ' initialize-on-load list. Assigning Nothing only clears the field, and a design-time
            ' assignment never registers.
            If Not Me.DesignMode AndAlso Value IsNot Nothing Then
                Value.AddObjectToInitOnLoad(Me)
            End If

            _ParentContainer = Value
        End Set
    End Property

#End Region

#Region "PropertyToLocalize Property"

    ''' <summary>
    ''' Defaults to Text, the only property name SetLocalization accepts.
    ''' </summary>
    Private _PropertyToLocalize As String = "Text"
    <System.ComponentModel.Category("StrataFrame: Framework")> _
    Public Property PropertyToLocalize() As String Implements ILocalizable.PropertyToLocalize
        Get
            Return _PropertyToLocalize
        End Get
        Set(ByVal Value As String)
            _PropertyToLocalize = Value
        End Set
    End Property
#End Region

#Region " Non Browsable Properties "

    ''' <summary>
    ''' The designer finds ResetX and ShouldSerializeX by name for property X. These methods keep
    ''' OnPropertyChanged as each mode's default and serialize a mode only when it differs.
    ''' </summary>
    Private Sub ResetDataSourceUpdateMode() Implements Business.IBusinessBindable.ResetBindingUpdateMode
        _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    End Sub

    Private Sub ResetControlSourceUpdateMode()
        _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
    End Sub

#End Region

#Region " SetLocalization Method "

    Private Function SetLocalization(ByVal PropertyName As String, ByVal LocalizedText As String) As Boolean Implements ILocalizable.SetLocalization

        Dim Success As Boolean = False

        ' The match is ordinal and case-sensitive. "Text" sets the label text and returns True,
        ' while "text" or any other name returns False and changes nothing. PropertyName must not
        ' be Nothing.
        If PropertyName.Equals("Text") Then
            Success = True
            Me.Text = LocalizedText
        End If

        Return Success
    End Function

#End Region

#Region "ShouldSerialize Methods"
    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements Business.IBusinessBindable.ShouldSerializeBindingUpdateMode
        Return _BindingUpdateMode <> DataSourceUpdateMode.OnPropertyChanged
    End Function

    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        Return _ControlSourceUpdateMode <> ControlUpdateMode.OnPropertyChanged
    End Function
#End Region

#Region " InitializeObject Method "

    ''' <summary>
    ''' Unlike the LocalizationKey setter, this neither checks DesignMode nor catches exceptions, so
    ''' a localization failure reaches the caller. An override that skips the base call skips
    ''' localization.
    ''' </summary>
    Protected Overridable Sub InitializeObject() Implements IInitOnFormLoad.InitializeObject

        ' *** Attempt the set the localization data on the control
        Localization.SetLocalizationOnControl(Me)

    End Sub

#End Region

End Class
