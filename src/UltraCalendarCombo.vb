Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' Calendar drop-down bound to the business layer on its Value property. When AllowDBNullInBinding
''' is False, a database null is held in the data source as DBNullReplacement and shown as an empty
''' value in the control.
''' </summary>
Public Class UltraCalendarCombo
	Inherits Global.Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
	Implements IBusinessBindable
	Implements IInitializeBusinessObject

#Region "Designer Properties"
	''' <summary>
	''' Determines whether DBNull.Value will be allowed to be pushed back to the data source.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("Determines whether DBNull.Value will be allowed to be pushed back to the data source.") _
	, DefaultValue(False)>
	Public Property AllowDBNullInBinding() As Boolean = False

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
	''' Specifies the DataField within the business object that this control binds to.  If no DataField is specified this control's Name property will be used as the default DataField.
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
	Public Property BindingProperty() As String = "Value" Implements IBusinessBindable.BindingProperty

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
			' object runs at most once per control, even when it finds none. Later reads return
			' the field as it stands.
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
	''' Determines when chjanges are pushed back to the business object to take place.  This property is used to ensure proper functioning of rule triggers.
	''' </summary>
	Public Property ControlSourceUpdateMode() As System.Windows.Forms.ControlUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged Implements IBusinessBindable.ControlSourceUpdateMode

	''' <summary>
	''' The DateTime that will be copied back to the data source if this control is configured to AllowDBNullInBinding = false.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("The DateTime that will be copied back to the data source if this control is configured to AllowDBNullInBinding = false.")>
	Public Property DBNullReplacement() As Date = #1/1/1800#

	''' <summary>
	''' If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.") _
	, DefaultValue(False)>
	Public Property IgnoreManageUIReadOnlyState() As Boolean = False Implements IBusinessBindable.IgnoreManageUIReadOnlyState

#End Region

	Public Sub New()
		MyBase.New

		' Hooked in the constructor so that bindings added by designer code in InitializeComponent
		' also get the null handlers.
		AddHandler DataBindings.CollectionChanged, AddressOf DataBindings_CollectionChanged
		AddHandler DataBindings.CollectionChanging, AddressOf DataBindings_CollectionChanging
	End Sub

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

	''' <summary>
	''' Resets the DBNullReplacement property
	''' </summary>
	Private Sub ResetDBNullReplacement()
		' Must match the property initializer and ShouldSerializeDBNullReplacement. Change all
		' three together.
		DBNullReplacement = #1/1/1800#
	End Sub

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
	''' Determines if the DBNullReplacement property should be serialized
	''' </summary>
	Private Function ShouldSerializeDBNullReplacement() As Boolean
		' Keeps the designer from writing the default replacement into form code.
		Return (DBNullReplacement <> #1/1/1800#)
	End Function

	''' <summary>
	''' Data source to control: a stored value equal to DBNullReplacement is shown as empty. Any
	''' other date passes through unchanged.
	''' </summary>
	Private Sub DataBinding_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)
		If AllowDBNullInBinding = False AndAlso e.Value.Equals(Me.DBNullReplacement) Then
			e.Value = DBNull.Value
		End If
	End Sub

	''' <summary>
	''' Control to data source: an empty value is stored as DBNullReplacement, so the column never
	''' receives DBNull while AllowDBNullInBinding is False.
	''' </summary>
	Private Sub DataBinding_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)
		If AllowDBNullInBinding = False AndAlso e.Value Is DBNull.Value Then
			e.Value = Me.DBNullReplacement
		End If
	End Sub

	''' <summary>
	''' Attaches our COM DB Parse and Format handlers
	''' </summary>
	Private Sub DataBindings_CollectionChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
		' Runs after every add, remove or clear. Only the binding on the Value property gets the
		' handlers. Bindings on other properties are left alone.
		If DataBindings.Count > 0 Then
			Dim currentBinding As Binding = DataBindings("Value")

			If currentBinding IsNot Nothing Then
				AddHandler currentBinding.Format, AddressOf DataBinding_Format
				AddHandler currentBinding.Parse, AddressOf DataBinding_Parse
				currentBinding.FormattingEnabled = True
			End If
		End If
	End Sub

	''' <summary>
	''' Detachs our COM DB Parse and Format handlers
	''' </summary>
	Private Sub DataBindings_CollectionChanging(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
		' Runs before each change and removes the handlers that CollectionChanged attached. The
		' re-attach afterwards then leaves each event with one subscription instead of one more
		' per change.
		If DataBindings.Count > 0 Then
			Dim currentBinding As Binding = DataBindings("Value")

			If currentBinding IsNot Nothing Then
				RemoveHandler currentBinding.Format, AddressOf DataBinding_Format
				RemoveHandler currentBinding.Parse, AddressOf DataBinding_Parse
			End If
		End If
	End Sub

End Class
