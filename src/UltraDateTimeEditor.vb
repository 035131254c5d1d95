Imports Infragistics.Win.UltraWinEditors
Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI

''' <summary>
''' StrataFrame adaption of UltraDateTimeEditor
''' </summary>
Public Class UltraDateTimeEditor
    Inherits Global.Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    'Implements StrataFrameControl Framework constructs
    Implements IBusinessBindable
    Implements IInitializeBusinessObject

#Region "Fields"

    Private _AllowDBNullInBinding As Boolean = False
    Private _BindingField As String = ""
    Private _BindingFormat As String = ""
    Private _BindingProperty As String = "Value"
    Private _BindingUpdateMode As System.Windows.Forms.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged
    Private _BusinessObject As BusinessLayer
    Private _BusinessObjectEvaluated As Boolean = False
    Private _ControlSourceUpdateMode As System.Windows.Forms.ControlUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged
    ''' <summary>
    ''' This is the default date written in place of DBNull. The literal is month/day/year, so
    ''' it means 1 January 1800. It must match ResetDBNullReplacement and
    ''' ShouldSerializeDBNullReplacement.
    ''' </summary>
    Private _DBNullReplacement As Date = #1/1/1800#
    Private _IgnoreManageUIReadOnlyState As Boolean = False

#End Region 'Fields

#Region "Constructors"

    Public Sub New()
        'Set internal handler for binding events so we can translate
        'DBNull type. We always bind a date, but the database may
        'have a field with a date of DBNull.  Use the constants
        'default DB type or database can set it.
        AddHandler DataBindings.CollectionChanged, AddressOf DataBindings_CollectionChanged
        ' Both handlers are required. Changing detaches and Changed attaches, so Format and
        ' Parse always follow whichever binding currently targets Value.
        AddHandler DataBindings.CollectionChanging, AddressOf DataBindings_CollectionChanging

    End Sub

#End Region 'Constructors

