' Adapts the Infragistics combo editor so the StrataFrame framework can bind its value to a
' business object and fill its item list. Most members only store settings that the framework's
' interfaces read back. The BusinessObject getter looks up a default business object once at
' runtime, and its setter moves the control from one business object's bound-control list to
' another's. Assigning ParentContainer at runtime registers the control for form-load
' initialization, and InitializeObject then calls Requery when PopulateOnLoad is KeepIfEmpty.
' Sorting is read from and written to the base SortStyle, and each Reset/ShouldSerialize pair
' keeps designer output in step with a field default.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports System.Windows.Forms
Imports VelmeNex.StrataFrame.Business
Imports System.ComponentModel.Design
Imports VelmeNex.StrataFrame.UI
Imports VelmeNex.StrataFrame.UI.Windows.Forms

Partial Public Class UltraComboEditor
	Inherits Global.Infragistics.Win.UltraWinEditors.UltraComboEditor
	Implements IBusinessBindable
	Implements IInitializeBusinessObject
	Implements IListControl
	Implements IPopulateOnFormLoad

#Region " Properties: IBusinessBindable Implementation "

#Region " BindingEditable "

	''' <summary>
	''' There is no backing field; the value is the base Enabled, so marking the binding
	''' non-editable disables the whole control.
	''' </summary>
	<Browsable(False)> _
	Public Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
		Get
			Return MyBase.Enabled
		End Get
		Set(ByVal Value As Boolean)
			MyBase.Enabled = Value
		End Set
	End Property

#End Region

#Region " BindingField "

	Private _BindingField As String = ""
	<Browsable(False)> _
	Public Property BindingField() As String Implements IBusinessBindable.BindingField
		Get
			Return _BindingField
		End Get
		Set(ByVal Value As String)
			_BindingField = Value
		End Set
	End Property

#End Region

#Region " BindingFormat "

	Private _BindingFormat As String = ""
	<Browsable(False)> _
	Public Property BindingFormat() As String Implements IBusinessBindable.BindingFormat
		Get
			Return _BindingFormat
		End Get
		Set(ByVal Value As String)
			_BindingFormat = Value
		End Set
	End Property

#End Region

#Region " BindingProperty "

	''' <summary>
	''' Defaults to the string "Value", so unless another property name is stored here the binding
	''' targets the editor's Value property.
	''' </summary>
	Private _BindingProperty As String = "Value"
	<Browsable(False)> _
	Public Property BindingProperty() As String Implements IBusinessBindable.BindingProperty
		Get
			Return _BindingProperty
		End Get
		Set(ByVal Value As String)
			_BindingProperty = Value
		End Set
	End Property

#End Region

#Region " BindingUpdateMode "

	''' <summary>
	''' This default must match ResetDataSourceUpdateMode and ShouldSerializeDataSourceUpdateMode, so
	''' the designer writes only values that differ from it.
	''' </summary>
	Private _BindingUpdateMode As DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
	<Category("StrataFrame: Framework"), _
	 Description("Determines how the data source will be updated from the " & _
	 "interaction with the control.")> _
	Public Property DataSourceUpdateMode() As DataSourceUpdateMode _
	 Implements IBusinessBindable.DataSourceUpdateMode
		Get
			Return _BindingUpdateMode
		End Get
		Set(ByVal Value As DataSourceUpdateMode)
			_BindingUpdateMode = Value
		End Set
	End Property

#End Region

