Option Explicit On
Option Strict On

Imports System.ComponentModel

''' <summary>
''' Color picker bound to the business layer on Color. It does not default to the form's primary
''' business object and has no DBNull replacement.
''' </summary>
Public Class UltraColorPicker
	Inherits Global.Infragistics.Win.UltraWinEditors.UltraColorPicker
	Implements IBusinessBindable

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
	Public Property BindingProperty() As String = "Color" Implements IBusinessBindable.BindingProperty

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
			' No lazy lookup: returns only what was assigned, so Nothing until the setter runs.
			Return _BusinessObject
		End Get
		Set(ByVal value As Business.BusinessLayerBase)
			' Any new value, Nothing or another business object, unregisters from the current one.
			If _BusinessObject IsNot Nothing Then
				_BusinessObject.RemoveFromListOfBoundControls(Me)
			End If
			' Runtime only. The designer never adds the control to a business object's bound list.
			If Not MyBase.DesignMode AndAlso value IsNot Nothing Then
				value.AddToListOfBoundControls(Me)
			End If
			' The value must be a BusinessLayer or Nothing. DirectCast throws InvalidCastException
			' for any other BusinessLayerBase.
			_BusinessObject = DirectCast(value, Business.BusinessLayer)
		End Set
	End Property

	''' <summary>
	''' Determines when changes are pushed back to the business object to take place.  This property is used to ensure proper functioning of rule triggers.
	''' </summary>
	Public Property ControlSourceUpdateMode() As System.Windows.Forms.ControlUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged Implements IBusinessBindable.ControlSourceUpdateMode

	''' <summary>
	''' If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.
	''' </summary>
	<Category("StrataFrame: Framework") _
	, Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.") _
	, DefaultValue(False)>
	Public Property IgnoreManageUIReadOnlyState() As Boolean = False Implements IBusinessBindable.IgnoreManageUIReadOnlyState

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

	''' <summary>
	''' Determines if the BindingUpdateMode property should be serialized
	''' </summary>
	Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
		' The designer writes the mode into form code only when it differs from OnPropertyChanged.
		' This must match the property initializer and ResetDataSourceUpdateMode.
		Return Not (DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged)
	End Function

	''' <summary>
	''' Determines if the ControlSourceUpdateMode property should be serialized
	''' </summary>
	Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
		' Must agree with the property initializer and ResetControlSourceUpdateMode, so the
		' default is never written into form code.
		Return Not (ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged)
	End Function

End Class
