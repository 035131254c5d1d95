Namespace Business

    ''' <summary>
    ''' Holds the rows of a business object, binds the controls registered with it to the fields
    ''' of its current row, and enables or disables them with its editing state.
    ''' </summary>
    Public MustInherit Class BusinessLayerBase
        Inherits Component

        Private ReadOnly _BoundControls As New Dictionary(Of IBusinessBindable, Binding)
        Private _Editing As Boolean = True
        ''' <summary>
        ''' Every binding goes through this source, so all bound controls share its current row,
        ''' whatever form they are on.
        ''' </summary>
        Friend ReadOnly Source As New BindingSource

        Protected Sub New()
            Source.DataSource = CurrentDataTable
        End Sub

        ''' <summary>
        ''' The rows of the business object. A subclass defines its columns and loads the rows in
        ''' its fill methods.
        ''' </summary>
        Public ReadOnly Property CurrentDataTable() As New DataTable

        ''' <summary>
        ''' The editing state: every bound control that does not ignore it is enabled while it is
        ''' True and disabled while it is False.
        ''' </summary>
        Public Property Editing() As Boolean
            Get
                Return _Editing
            End Get
            Set(ByVal value As Boolean)
                _Editing = value
                For Each BoundControl As IBusinessBindable In _BoundControls.Keys
                    ManageReadOnlyState(BoundControl)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Binds the control's BindingProperty to its field of the current row and adds it to the
        ''' list of bound controls.
        ''' </summary>
        Public Sub AddToListOfBoundControls(ByVal BoundControl As IBusinessBindable)
            Dim Target As Control = DirectCast(BoundControl, Control)
            Dim Field As String = If(BoundControl.BindingField = "", Target.Name, BoundControl.BindingField)
            Dim NewBinding As New Binding(BoundControl.BindingProperty, Source, Field) With {
                .FormattingEnabled = True,
                .FormatString = BoundControl.BindingFormat,
                .DataSourceUpdateMode = BoundControl.DataSourceUpdateMode,
                .ControlUpdateMode = BoundControl.ControlSourceUpdateMode}

            Target.DataBindings.Add(NewBinding)
            _BoundControls(BoundControl) = NewBinding
            ManageReadOnlyState(BoundControl)
        End Sub

        ''' <summary>
        ''' Takes the control's binding off it and the control off the list of bound controls.
        ''' </summary>
        Public Sub RemoveFromListOfBoundControls(ByVal BoundControl As IBusinessBindable)
            Dim OldBinding As Binding = Nothing

            If _BoundControls.TryGetValue(BoundControl, OldBinding) Then
                DirectCast(BoundControl, Control).DataBindings.Remove(OldBinding)
                ' Mono keeps a binding that leaves the collection attached to its source, so it is
                ' also told to update neither side.
                OldBinding.ControlUpdateMode = ControlUpdateMode.Never
                OldBinding.DataSourceUpdateMode = DataSourceUpdateMode.Never
                _BoundControls.Remove(BoundControl)
            End If
        End Sub

        Private Sub ManageReadOnlyState(ByVal BoundControl As IBusinessBindable)
            If Not BoundControl.IgnoreManageUIReadOnlyState Then BoundControl.BindingEditable = _Editing
        End Sub

    End Class

End Namespace