#Region " BusinessObject "

	''' <summary>
	''' Stored as BusinessLayer although the property is typed BusinessLayerBase; the setter's CType
	''' throws InvalidCastException for any value that is neither Nothing nor a BusinessLayer.
	''' </summary>
	Private _BusinessObject As Business.BusinessLayer
	''' <summary>
	''' Shared by the BusinessObject getter and the BusinessObjectEvaluated property, so the
	''' framework can clear it to make the next getter call run the default lookup again.
	''' </summary>
	Private _BusinessObjectEvaluated As Boolean = False

	<Browsable(False)> _
	Public Property BusinessObject() As BusinessLayerBase _
	 Implements IBusinessBindable.BusinessObject
		Get
			'Try to attach the business object to the form it resides on, if not
			'  done already
			If _BusinessObjectEvaluated = False Then
				' Set before the lookup, so a design-mode read or a lookup that finds nothing
				' still counts as evaluated and later reads skip straight to the return.
				_BusinessObjectEvaluated = True

				If Not MyBase.DesignMode Then
					' Only reached at runtime, so the DesignMode argument is always False here;
					' the designer host comes from GetService and may be Nothing outside the
					' designer.
					BusinessBasics.DefaultBusinessObjectToFormPrimary( _
					 MyBase.DesignMode, _
					 _BusinessObject, _
					 CType(GetService(GetType(IDesignerHost)), IDesignerHost))
				End If
			End If

			'Return the business object
			Return _BusinessObject
		End Get
		Set(ByVal Value As BusinessLayerBase)
			' The control is taken off the old object's bound list whenever a value is set,
			' Nothing or another business object.
			If Not _BusinessObject Is Nothing Then
				'Remove from the old business objects bound controls
				_BusinessObject.RemoveFromListOfBoundControls(Me)
			End If

			'If we are not designing this control, we need to add this control to
			'  the new business objects bound controls
			If Not MyBase.DesignMode AndAlso Not Value Is Nothing Then
				' In design mode the control is still taken off the old object's list but never
				' added to the new one, so design-time assignments leave no bound-control
				' registrations.
				Value.AddToListOfBoundControls(Me)
			End If

			_BusinessObject = CType(Value, Business.BusinessLayer)
		End Set
	End Property

#End Region

#Region " BusinessObjectEvaluated "

	<Browsable(False)> _
	Public Property BusinessObjectEvaluated() As Boolean _
	 Implements IInitializeBusinessObject.BusinessObjectEvaluated
		Get
			Return _BusinessObjectEvaluated
		End Get
		Set(ByVal Value As Boolean)
			_BusinessObjectEvaluated = Value
		End Set
	End Property

#End Region

