' Extends the Infragistics text editor so the StrataFrame business layer can bind it to a business
' object. The properties hold the binding settings for the framework to read: the field, the
' format, the target property "Value" and the update modes. Assigning BusinessObject unregisters
' the control from the old object's bound-control list and, outside design mode, registers it with
' the new one. The first run-time read asks BusinessBasics for a default, and the shared
' _BusinessObjectEvaluated flag guards that lookup. BindingEditable maps onto Enabled, and the
' Reset/ShouldSerialize pairs keep default update modes out of designer code.
Imports Infragistics.Win.UltraWinEditors
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

''' <summary>
''' Bindable version of the Infragistics Ultra Text Editor control.
''' </summary>
Public Class UltraTextEditor
    Inherits Global.Infragistics.Win.UltraWinEditors.UltraTextEditor
    Implements IBusinessBindable, IInitializeBusinessObject

    Private _BindingField As String = ""
    Private _BindingFormat As String = ""
    ''' <summary>
    ''' The control property the binding targets, "Value" unless changed.
    ''' </summary>
    Private _BindingProperty As String = "Value"
    Private _BindingUpdateMode As DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    Private _BusinessObject As BusinessLayer
    ''' <summary>
    ''' Becomes True on the first Get of BusinessObject, and IInitializeBusinessObject callers can
    ''' also set it; while it is True the default lookup is skipped, so setting it back to False
    ''' lets the next Get try again.
    ''' </summary>
    Private _BusinessObjectEvaluated As Boolean = False
    Private _ControlSourceUpdateMode As ControlUpdateMode = ControlUpdateMode.OnPropertyChanged
    Private _IgnoreManageUIReadOnlyState As Boolean = False
    ''' <summary>
    ''' Shadows any inherited member of this name; the framework's editable switch becomes Enabled,
    ''' so False disables the whole editor.
    ''' </summary>
    Shadows Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
        Get
            Return Enabled
        End Get
        Set(ByVal value As Boolean)
            Enabled = value
        End Set
    End Property
    Property BindingField() As String Implements IBusinessBindable.BindingField
        Get
            Return _BindingField
        End Get
        Set(ByVal value As String)
            _BindingField = value
        End Set
    End Property
    Property BindingFormat() As String Implements IBusinessBindable.BindingFormat
        Get
            Return _BindingFormat
        End Get
        Set(ByVal value As String)
            _BindingFormat = value
        End Set
    End Property
    Property BindingProperty() As String Implements IBusinessBindable.BindingProperty
        Get
            Return _BindingProperty
        End Get
        Set(ByVal value As String)
            _BindingProperty = value
        End Set
    End Property
    ''' <summary>
    ''' Carries no DefaultValue attribute; the designer finds ShouldSerializeDataSourceUpdateMode
    ''' and ResetDataSourceUpdateMode by name instead.
    ''' </summary>
    <Category("StrataFrame: Framework"), Description("Determines how the data source will be updated from the interaction with the control.")> _
    Overloads Property DataSourceUpdateMode() As DataSourceUpdateMode Implements IBusinessBindable.DataSourceUpdateMode
        Get
            Return _BindingUpdateMode
        End Get
        Set(ByVal value As DataSourceUpdateMode)
            _BindingUpdateMode = value
        End Set
    End Property
    Property BusinessObject() As BusinessLayerBase Implements IBusinessBindable.BusinessObject
        Get
            If Not _BusinessObjectEvaluated Then
                ' The flag is set before the lookup, so the lookup runs at most once per reset of
                ' the flag, even when it yields nothing or throws; a design-mode first read marks
                ' it evaluated without any lookup.
                _BusinessObjectEvaluated = True
                If Not DesignMode Then
                    ' DesignMode is always False inside this branch, so False is passed; any
                    ' default only shows up afterwards through _BusinessObject.
                    BusinessBasics.DefaultBusinessObjectToFormPrimary(DesignMode, _BusinessObject, DirectCast(Me.GetService(GetType(IDesignerHost)), IDesignerHost))
                End If
            End If
            Return _BusinessObject
        End Get
        Set(ByVal BO As BusinessLayerBase)
            ' Any assignment unregisters the control from the old object. This check must read
            ' _BusinessObject before the assignment below overwrites it.
            If _BusinessObject IsNot Nothing Then
                _BusinessObject.RemoveFromListOfBoundControls(Me)
            End If

            ' Passing Nothing only detaches the control; re-assigning the same object removes it
            ' and then adds it again.
            If Not DesignMode AndAlso BO IsNot Nothing Then
                BO.AddToListOfBoundControls(Me)
            End If

            ' BO must be Nothing or a BusinessLayer, or DirectCast throws after the calls above
            ' have run; this setter leaves _BusinessObjectEvaluated alone, so a later first Get
            ' still runs the lookup.
            _BusinessObject = DirectCast(BO, BusinessLayer)
        End Set
    End Property
    Property BusinessObjectEvaluated() As Boolean Implements IInitializeBusinessObject.BusinessObjectEvaluated
        Get
            Return _BusinessObjectEvaluated
        End Get
        Set(ByVal value As Boolean)
            _BusinessObjectEvaluated = value
        End Set
    End Property
    Property ControlSourceUpdateMode() As ControlUpdateMode Implements IBusinessBindable.ControlSourceUpdateMode
        Get
            Return _ControlSourceUpdateMode
        End Get
        Set(ByVal value As ControlUpdateMode)
            _ControlSourceUpdateMode = value
        End Set
    End Property
    ''' <summary>
    ''' DefaultValue(False) matches the field initializer, so the designer writes this only when it
    ''' is True.
    ''' </summary>
    <Category("StrataFrame: Framework"), DefaultValue(False), Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object.")> _
    Property IgnoreManageUIReadOnlyState() As Boolean Implements IBusinessBindable.IgnoreManageUIReadOnlyState
        Get
            Return _IgnoreManageUIReadOnlyState
        End Get
        Set(ByVal value As Boolean)
            _IgnoreManageUIReadOnlyState = value
        End Set
    End Property
    ''' <summary>
    ''' Serves the interface's ResetBindingUpdateMode and the designer's name-based reset for
    ''' DataSourceUpdateMode.
    ''' </summary>
    Private Sub ResetDataSourceUpdateMode() Implements IBusinessBindable.ResetBindingUpdateMode
        _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    End Sub
    Private Sub ResetControlSourceUpdateMode()
        _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
    End Sub
    ''' <summary>
    ''' Example: OnValidation returns True and the value is written to the designer file;
    ''' OnPropertyChanged returns False and it is left out.
    ''' </summary>
    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
        Return _BindingUpdateMode <> DataSourceUpdateMode.OnPropertyChanged
    End Function
    ''' <summary>
    ''' Paired by name with ControlSourceUpdateMode, which has no DefaultValue attribute; this
    ''' method and ResetControlSourceUpdateMode use the same OnPropertyChanged default.
    ''' </summary>
    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        Return _ControlSourceUpdateMode <> ControlUpdateMode.OnPropertyChanged
    End Function
End Class
