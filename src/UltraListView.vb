Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports VelmeNex.StrataFrame.Business
Imports VelmeNex.StrataFrame.UI

''' <summary>
''' Used to represent the population of the list view.
''' </summary>
<ToolboxBitmap(GetType(System.Windows.Forms.ListView))> _
   <DefaultEvent("RowPopulating")> _
   Partial Public Class UltraListView
    Inherits Global.Infragistics.Win.UltraWinListView.UltraListView
    Implements IPopulateOnFormLoad

#Region " Events "

    Public Event AfterRequery As EventHandler

    Protected Overridable Sub OnAfterRequery()
        ' This is raised after every run-time requery, whether or not a business object filled
        ' the list.
        RaiseEvent AfterRequery(Me, EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Raised after the ListView object has been created but before it is populated with data.
    ''' </summary>
    Public Event ListPopulating As ListPopulatingEventHandler

    ''' <summary>
    ''' Provides functionality for the ListPopulating event.
    ''' </summary>
    Protected Overridable Sub OnListPopulating(ByVal e As ListPopulatingEventArgs)
        ' Handlers fill e.Parameters, and its values reach the fill method through
        ' ToValueArray in the same order.
        RaiseEvent ListPopulating(Me, e)
    End Sub


    ''' <summary>
    ''' Raised after the data from the ListPopulating event has been used to populate a 
    ''' ListView row. Used if the ListView is populated from a business object.
    ''' </summary>
    Public Event RowPopulating As RowPopulatingEventHandler

    ''' <summary>
    ''' Provides functionality for the RowPopulating event.
    ''' </summary>
    Protected Overridable Sub OnRowPopulating(ByVal e As RowPopulatingEventArgs)
        RaiseEvent RowPopulating(Me, e)
    End Sub


    Public Event ParentFormLoading() Implements IInitOnFormLoad.ParentFormLoading


    Private Sub RaiseParentFormLoadingEvent() Implements IInitOnFormLoad.RaiseParentFormLoadingEvent
        RaiseEvent ParentFormLoading()
    End Sub

#End Region


#Region " Delegate Instantiations "

    Public Delegate Sub ListPopulatingEventHandler(ByVal sender As Object, ByVal e As ListPopulatingEventArgs)
    Public Delegate Sub RowPopulatingEventHandler(ByVal sender As Object, ByVal e As RowPopulatingEventArgs)

#End Region


#Region " Class Variables "

    Private _Groups As New System.Collections.Generic.Dictionary(Of String, Global.Infragistics.Win.UltraWinListView.UltraListViewGroup)
    Private _InitializationPriority As Integer = 100
    ''' <summary>
    ''' StartUp is the default used here, in ResetPopulateOnLoad and in
    ''' ShouldSerializePopulateOnLoad. Keep the three in step.
    ''' </summary>
    Private _PopulateOnLoad As PopulateOnLoadOptions = PopulateOnLoadOptions.StartUp
    Private _PopulationDataSourceSettings As ListViewPopulationSettings = Nothing
    Private _ParentContainer As IContainerControl 

#End Region