#Region " ControlSourceUpdateMode "

	Private _ControlSourceUpdateMode As ControlUpdateMode = _
	 ControlUpdateMode.OnPropertyChanged
	''' <summary>
	''' Hidden from the property grid, yet ResetControlSourceUpdateMode and
	''' ShouldSerializeControlSourceUpdateMode below still keep its default of OnPropertyChanged out
	''' of designer output.
	''' </summary>
	<Browsable(False)> _
	Public Property ControlSourceUpdateMode() As ControlUpdateMode _
	 Implements IBusinessBindable.ControlSourceUpdateMode
		Get
			Return _ControlSourceUpdateMode
		End Get
		Set(ByVal Value As ControlUpdateMode)
			_ControlSourceUpdateMode = Value
		End Set
	End Property

#End Region

#End Region

#Region " Properties: IListControl Implementation "

#Region " EnumItemsToOmit "

	''' <summary>
	''' Starts as an empty array to match ResetEnumItemsToOmit; ShouldSerializeEnumItemsToOmit reads
	''' Length, so the designer writes the list only when it has at least one entry.
	''' </summary>
	Private _EnumItemsToOmit() As String = New String() {}
	<Category("StrataFrame: Item Population"), _
	 Description("Determines what enum items will be omitted from the bound " & _
	 "list if the list is bound to an enum data source.")> _
	Public Property EnumItemsToOmit() As String() Implements IListControl.EnumItemsToOmit
		Get
			Return _EnumItemsToOmit
		End Get
		Set(ByVal Value As String())
			_EnumItemsToOmit = Value
		End Set
	End Property

#End Region

#Region " EnumSeparateOccurences "

	Private _EnumSeparateOccurences As Integer = 0
	<Category("StrataFrame: Item Population"), _
	 Description("Determines if occurences should be separated if the bound " & _
	 "list is bound to an enum data source.")> _
	Public Property EnumSeparateOccurences() As Integer Implements IListControl.EnumSeparateOccurences
		Get
			Return _EnumSeparateOccurences
		End Get
		Set(ByVal Value As Integer)
			_EnumSeparateOccurences = Value
		End Set
	End Property

#End Region

#Region " EnumSeparatePascalCase "

	Private _EnumSeparatePascalCase As Boolean = False
	<Category("StrataFrame: Item Population"), _
	 Description("Determines if pascal case should be separated or not if " & _
	 "the bound list is bound to an enum data source.")> _
	Public Property EnumSeparatePascalCase() As Boolean Implements IListControl.EnumSeparatePascalCase
		Get
			Return _EnumSeparatePascalCase
		End Get
		Set(ByVal Value As Boolean)
			_EnumSeparatePascalCase = Value
		End Set
	End Property

#End Region

#Region " EnumTreatNumberAsCap "

	Private _EnumTreatNumberAsCap As Boolean = False
	<Category("StrataFrame: Item Population"), _
	 Description("Determines if numbers should be treated as a captial letter." & _
	 "  This is used when PascalCase separation is turned on if the bound " & _
	 "list is bound to an enum data source.")> _
	Public Property EnumTreatNumberAsCap() As Boolean Implements IListControl.EnumTreatNumberAsCap
		Get
			Return _EnumTreatNumberAsCap
		End Get
		Set(ByVal Value As Boolean)
			_EnumTreatNumberAsCap = Value
		End Set
	End Property

#End Region

#Region " PopulationDataSourceSettings "

	''' <summary>
	''' Nothing means no settings; ShouldSerializePopulationDataSourceSettings writes the value only
	''' once an object has been assigned.
	''' </summary>
	Private _PopulationDataSourceSettings As ListPopulationSettings = Nothing
	''' <summary>
	''' Declared against IListDataSource although the class lists IListControl, so IListControl must
	''' bring in IListDataSource; SetDataSource below implements the same interface.
	''' </summary>
	Public Property PopulationDataSourceSettings() As ListPopulationSettings Implements IListDataSource.PopulationDataSourceSettings
		Get
			Return _PopulationDataSourceSettings
		End Get
		Set(ByVal Value As ListPopulationSettings)
			_PopulationDataSourceSettings = Value
		End Set
	End Property

#End Region

#End Region

#Region " Properties: IInitializeBusinessObject Implementation "

#Region " IgnoreManageUIReadOnlyState "

	Private _IgnoreManageUIReadOnlyState As Boolean = False
	<Category("StrataFrame: Framework"), _
	 DefaultValue(False), _
	 Description("If True, the control will ignore that auto manage editing " & _
	 "state of the business object.  The control will not be automatically " & _
	 "enabled/disabled by the business object.")> _
	Public Property IgnoreManageUIReadOnlyState() As Boolean _
	 Implements IBusinessBindable.IgnoreManageUIReadOnlyState
		Get
			Return _IgnoreManageUIReadOnlyState
		End Get
		Set(ByVal value As Boolean)
			_IgnoreManageUIReadOnlyState = value
		End Set
	End Property

#End Region

#End Region

#Region " Properties: IInitOnFormLoad Implementation "

#Region " InitializationPriority "

	Private _InitializationPriority As Integer = 25
	''' <summary>
	''' Declared against IInitOnFormLoad, which reaches this class through one of its listed
	''' interfaces; the default is 25 and no ShouldSerialize method is shown for it.
	''' </summary>
	Public Property InitializationPriority() As Integer _
	 Implements IInitOnFormLoad.InitializationPriority
		Get
			Return _InitializationPriority
		End Get
		Set(ByVal Value As Integer)
			_InitializationPriority = Value
		End Set
	End Property

#End Region

#Region " ParentContainer "

	Private _ParentContainer As IContainerControl

	Public Property ParentContainer() As IContainerControl Implements IInitOnFormLoad.ParentContainer
		Get
			Try
				' The designer-host lookup runs only in design mode and only while the field is
				' Nothing; at runtime the getter just returns whatever the setter last stored.
				If _ParentContainer Is Nothing AndAlso MyBase.DesignMode Then
					'Refresh the parent container when in design mode in case the
					'  user has moved the control between containers
					Dim idh As IDesignerHost = CType(MyBase.GetService(GetType(IDesignerHost)), IDesignerHost)

					' Array.IndexOf returns -1 when the root type lacks IContainerControl, so the
					' first branch leaves no parent for such a root, the second leaves none when
					' this control is itself the root, and only an IContainerControl root is cast
					' and kept.
					If Not idh Is Nothing Then
						'Make sure this control isn't hosted directly on the form
						'  if we are dealing with a BindingForm control
						If Array.IndexOf(idh.RootComponent.GetType.GetInterfaces(), GetType(IContainerControl)) <= -1 AndAlso _
						 Not idh.RootComponent Is Me Then
							_ParentContainer = Nothing
						ElseIf idh.RootComponent Is Me Then
							_ParentContainer = Nothing
						Else
							_ParentContainer = CType( _
							  idh.RootComponent, IContainerControl)
						End If
					End If
				End If
			Catch ex As Exception

			End Try

			' Any exception from the designer lookup is swallowed, so the getter then returns the
			' field unchanged, possibly Nothing.
			Return _ParentContainer
		End Get
		Set(ByVal Value As IContainerControl)
			If Not MyBase.DesignMode AndAlso Not Value Is Nothing Then
				' Registration happens on every runtime assignment of a non-Nothing container,
				' including a repeat of the same one; what the container does with duplicates
				' depends on AddObjectToInitOnLoad.
				Value.AddObjectToInitOnLoad(Me)
			End If

			_ParentContainer = Value
		End Set
	End Property

#End Region

#End Region

#Region " Properties: IPopulateOnFormLoad Implementation "

#Region " PopulateOnLoad "

	''' <summary>
	''' This default must match ResetPopulateOnLoad and ShouldSerializePopulateOnLoad.
	''' </summary>
	Private _PopulateOnLoad As PopulateOnLoadOptions = _
	 PopulateOnLoadOptions.KeepIfEmpty
	''' <summary>
	''' Only KeepIfEmpty triggers a requery in InitializeObject; any other option leaves the list
	''' untouched at form load.
	''' </summary>
	<Category("StrataFrame: Item Population"), _
	 Description("Determines how the population of the list will be handled " & _
	 "during the form initialization.")> _
	Public Property PopulateOnLoad() As PopulateOnLoadOptions _
	 Implements IPopulateOnFormLoad.PopulateOnLoad
		Get
			Return _PopulateOnLoad
		End Get
		Set(ByVal Value As PopulateOnLoadOptions)
			_PopulateOnLoad = Value
		End Set
	End Property

