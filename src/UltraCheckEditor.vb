Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' Check box bound to the business layer on Checked. Its caption can be localized through
''' LocalizationKey and is applied again when the parent form loads.
''' </summary>
Public Class UltraCheckEditor
	Inherits Global.Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Implements IBusinessBindable
	Implements IInitializeBusinessObject
	Implements ILocalizable
	Implements IInitOnFormLoad

#Region "Designer Properties"
	''' <summary>
	''' Gets or sets whether the control is editable.  This maps to the Enabled property of the control.
	''' </summary>
	Public Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
		Get
			Return MyBase.Enabled
		End Get
		Set(ByVal value As Boolean)
			MyBase.Enabled = value
		End Set
	End Property

	''' <summary>
	''' Specifies the DataField within the business object that this control binds to.
	''' </summary>
	Public Property BindingField() As String = "" Implements IBusinessBindable.BindingField

	''' <summary>
	''' Gets or sets the format string used for the binding.
	''' </summary>
	Public Property BindingFormat() As String = "" Implements IBusinessBindable.BindingFormat

	''' <summary>
	''' Determines the property that this control is bound to in the Business Object
	''' </summary>
	''' <remarks>A datafield must not be set for this to apply.</remarks>
	Public Property BindingProperty() As String = "Checked" Implements IBusinessBindable.BindingProperty

	''' <summary>
	''' Determines how the data source will be updated from the interaction with the control.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("Determines how the data source will be updated from the interaction with the control.")>
	Public Property DataSourceUpdateMode() As System.Windows.Forms.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged Implements IBusinessBindable.DataSourceUpdateMode

	Private _BusinessObject As Business.BusinessLayer

	''' <summary>
	''' Gets or sets the Business Object that this control is bound to.
	''' </summary>
	Public Property BusinessObject() As Business.BusinessLayerBase Implements IBusinessBindable.BusinessObject
		Get
			' The flag is set before the lookup, so defaulting to the form's primary business
			' object runs at most once per control, even when it finds none.
			If Not BusinessObjectEvaluated Then
				BusinessObjectEvaluated = True
				' Skipped in the designer, so design time never picks up a runtime default.
				If Not MyBase.DesignMode Then
					Business.BusinessBasics.DefaultBusinessObjectToFormPrimary(MyBase.DesignMode, _BusinessObject, CType(Me.GetService(GetType(IDesignerHost)), IDesignerHost))
				End If
			End If
			Return _BusinessObject
		End Get
		Set(ByVal value As Business.BusinessLayerBase)
			' Any new value, Nothing or another business object, unregisters from the current one.
			If _BusinessObject IsNot Nothing Then
				_BusinessObject.RemoveFromListOfBoundControls(Me)
			End If
			' Registration happens only at runtime. The designer never adds the control to a
			' business object's bound list.
			If Not MyBase.DesignMode AndAlso value IsNot Nothing Then
				value.AddToListOfBoundControls(Me)
			End If
			' The value must be a BusinessLayer or Nothing. DirectCast throws InvalidCastException
			' for any other BusinessLayerBase.
			_BusinessObject = DirectCast(value, Business.BusinessLayer)
		End Set
	End Property

	''' <summary>
	''' Determines whether BusinessObject has been set.  This property was introduced to reduce overhead of continually allocating the BusinessObject when it isn't bound.
	''' </summary>
	Public Property BusinessObjectEvaluated() As Boolean = False Implements IInitializeBusinessObject.BusinessObjectEvaluated

	''' <summary>
	''' Determines when changes are pushed back to the business object to take place.  This property is used to ensure proper functioning of rule triggers.
	''' </summary>
	Public Property ControlSourceUpdateMode() As System.Windows.Forms.ControlUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged Implements IBusinessBindable.ControlSourceUpdateMode

	''' <summary>
	''' Only PropertyToLocalize is localized. No other properties are offered.
	''' </summary>
	Public ReadOnly Property HasAdditionalLocalizations() As Boolean Implements ILocalizable.HasAdditionalLocalizations
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.") _
	, DefaultValue(False)>
	Public Property IgnoreManageUIReadOnlyState() As Boolean = False Implements IBusinessBindable.IgnoreManageUIReadOnlyState

	Public Property InitializationPriority() As Integer = 150 Implements ILocalizable.InitializationPriority

	Private _LocalizationKey As String = ""

	Public Property LocalizationKey() As String Implements ILocalizable.LocalizationKey
		Get
			Return _LocalizationKey
		End Get
		Set(ByVal value As String)
			' The key is stored first, so it is kept even if applying it fails.
			_LocalizationKey = value
			' At runtime the caption is applied as soon as the key is set. Any failure is ignored,
			' so assigning the key from designer code never throws, and InitializeObject applies
			' it again at form load.
			Try
				If Not MyBase.DesignMode Then
					Localization.SetLocalizationOnControl(Me)
				End If
			Catch ex As Exception
			End Try
		End Set
	End Property

	Private _ParentContainer As IContainerControl

	Public Property ParentContainer() As IContainerControl Implements ILocalizable.ParentContainer
		Get
			Try
				' Only in the designer, and only while nothing is cached, is the container taken
				' from the designer's root component. A Nothing result is not cached, so the
				' lookup repeats on each read.
				If _ParentContainer Is Nothing AndAlso MyBase.DesignMode Then
					Dim host As IDesignerHost = CType(Me.GetService(GetType(IDesignerHost)), IDesignerHost)
					If host IsNot Nothing Then
						' IndexOf returns -1 when the root does not implement IContainerControl.
						' In that case, and when this control is itself the root, there is no
						' parent container.
						If Array.IndexOf(host.RootComponent.GetType().GetInterfaces(), GetType(IContainerControl)) <= -1 AndAlso host.RootComponent IsNot Me Then
							_ParentContainer = Nothing
						ElseIf host.RootComponent Is Me Then
							_ParentContainer = Nothing
						Else
							_ParentContainer = CType(host.RootComponent, IContainerControl)
						End If
					End If
				End If
			Catch ex As Exception
			End Try
			' Errors from the designer lookup are swallowed, and the cached value, possibly
			' Nothing, is returned.
			Return _ParentContainer
		End Get
		Set(ByVal value As IContainerControl)
			' At runtime the container is asked to call InitializeObject on this control when the
			' form loads. Setting Nothing unregisters nothing.
			If Not MyBase.DesignMode AndAlso value IsNot Nothing Then
				value.AddObjectToInitOnLoad(Me)
			End If
			_ParentContainer = value
		End Set
	End Property

	''' <summary>
	''' The property of this control that contains the localized text.
	''' </summary>
	Public Property PropertyToLocalize() As String = "Text" Implements ILocalizable.PropertyToLocalize