#Region "Properties"

    ''' <summary>
    ''' Determines whether DBNull.Value will be allowed to be pushed back to the data source.
    ''' </summary>
    ''' <remarks>Some database require data for fields that are not normally
    ''' populated on the form.  If one of these fields is a date, use this
    ''' property to determine if a DBNull will be allowed from this control.
    ''' Uses this with the DBNullReplacement property as a workaround.</remarks>
    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.Description("Determines whether DBNull.Value will be allowed to be pushed back to the data source."), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property AllowDBNullInBinding() As Boolean
        Get
            Return _AllowDBNullInBinding
        End Get
        Set(ByVal Value As Boolean)
            _AllowDBNullInBinding = Value
        End Set
    End Property

    Public Property BindingEditable() As Boolean Implements IBusinessBindable.BindingEditable
        Get
            ' Editability is the Enabled state, so a read-only editor is also greyed out and
            ' cannot take focus.
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    Public Property BindingField() As String Implements IBusinessBindable.BindingField
        Get
            Return _BindingField
        End Get
        Set(ByVal Value As String)
            _BindingField = Value
        End Set
    End Property

    Public Property BindingFormat() As String Implements IBusinessBindable.BindingFormat
        Get
            Return _BindingFormat
        End Get
        Set(ByVal Value As String)
            _BindingFormat = Value
        End Set
    End Property

    Public Property BindingProperty() As String Implements IBusinessBindable.BindingProperty
        Get
            Return _BindingProperty
        End Get
        Set(ByVal Value As String)
            _BindingProperty = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines how the data source will be updated from the interaction with the control.
    ''' </summary>
    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.Description("Determines how the data source will be updated from the interaction with the control.")> _
    Public Property DataSourceUpdateMode() As System.Windows.Forms.DataSourceUpdateMode Implements IBusinessBindable.DataSourceUpdateMode
        Get
            Return _BindingUpdateMode
        End Get
        Set(ByVal Value As System.Windows.Forms.DataSourceUpdateMode)
            _BindingUpdateMode = Value
        End Set
    End Property

    Public Property BusinessObject() As Business.BusinessLayerBase Implements IBusinessBindable.BusinessObject
        Get
            ' The default business object is looked up only on the first read. The flag is set
            ' before the lookup, so it is tried once even if the field stays empty. Setting
            ' BusinessObjectEvaluated back to False makes the next read try again.
            If _BusinessObjectEvaluated = False Then
                _BusinessObjectEvaluated = True
                ' No default business object is assigned while in the designer.
                If MyBase.DesignMode = False Then
                    BusinessBasics.DefaultBusinessObjectToFormPrimary(MyBase.DesignMode, _BusinessObject, CType(Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost))
                End If
            End If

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
            _BusinessObject = CType(Value, BusinessLayer)
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True before the first read stops the BusinessObject getter from
    ''' assigning a default object.
    ''' </summary>
    Public Property BusinessObjectEvaluated() As Boolean Implements IInitializeBusinessObject.BusinessObjectEvaluated
        Get
            Return _BusinessObjectEvaluated
        End Get
        Set(ByVal Value As Boolean)
            _BusinessObjectEvaluated = Value
        End Set
    End Property

    Public Property ControlSourceUpdateMode() As System.Windows.Forms.ControlUpdateMode Implements IBusinessBindable.ControlSourceUpdateMode
        Get
            Return _ControlSourceUpdateMode
        End Get
        Set(ByVal Value As System.Windows.Forms.ControlUpdateMode)
            _ControlSourceUpdateMode = Value
        End Set
    End Property

    ''' <summary>
    ''' The DateTime that will be copied back to the data source if this control is configured
    ''' to AllowDBNullInBinding = false.
    ''' </summary>
    ''' <remarks>Some database require data for fields that are not normally
    ''' populated on the form.  If one of these fields is a date, use this
    ''' property to determine what date should be used in place of the
    ''' DBNull that will be returned by the control.
    ''' 
    ''' This property works in conjunction with AllowDBNullInBInding.  For example,
    ''' you might set this to '01/02/1999' and set AllowDBNullInBinding to false.
    ''' Database will never get a DBNull.Value + the control will show an empty
    ''' value when the value of a field is '01/02/1999'.</remarks>
    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.Description("The DateTime that will be copied back to the data source if this control is configured to AllowDBNullInBinding = false.")> _
    Public Property DBNullReplacement() As Date
        Get
            Return _DBNullReplacement
        End Get
        Set(ByVal Value As Date)
            _DBNullReplacement = Value
        End Set
    End Property

    ''' <summary>
    ''' If True, the control will ignore that auto manage editing state of the business object.
    ''' The control will not be automatically enabled/disabled by the business object.
    ''' </summary>
    <System.ComponentModel.Category("StrataFrame: Framework"), _
    System.ComponentModel.Description("If True, the control will ignore that auto manage editing state of the business object.  The control will not be automatically enabled/disabled by the business object."), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property IgnoreManageUIReadOnlyState() As Boolean Implements IBusinessBindable.IgnoreManageUIReadOnlyState
        Get
            Return _IgnoreManageUIReadOnlyState
        End Get
        Set(ByVal Value As Boolean)
            _IgnoreManageUIReadOnlyState = Value
        End Set
    End Property

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Resets the DataSourceUpdateMode property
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
    ''' Resets the DBNullReplacement property
    ''' </summary>
    Private Sub ResetDBNullReplacement()
        _DBNullReplacement = #1/1/1800#
    End Sub

    ''' <summary>
    ''' Returns True/False based on BindingUpdateMode Serialize
    ''' </summary>
    Private Function ShouldSerializeDataSourceUpdateMode() As Boolean Implements IBusinessBindable.ShouldSerializeBindingUpdateMode
        Return Not (_BindingUpdateMode = System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)
    End Function

    ''' <summary>
    ''' Returns True/False based on ControlUpdateMode serialize
    ''' </summary>
    Private Function ShouldSerializeControlSourceUpdateMode() As Boolean
        ' Only a mode other than OnPropertyChanged, the field default, is written by the designer.
        Return Not (_ControlSourceUpdateMode = System.Windows.Forms.ControlUpdateMode.OnPropertyChanged)
    End Function

    ''' <summary>
    ''' Returns True/False based on DBNullReplacement serialize
    ''' </summary>
    Private Function ShouldSerializeDBNullReplacement() As Boolean
        ' The designer writes DBNullReplacement only when it differs from 1 January 1800. This
        ' date, ResetDBNullReplacement and the field initializer must stay equal, or a default
        ' value would be written out.
        Return Not (_DBNullReplacement = #1/1/1800#)
    End Function

    ''' <summary>
    ''' Used to convert the DBNullReplacement value from the data source into DBNull.Value
    ''' for the control when the user is using a databinding to connect data to the control,
    ''' and the AllowDBNullInBinding = false.
    ''' </summary>
    Private Sub DataBinding_Format(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)
        ' With AllowDBNullInBinding False, a source value equal to DBNullReplacement is shown
        ' as an empty editor. Date.Equals compares the whole value, time included. With the
        ' default of 1 January 1800, a stored 1/1/1800 00:00 shows empty, but 1/1/1800 08:30
        ' still shows as a date. Values that are not a Date, such as DBNull, never match and
        ' pass through unchanged.
        If _AllowDBNullInBinding = False AndAlso e.Value.Equals(_DBNullReplacement) = True Then
            e.Value = DBNull.Value
        End If
    End Sub

    ''' <summary>
    ''' Converts a DBNull.Value returned by the control to 
    ''' _DBNullReplacement if _AllowDBNullInBinding = false.
    ''' </summary>
    Private Sub DataBinding_Parse(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)
        ' This is the reverse of DataBinding_Format. An empty editor (DBNull) is written to
        ' the source as DBNullReplacement, so by default a cleared editor stores 1 January
        ' 1800. When AllowDBNullInBinding is True, DBNull passes unchanged in both directions
        ' and the database must accept it.
        If _AllowDBNullInBinding = False AndAlso e.Value Is DBNull.Value Then
            e.Value = _DBNullReplacement
        End If
    End Sub

    ''' <summary>
    ''' Sets the Format and Parse events if the Value Binding has been also
    ''' specified as data bound.
    ''' </summary>
    Private Sub DataBindings_CollectionChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If MyBase.DataBindings.Count > 0 Then
            Dim localbindings As System.Windows.Forms.Binding
            ' Only the binding on the "Value" property gets the DBNull translation; bindings
            ' on other properties are left alone. The indexer returns Nothing when no such
            ' binding exists.
            localbindings = MyBase.DataBindings.Item("Value")

            If localbindings IsNot Nothing Then
                ' DataBindings_CollectionChanging removed these handlers from the existing
                ' Value binding just before this change. Re-adding them here keeps one
                ' subscription per binding, however many bindings are added or removed.
                AddHandler localbindings.Format, AddressOf DataBinding_Format
                AddHandler localbindings.Parse, AddressOf DataBinding_Parse
                localbindings.FormattingEnabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes event handlers if the Value Binding has been a also
    ''' specified as data bound.
    ''' </summary>
    Private Sub DataBindings_CollectionChanging(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        ' This runs before every add, remove or clear. It takes the handlers off the current
        ' Value binding, so a binding that is leaving no longer calls back into this control.
        ' It also stops the re-add in DataBindings_CollectionChanged from doubling them.
        If MyBase.DataBindings.Count > 0 Then
            Dim localbindings As System.Windows.Forms.Binding
            localbindings = MyBase.DataBindings.Item("Value")

            If localbindings IsNot Nothing Then
                RemoveHandler localbindings.Format, AddressOf DataBinding_Format
                RemoveHandler localbindings.Parse, AddressOf DataBinding_Parse
            End If
        End If
    End Sub

#End Region 'Methods
End Class