#End Region

#Region " PopulationEnumName "

	Private _PopulationEnumName As String = ""
	<Category("StrataFrame: Item Population"), _
	 Description("The full name of the enum to bind this list to.")> _
	Public Property PopulationEnumName() As String Implements IListControl.PopulationEnumName
		Get
			Return _PopulationEnumName
		End Get
		Set(ByVal Value As String)
			_PopulationEnumName = Value
		End Set
	End Property

#End Region

#Region " PopulationType "

	''' <summary>
	''' Defaults to PopulationSettings, matching ResetPopulationType and
	''' ShouldSerializePopulationType.
	''' </summary>
	Private _PopulationType As ListPopulationType = _
	 ListPopulationType.PopulationSettings
	<Category("StrataFrame: Item Population")> _
	Public Property PopulationType() As ListPopulationType _
	 Implements IListControl.PopulationType
		Get
			Return _PopulationType
		End Get
		Set(ByVal Value As ListPopulationType)
			_PopulationType = Value
		End Set
	End Property

#End Region

#Region " SortDirection "

	<Category("StrataFrame: Item Population")> _
	Public Property SortDirection() As SortOrder Implements IListControl.SortDirection
		Get
			' Derived only from the base SortStyle: Ascending and Descending map directly, and
			' every other style reports None. The setter discards its value, and the serializer
			' and reset pair below do nothing, so the designer never persists this property.
			Select Case SortStyle
				Case Global.Infragistics.Win.ValueListSortStyle.Ascending
					Return SortOrder.Ascending
				Case Global.Infragistics.Win.ValueListSortStyle.Descending
					Return SortOrder.Descending
				Case Else
					Return SortOrder.None
			End Select
		End Get
		Set(ByVal Value As SortOrder)
			'Simply doing nothing on set, since something will be setting it
			'  even though its marked as not serializable and if I dont put the 
			'  set here, everything will not compile.
		End Set
	End Property

#End Region

#Region " Sorted "

	<Browsable(False)> _
	Public Property Sorted() As Boolean Implements IListControl.Sorted
		Get
			' Any style other than None counts as sorted. Setting True always forces Ascending, so
			' a list showing Descending switches to Ascending; setting False clears sorting
			' entirely.
			Return SortStyle <> Global.Infragistics.Win.ValueListSortStyle.None
		End Get
		Set(ByVal Value As Boolean)
			If Value Then
				SortStyle = Global.Infragistics.Win.ValueListSortStyle.Ascending
			Else
				SortStyle = Global.Infragistics.Win.ValueListSortStyle.None
			End If
		End Set
	End Property

