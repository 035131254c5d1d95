Namespace Business

    ''' <summary>
    ''' A control that a business object binds to one of its fields, and whose editing state it
    ''' manages.
    ''' </summary>
    Public Interface IBusinessBindable
        ''' <summary>Whether the user can edit the control; the business object sets it from its
        ''' editing state.</summary>
        Property BindingEditable() As Boolean
        ''' <summary>The field that the control binds to; the control's Name where blank.</summary>
        Property BindingField() As String
        ''' <summary>The format string of the binding.</summary>
        Property BindingFormat() As String
        ''' <summary>The control property that is bound to the field.</summary>
        Property BindingProperty() As String
        Property BusinessObject() As BusinessLayerBase
        Property ControlSourceUpdateMode() As ControlUpdateMode
        Property DataSourceUpdateMode() As DataSourceUpdateMode
        ''' <summary>If True, the business object leaves the control's editing state alone.</summary>
        Property IgnoreManageUIReadOnlyState() As Boolean
        Sub ResetBindingUpdateMode()
        Function ShouldSerializeBindingUpdateMode() As Boolean
    End Interface

    ''' <summary>
    ''' A control that takes the primary business object of its form when none was assigned.
    ''' </summary>
    Public Interface IInitializeBusinessObject
        ''' <summary>True once the lookup of the form's primary business object has run.</summary>
        Property BusinessObjectEvaluated() As Boolean
    End Interface

End Namespace
