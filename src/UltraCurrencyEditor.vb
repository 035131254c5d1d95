' Adapts the Infragistics currency editor so the StrataFrame framework can bind its value to a
' business object. BindingEditable passes straight through to the base Enabled. The BusinessObject
' getter looks up a default business object once at runtime, and the setter moves the control
' between bound-control lists. There is no item list or form-load initialization; beyond the
' binding settings, only the two update-mode defaults are managed by Reset/ShouldSerialize pairs.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports System.Windows.Forms
Imports VelmeNex.StrataFrame.Business
Imports System.ComponentModel.Design
Imports VelmeNex.StrataFrame.UI

''' <summary>
''' This object is a currency editor with the appropriate methods and 
''' properties inherited from the currency editor object to make a
''' StrataFrame business bindable control.
''' </summary>
''' <remarks></remarks>
Public Class UltraCurrencyEditor
	Inherits Global.Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
	Implements IBusinessBindable
	Implements IInitializeBusinessObject

#Region " Properties: IBusinessBindable Implementation "

#Region " BindingEditable "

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
	''' Holds the string "Value", so unless changed the binding targets the editor's Value property.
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
	''' This default must match ResetDataSourceUpdateMode and ShouldSerializeDataSourceUpdateMode.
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
	''' Typed BusinessLayer, so the setter's cast from BusinessLayerBase throws for any non-Nothing
	''' value of another derived type.
	''' </summary>
	Private _BusinessObject As Business.BusinessLayer
	''' <summary>
	''' Read and written both by the BusinessObject getter and by BusinessObjectEvaluated, so
	''' clearing it through that property makes the next read repeat the default lookup.
	''' </summary>
	Private _BusinessObjectEvaluated As Boolean = False

	<Browsable(False)> _
	Public Property BusinessObject() As BusinessLayerBase _
	 Implements IBusinessBindable.BusinessObject
		Get
			'Try to attach the business object to the form it resides on, if not
			'  done already
			If _BusinessObjectEvaluated = False Then
				' Marked before the runtime check, so a read made in design mode also consumes the
				' single evaluation.
				_BusinessObjectEvaluated = True

				If Not MyBase.DesignMode Then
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
				' Added only at runtime; the old object's list loses the control in every mode,
				' even when Value is Nothing.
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
	''' Not browsable, yet its OnPropertyChanged default is still honored by the reset and serialize
	''' methods at the end of the class.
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

#Region " Method Override: ResetDataSourceUpdateMode "

	''' <summary>
	''' The designer locates this private method by its Reset prefix; it also implements
	''' ResetBindingUpdateMode, and the value must equal the field initializer.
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

#Region " Method Override: ShouldSerializeDataSourceUpdateMode "

	''' <summary>
	''' True only when the mode is not OnPropertyChanged, so forms that keep the default store
	''' nothing.
	''' </summary>
	Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
		Return Not _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
	End Function

#End Region

#Region " Method Override: ShouldSerializeControlSourceUpdateMode "

	Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
		' Compares against the same default set in the field initializer and
		' ResetControlSourceUpdateMode, so all three must change together.
		Return Not _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
	End Function

#End Region

End Class