#End Region

#Region " TopMostItem "

	''' <summary>
	''' Starts with two empty strings; ShouldSerializeTopMostItem relies on IsEmpty, and
	''' ResetTopMostItem builds a fresh instance instead of clearing this one.
	''' </summary>
	Private _TopMostItem As New TopMostListItem("", "")
	<Category("StrataFrame: Item Population"), _
	 Description("Contains the informaiton that will define the top most " & _
	 "item in the list.  If the DisplayMember member is left blank, this " & _
	 "property is ignored.")> _
	Public Property TopMostItem() As TopMostListItem Implements IListControl.TopMostItem
		Get
			Return _TopMostItem
		End Get
		Set(ByVal Value As TopMostListItem)
			_TopMostItem = Value
		End Set
	End Property

#End Region

#Region " ValueMemberDataType "

	Private _ValueMemberDataType As ListValueMemberDataType = _
	 ListValueMemberDataType.Object
	<Category("StrataFrame: Item Population")> _
	Public Property ValueMemberDataType() As ListValueMemberDataType Implements IListControl.ValueMemberDataType
		Get
			Return _ValueMemberDataType
		End Get
		Set(ByVal Value As ListValueMemberDataType)
			_ValueMemberDataType = Value
		End Set
	End Property

#End Region

#End Region

#Region " Method Override: ResetDataSourceUpdateMode "

	''' <summary>
	''' Private, but the designer finds Reset and ShouldSerialize methods by name through
	''' reflection; this one also serves the interface member ResetBindingUpdateMode, and its
	''' default must stay equal to the field initializer.
	''' </summary>
	Private Sub ResetDataSourceUpdateMode() Implements IBusinessBindable.ResetBindingUpdateMode
		_BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
	End Sub

#End Region

#Region " Method Override: ResetControlSourceUpdateMode "

	Private Sub ResetControlSourceUpdateMode()
		_ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
	End Sub

#End Region

#Region " Method Override: ResetEnumItemsToOmit "

	Private Sub ResetEnumItemsToOmit() Implements IListControl.ResetEnumItemsToOmit
		_EnumItemsToOmit = New String() {}
	End Sub

#End Region

#Region " Method Override: ResetPopulateOnLoad "

	Private Sub ResetPopulateOnLoad()
		_PopulateOnLoad = PopulateOnLoadOptions.KeepIfEmpty
	End Sub

#End Region

#Region " Method Override: ResetPopulationDataSourceSettings "

	Private Sub ResetPopulationDataSourceSettings()
		_PopulationDataSourceSettings = Nothing
	End Sub

#End Region

#Region " Method Override: ResetPopulationType "

	Private Sub ResetPopulationType() Implements IListControl.ResetPopulationType
		_PopulationType = ListPopulationType.PopulationSettings
	End Sub

#End Region

#Region " Method Override: ResetSortDirection "

	''' <summary>
	''' Left empty because SortDirection stores nothing of its own to reset.
	''' </summary>
	Private Sub ResetSortDirection() Implements IListControl.ResetSortDirection
	End Sub

#End Region

#Region " Method Override: ResetTopMostItem "

	Private Sub ResetTopMostItem() Implements IListControl.ResetTopMostItem
		_TopMostItem = New TopMostListItem("", "")
	End Sub

#End Region

#Region " Method Override: InitializeObject "

	Protected Overridable Sub InitializeObject() Implements IInitOnFormLoad.InitializeObject
		' The name check skips controls whose Name is blank or only spaces, so an unnamed combo is
		' never populated at form load even with KeepIfEmpty.
		If _PopulateOnLoad = PopulateOnLoadOptions.KeepIfEmpty AndAlso _
		  Me.Name.Trim.Length > 0 Then
			Requery()
		End If
	End Sub

#End Region

#Region " Method Override: Populate "

	''' <summary>
	''' Parameters arrive as a ParamArray and are passed on unchanged; in the designer the call does
	''' nothing, so no population runs at design time.
	''' </summary>
	Private Sub PopulateList(ByVal ParamArray Parameters() As Object) Implements IListControl.PopulateList
		If Not MyBase.DesignMode Then
			ListControl.PopulateCombo(Me, Parameters)
		End If
	End Sub

#End Region