#End Region

#Region "Events"
	''' <summary>
	''' This event bubbles the FormLoading event of the parent form.
	''' </summary>
	Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading

	''' <summary>
	''' Called by the container to forward its form-loading notification to subscribers of
	''' ParentFormLoading.
	''' </summary>
	Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
		RaiseEvent ParentFormLoading()
	End Sub
#End Region

	''' <summary>
	''' Resets the BindingUpdateMode property
	''' </summary>
	Private Sub ResetDataSourceUpdateMode() Implements IBusinessBindable.ResetBindingUpdateMode
		DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
	End Sub

	''' <summary>
	''' Resets the ControlSourceUpdateMode property
	''' </summary>
	Private Sub ResetControlSourceUpdateMode()
		ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
	End Sub

	Private Function ILocalizable_SetLocalization(ByVal PropertyName As String, ByVal LocalizedText As String) As Boolean Implements ILocalizable.SetLocalization
		Dim RetVal As Boolean = False

		' Ordinal, case-sensitive match on "Text". Any other name returns False, so the caller
		' knows nothing was applied. A Nothing PropertyName throws.
		If PropertyName.Equals("Text") Then
			RetVal = True
			Me.Text = LocalizedText
		End If

		Return RetVal
	End Function

	''' <summary>
	''' Determines if the BindingUpdateMode property should be serialized
	''' </summary>
	Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
		Return Not (DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged)
	End Function

	''' <summary>
	''' Determines if the ControlSourceUpdateMode property should be serialized
	''' </summary>
	Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
		Return Not (ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged)
	End Function

	''' <summary>
	''' Virtual method used to distinguish the functionality of InitializeComponent and the method to do optional initialization logic when the component is loaded at runtime.
	''' </summary>
	Protected Overridable Sub InitializeObject() _
	Implements IInitOnFormLoad.InitializeObject
		' Runs at form load, after designer code has set LocalizationKey. Overrides should call
		' the base to keep the caption localized.
		Localization.SetLocalizationOnControl(Me)
	End Sub


End Class