#Region " Constructors and Destructors "

    ''' <summary>
    ''' Instantiates a new instance of the List View.
    ''' </summary>
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


#Region " Properties "

    ''' <summary>
    ''' Gets or sets the order in which the controls will be initialized.  Used for sorting.
    ''' </summary>
    <Browsable(False)> _
       <EditorBrowsable(EditorBrowsableState.Advanced)> _
       Property InitializationPriority() As Integer Implements IInitOnFormLoad.InitializationPriority
        Get
            Return (_InitializationPriority)
        End Get
        Set(ByVal Value As Integer)
            _InitializationPriority = Value
        End Set
    End Property

    <Browsable(False)> _
       <EditorBrowsable(EditorBrowsableState.Never)> _
       <Bindable(False)> _
       Property ParentContainer() As IContainerControl Implements IInitOnFormLoad.ParentContainer
        Get
            'Try to find the parent container...
            Try
                ' The designer root is used only when it implements IContainerControl and is
                ' not this control itself. At run time the stored value is returned unchanged.
                If _ParentContainer Is Nothing AndAlso Me.DesignMode Then
                    'Check to see if we are in the designer
                    Dim dh As System.ComponentModel.Design.IDesignerHost = _
                          CType(Me.GetService(GetType(System.ComponentModel.Design.IDesignerHost)), System.ComponentModel.Design.IDesignerHost)

                    If dh IsNot Nothing Then
                        'Ensure the root component of the designer is based on IContainerControl. Also
                        'ensure that we are not trying to set this control as the designer's root component.
                        If Array.IndexOf(dh.RootComponent.GetType.GetInterfaces, GetType(IContainerControl)) > -1 AndAlso dh.RootComponent IsNot Me Then
                            _ParentContainer = CType(dh.RootComponent, IContainerControl)
                        Else
                            _ParentContainer = Nothing
                        End If
                    End If
                End If
            Catch
                'Error occurred, do nothing.
            End Try

            Return _ParentContainer
        End Get
        Set(ByVal Value As IContainerControl)
            ' At run time a non-null container registers the list for form-load
            ' initialization, which calls InitializeObject and populates it when
            ' PopulateOnLoad is StartUp.
            If Not Me.DesignMode AndAlso Value IsNot Nothing Then
                Value.AddObjectToInitOnLoad(Me)
            End If
            _ParentContainer = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines how the population of the list will be handled during the
    ''' form initialization.
    ''' </summary>
    <Category("StrataFrame: Item Population")> _
       <Description("Determines how the population of the list will be handled during the form initialization.")> _
       Public Property PopulateOnLoad() As PopulateOnLoadOptions Implements IPopulateOnFormLoad.PopulateOnLoad
        Get
            Return (_PopulateOnLoad)
        End Get
        Set(ByVal value As PopulateOnLoadOptions)
            _PopulateOnLoad = value
        End Set
    End Property


    ''' <summary>
    ''' Used to set up the data source if the ListView object is to be populated using a business
    ''' object.
    ''' </summary>
    <Category("StrataFrame: Item Population")> _
       <Description("Data source settings used when the population type is BusinessObject.  Determines how the list will be populated using a business object.")> _
       Public Property PopulationDataSourceSettings() As ListViewPopulationSettings
        Get
            Return (_PopulationDataSourceSettings)
        End Get
        Set(ByVal value As ListViewPopulationSettings)
            _PopulationDataSourceSettings = value
        End Set
    End Property

#End Region


#Region " Methods "

#Region " Public Methods "

    ''' <summary>
    ''' Requeries no parameters.
    ''' </summary>
    Public Overloads Sub Requery()
        ' An empty array, not Nothing, is passed, so a method with parameters falls back to
        ' the ListPopulating event.
        Requery(New Object() {})
    End Sub


    ''' <summary>
    ''' Used to requery the list.
    ''' </summary>
    Public Overloads Sub Requery(ByVal ParamArray Parameters() As Object)
        ' In the designer no business object is created and AfterRequery is not raised.
        If Me.DesignMode Then Exit Sub

        PopulateListView(Parameters)
    End Sub

#End Region