#Region " Method Override: Requery "

	''' <summary>
	''' Requery with no arguments calls the parameterless PopulateCombo overload, while the
	''' ParamArray overload below forwards its array; neither checks DesignMode here.
	''' </summary>
	Public Sub Requery()
		PopulateCombo()
	End Sub

#End Region

#Region " Method Override: Requery[Parameters] "

	Public Sub Requery(ByVal ParamArray Parameters() As Object)
		PopulateCombo(Parameters)
	End Sub

#End Region

#Region " Method Override: SetDataSource "

	Private Sub SetDataSource(ByVal DataSource As Object, ByVal DisplayMember As String, ByVal ValueMember As String) Implements IListDataSource.SetDataSource
		' BeginUpdate and EndUpdate bracket the swap so the editor redraws once at the end instead
		' of after each property change.
		MyBase.BeginUpdate()

		'Remove the current datasource so the settings in the grid can be changed
		Me.DataSource = Nothing
		' The members are blanked while DataSource is Nothing, so the new DisplayMember and
		' ValueMember are never checked against the previous source.
		Me.DisplayMember = String.Empty
		Me.ValueMember = String.Empty

		Me.DisplayMember = DisplayMember
		Me.ValueMember = ValueMember
		' Assigned last, after both members are in place, so the new source is bound with the
		' right columns from the start.
		MyBase.DataSource = DataSource

		MyBase.EndUpdate()
	End Sub

#End Region

#Region " Method Override: ShouldSerializeDataSourceUpdateMode "

	Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
		' True only when the mode differs from OnPropertyChanged, so a default mode adds no line
		' to the designer code.
		Return Not _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
	End Function

#End Region

#Region " Method Override: ShouldSerializeControlSourceUpdateMode "

	Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
		Return Not _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
	End Function

#End Region

#Region " Method Override: ShouldSerializeEnumItemsToOmit "

	Private Function ShouldSerializeEnumItemsToOmit() As Boolean _
	 Implements IListControl.ShouldSerializeEnumItemsToOmit
		Return _EnumItemsToOmit.Length > 0
	End Function

#End Region

#Region " Method Override: ShouldSerializePopulateOnLoad "

	Private Function ShouldSerializePopulateOnLoad() As Boolean
		Return Not _PopulateOnLoad = PopulateOnLoadOptions.KeepIfEmpty
	End Function

#End Region

#Region " Method Override: ShouldSerializePopulationDataSourceSettings "

	Private Function ShouldSerializePopulationDataSourceSettings() As Boolean
		Return Not _PopulationDataSourceSettings Is Nothing
	End Function

#End Region

#Region " Method Override: ShouldSerializePopulationType "

	Private Function ShouldSerializePopulationType() As Boolean _
	 Implements IListControl.ShouldSerializePopulationType
		Return Not _PopulationType = ListPopulationType.PopulationSettings
	End Function

#End Region

#Region " Method Override: ShouldSerializeSortDirection "

	Private Function ShouldSerializeSortDirection() As Boolean _
	 Implements IListControl.ShouldSerializeSortDirection
		' Always False: the sort state lives in SortStyle, so SortDirection itself is never
		' written.
		Return False
	End Function

#End Region

#Region " Method Override: ShouldSerializeTopMostItem "

	Private Function ShouldSerializeTopMostItem() As Boolean _
	 Implements IListControl.ShouldSerializeTopMostItem
		' An item built from two empty strings, as the field initializer and ResetTopMostItem make
		' it, is expected to report IsEmpty and so is not serialized.
		Return Not _TopMostItem.IsEmpty
	End Function

#End Region

#Region " Object Event: ListPopulating "

	Public Event ListPopulating(ByVal e As ListPopulatingEventArgs) Implements IListControl.ListPopulating

	''' <summary>
	''' Private and reached through IListControl, so the framework raises ListPopulating on the
	''' control's behalf during population.
	''' </summary>
	Private Sub RaiseListPopulatingEvent(ByVal e As ListPopulatingEventArgs) Implements IListControl.RaiseListPopulatingEvent
		RaiseEvent ListPopulating(e)
	End Sub

#End Region

#Region " Object Event: ParentFormLoading "

	Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading

	''' <summary>
	''' Private; outside callers raise ParentFormLoading only through the IInitOnFormLoad interface.
	''' </summary>
	Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
		RaiseEvent ParentFormLoading()
	End Sub

#End Region

End Class
