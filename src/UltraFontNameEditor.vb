' Wraps the Infragistics font name editor so a business object can bind one of its fields to the
' editor's Value property and turn editing on or off through Enabled. Most members only store
' binding settings for the business layer to read. The control's own logic sits in BusinessObject.
' Its setter moves the control from one business object's list of bound controls to another's. On
' its first run-time read, the getter asks the business layer to default the field from the form's
' primary business object. BusinessObjectEvaluated exposes the flag that makes that defaulting
' happen once.
Imports VelmeNex.StrataFrame.Business

''' <summary>
''' Font name editor that can be bound to a business object field. Its BusinessObject getter
''' fills in a default business object from the form's primary one the first time it is read.
''' </summary>
Public Class UltraFontNameEditor : Inherits Global.Infragistics.Win.UltraWinEditors.UltraFontNameEditor
    Implements IBusinessBindable, IInitializeBusinessObject

#Region "Class Level Variables"
    Private _BindingField As String = ""
    Private _BindingFormat As String = ""
    ''' <summary>
    ''' The binding targets the editor's Value property unless this is changed.
    ''' </summary>
    Private _BindingProperty As String = "Value"
    Private _BindingUpdateMode As DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    Private _BusinessObject As Business.BusinessLayer
    ''' <summary>
    ''' Set once BusinessObject's getter has attempted the defaulting, whether or not a business
    ''' object was found. Reset it to False to make the next read try again.
    ''' </summary>
    Private _BusinessObjectEvaluated As Boolean = False
    Private _ControlSourceUpdateMode As ControlUpdateMode = ControlUpdateMode.OnPropertyChanged
    Private _IgnoreManageUIReadOnlyState As Boolean = False
#End Region

#Region " BindingEditable Property "

    Public Property BindingEditable() As Boolean Implements Business.IBusinessBindable.BindingEditable
        Get
            ' Editability is simply Enabled, so making the binding read-only also disables the
            ' editor itself.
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

    Public Property BusinessObject() As Business.BusinessLayerBase Implements Business.IBusinessBindable.BusinessObject
        Get
            ' The flag is set before the helper runs, so a later read never repeats the lookup,
            ' even if this one threw or left the field Nothing. At design time the flag is still
            ' set but no lookup happens, so a designer session never defaults the field.
            If Not _BusinessObjectEvaluated Then
                _BusinessObjectEvaluated = True
                If Not Me.DesignMode Then
                    ' The field itself is passed so the helper can assign it, and whatever the
                    ' field holds afterwards is what the getter returns.
                    Business.BusinessBasics.DefaultBusinessObjectToFormPrimary(Me.DesignMode, _BusinessObject, Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)))
                End If
            End If
            Return _BusinessObject
        End Get

        Set(ByVal Value As Business.BusinessLayerBase)

            ' Detach from the old business object first so the control is never listed by two of
            ' them. Reassigning the same object removes it and then re-adds it.
            If _BusinessObject IsNot Nothing Then
                _BusinessObject.RemoveFromListOfBoundControls(Me)
            End If

            ' Registration happens only at run time and only for a non-Nothing value, so assigning
            ' Nothing just detaches. The setter leaves the evaluated flag alone, so if the flag is
            ' still False the first getter read still runs the defaulting helper with this value
            ' in place.
            If Not Me.DesignMode AndAlso Value IsNot Nothing Then
                Value.AddToListOfBoundControls(Me)
            End If

            _BusinessObject = Value
        End Set

    End Property

    ''' <summary>
    ''' Lets the framework mark the defaulting as done, or clear it so the next BusinessObject read
    ''' calls the helper again.
    ''' </summary>
    Public Property BusinessObjectEvaluated() As Boolean Implements IInitializeBusinessObject.BusinessObjectEvaluated
        Get
            Return _BusinessObjectEvaluated
        End Get
        Set(ByVal Value As Boolean)
            _BusinessObjectEvaluated = Value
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

#Region " Non Browsable Properties "

    ''' <summary>
    ''' The Windows Forms designer finds ResetX and ShouldSerializeX methods by name for a property
    ''' X. With this pair, DataSourceUpdateMode is written to the form's code only when it differs
    ''' from OnPropertyChanged, and Reset restores that value.
    ''' </summary>
    Private Sub ResetDataSourceUpdateMode() Implements Business.IBusinessBindable.ResetBindingUpdateMode
        _BindingUpdateMode = DataSourceUpdateMode.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Same by-name designer convention for ControlSourceUpdateMode, with OnPropertyChanged as its
    ''' default.
    ''' </summary>
    Private Sub ResetControlSourceUpdateMode()
        _ControlSourceUpdateMode = ControlUpdateMode.OnPropertyChanged
    End Sub

    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements Business.IBusinessBindable.ShouldSerializeBindingUpdateMode
        Return _BindingUpdateMode <> DataSourceUpdateMode.OnPropertyChanged
    End Function

    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        Return _ControlSourceUpdateMode <> ControlUpdateMode.OnPropertyChanged
    End Function

#End Region
End Class