#Region " Private and Protected Methods "


    ''' <summary>
    ''' Initializes the constituent parts of the control.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '' 
        '' ultraListView1
        '' 
        Me.CausesValidation = False
        Me.ViewSettingsDetails.FullRowSelect = True
        Me.View = Global.Infragistics.Win.UltraWinListView.UltraListViewStyle.Details
        Me.ItemSettings.AllowEdit = Global.Infragistics.Win.DefaultableBoolean.[False]
        Me.ItemSettings.DefaultImage = Nothing
        Me.ItemSettings.HotTracking = False
        Me.ItemSettings.SelectionType = Global.Infragistics.Win.UltraWinListView.SelectionType.Extended
        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Creates a populated instance of the business object based on a data source.
    ''' </summary>
    Private Function GetFilledBusinessObject(ByVal ParamArray Parameters() As Object) As BusinessLayer
        Dim methodName As String
        Dim parms() As String
        Dim FilledObject As BusinessLayer
        Dim lpea As ListPopulatingEventArgs = Nothing
        Dim i As Integer
        ' This starts as an empty array, not Nothing, so a method without parameters is looked
        ' up as the parameterless overload. GetMethod rejects a Nothing type array.
        Dim parmTypes() As Type = {}
        Dim meth As System.Reflection.MethodInfo

        'Exceptions catch-all
        Try
            ' BusinessObjectType must resolve through the referenced assemblies, have a public
            ' parameterless constructor for Activator.CreateInstance, and derive from
            ' BusinessLayer to pass the DirectCast.
            With _PopulationDataSourceSettings
                'Create the object
                FilledObject = DirectCast(Activator.CreateInstance(Tools.Common.GetTypeFromReferencedAssemblies(.BusinessObjectType)), BusinessLayer)

                'Get the name of the method to execute
                parms = .MethodToExecute.Split(";"c)(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                ' Text before the first ';' is the method name, and text after it is a comma
                ' list of parameter type names. For example, "FillByKey;System.Int32" gives
                ' method "FillByKey" with one Int32 parameter. "FillAll;" gives an empty parms
                ' array because RemoveEmptyEntries drops the blank piece. With no ';' at all,
                ' the index 1 above throws, and the catch below reports it.
                methodName = .MethodToExecute.Split(";"c)(0)

                'Handle the parameters
                If parms.Length > 0 Then
                    ReDim parmTypes(parms.Length - 1)
                    lpea = New ListPopulatingEventArgs
                    For i = 0 To parms.Length - 1
                        parmTypes(i) = Tools.Common.GetTypeFromReferencedAssemblies(parms(i))
                        ' Items are added in signature order, so a handler's item i
                        ' corresponds to the i-th type name after the ';'.
                        lpea.Parameters.Add(New ListParameterItem(parmTypes(i)))

                        'Throw an error if the type cannot be gotten
                        If parmTypes(i) Is Nothing Then
                            Throw New UIException("Dynamically populating the ListView failed.  Type '" & parms(i) & "' could not be found.")
                        End If
                    Next
                End If

                'Get the method information
                meth = FilledObject.GetType.GetMethod(methodName, parmTypes)

                'Invoke the method
                If parms.Length > 0 Then
                    'Assume that since the parameters are to be filled, using the passed-in parameter
                    'array, that the list of parameters is equal to or greater than the amount of parameters
                    'that need to be passed to the method.
                    If Parameters Is Nothing OrElse parms.Length > Parameters.Length Then
                        OnListPopulating(lpea)
                        meth.Invoke(FilledObject, lpea.ToValueArray)
                    Else
                        ' The caller's values are passed in order; any beyond the method's
                        ' parameter count are left out.
                        meth.Invoke(FilledObject, Parameters.Take(parms.Length).ToArray())
                    End If
                Else
                    meth.Invoke(FilledObject, New Object() {})
                End If
            End With
        Catch ex As Exception
            ' Every failure is wrapped here with the original exception as InnerException.
            ' This includes the UIException thrown above for an unknown type.
            Throw New UIException("Dynamically populating the ListView failed.  Could not create and fill the business object of type '" & _
                                   _PopulationDataSourceSettings.BusinessObjectType & "'", ex)
        End Try

        Return FilledObject
    End Function

    ''' <summary>
    ''' Used to populate the ListView.
    ''' </summary>
    Private Sub PopulateListView(ByVal ParamArray Parameters() As Object)
        ' Without PopulationDataSourceSettings the existing items are left untouched, but
        ' AfterRequery is still raised.
        Dim fbo As BusinessLayer
        Dim i As Integer

        'Check that the object settings have been set
        If _PopulationDataSourceSettings IsNot Nothing Then
            'Do not draw any changes until done populating
            Me.SuspendLayout()
            Me.BeginUpdate()
            ' Suspend, BeginUpdate and BeginInit are undone in reverse order after the items
            ' are built, so the list redraws once rather than once per row.
            CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()

            Try
                'Clear out the ListView
                Me.Items.Clear()

                'Get the business object
                fbo = GetFilledBusinessObject(Parameters)

                'Populate the list using the business object
                For i = 0 To fbo.Count - 1
                    ' Each index is made current in turn before CreateListViewItem is called. With
                    ' a Count of 0 the list simply stays empty after the Clear.
                    fbo.MoveAbsolute(i)
                    CreateListViewItem(fbo)
                Next
            Finally
                'Allow the ListView to update, also after a failed population
                CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
                Me.EndUpdate()
                Me.ResumeLayout()
            End Try
        End If

        'Raise the AfterRequery event
        OnAfterRequery()
    End Sub


    ''' <summary>
    ''' Resets the PopulateOnLoad property.
    ''' </summary>
    Private Sub ResetPopulateOnLoad()
        _PopulateOnLoad = PopulateOnLoadOptions.StartUp
    End Sub


    ''' <summary>
    ''' Resets the PopulationDataSourceSettings property.
    ''' </summary>
    Private Sub ResetPopulationDataSourceSettings()
        _PopulationDataSourceSettings = Nothing
    End Sub


    ''' <summary>
    ''' Used to check if PopulateOnLoad property should be serialized.
    ''' </summary>
    Private Function ShouldSerializePopulateOnLoad() As Boolean
        Return (_PopulateOnLoad <> PopulateOnLoadOptions.StartUp)
    End Function


    ''' <summary>
    ''' Used to check if PopulationDataSourceSettings property should be serialized.
    ''' </summary>
    Private Function ShouldSerializePopulationDataSourceSettings() As Boolean
        ' Any non-Nothing settings object is serialized, whatever its members hold.
        Return (Not (_PopulationDataSourceSettings Is Nothing))
    End Function


    ''' <summary>
    ''' Used to initialize the list at form load time if the PopulateOnLoad
    ''' property is set to StartUp.
    ''' </summary>
    Protected Sub InitializeObject() Implements IInitOnFormLoad.InitializeObject
        'Check that the list should be populated
        If _PopulateOnLoad <> PopulateOnLoadOptions.StartUp Then Exit Sub

        'Populate the list with no parameters
        Requery()
    End Sub

#End Region

#End Region

End Class
