<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A business object of the caller: people and the city they live in.</summary>
Public Class People
    Inherits BusinessLayer

    ''' <summary>
    ''' The four columns in the order FillAll supplies its row values.
    ''' </summary>
    Public Sub New()
        CurrentDataTable.Columns.Add("Id", GetType(Integer))
        CurrentDataTable.Columns.Add("Name", GetType(String))
        CurrentDataTable.Columns.Add("City", GetType(String))
        CurrentDataTable.Columns.Add("Born", GetType(Date))
    End Sub

    ''' <summary>
    ''' Four people, three in Oslo and one in Rome; the tests count on these names, Ids and birth
    ''' years, for example Id 3 for Cy and 1990 for Ann.
    ''' </summary>
    Public Sub FillAll()
        CurrentDataTable.Rows.Add(1, "Ann", "Oslo", #3/4/1990#)
        CurrentDataTable.Rows.Add(2, "Bob", "Rome", #5/6/1985#)
        CurrentDataTable.Rows.Add(3, "Cy", "Oslo", #7/8/1970#)
        CurrentDataTable.Rows.Add(4, "Di", "Oslo", #9/10/2000#)
    End Sub

    ''' <summary>
    ''' Fills every row, then deletes those of other cities.
    ''' </summary>
    Public Sub FillByCity(ByVal City As String)
        FillAll()
        ' Doubling single quotes keeps a city name with an apostrophe inside the filter's string
        ' literal; Select returns an array, so rows can be deleted while looping over it.
        For Each Row As DataRow In CurrentDataTable.Select("City <> '" & City.Replace("'", "''") & "'")
            Row.Delete()
        Next
        ' AcceptChanges drops the deleted rows from the table, so only the city's rows remain to
        ' be shown or counted.
        CurrentDataTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Always throws, so the tests can check that a failing fill method reaches the caller inside a
    ''' UIException.
    ''' </summary>
    Public Sub FillFailing()
        Throw New InvalidOperationException("no rows")
    End Sub
End Class

''' <summary>
''' The gaps let a test tell a value from a position: Delivered2Door is shown third but is 5. The
''' digit in its name tests EnumTreatNumberAsCap, and Cancelled is the value the combos omit.
''' </summary>
Public Enum OrderStatus
    NotYetShipped = 1
    Shipped = 2
    Delivered2Door = 5
    Cancelled = 9
End Enum

''' <summary>
''' A form of the caller: it gathers the controls that register with it and initializes them by
''' InitializationPriority when it loads.
''' </summary>
Public Class InitForm
    Inherits Form
    Implements VelmeNex.StrataFrame.UI.Windows.Forms.IContainerControl

    ''' <summary>
    ''' Objects in the order they registered; OnLoad sorts them by priority.
    ''' </summary>
    Public ReadOnly Registered As New List(Of IInitOnFormLoad)

    ''' <summary>
    ''' Controls call this through the container interface to be initialized when the form loads.
    ''' </summary>
    Public Sub AddObjectToInitOnLoad(ByVal ObjectToInit As IInitOnFormLoad) Implements VelmeNex.StrataFrame.UI.Windows.Forms.IContainerControl.AddObjectToInitOnLoad
        Registered.Add(ObjectToInit)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' OrderBy is stable, so objects of equal priority keep their registration order; each gets
        ' its loading event before it is initialized.
        For Each ObjectToInit As IInitOnFormLoad In Registered.OrderBy(Function(Item) Item.InitializationPriority)
            ObjectToInit.RaiseParentFormLoadingEvent()
            ObjectToInit.InitializeObject()
        Next
        ' The base call, which raises Load, comes after every registered object is initialized, so
        ' Load handlers see them ready.
        MyBase.OnLoad(e)
    End Sub
End Class

''' <summary>A site that hands out a designer host, as a form's designer gives its controls.</summary>
Public Class HostSite
    Implements ISite

    Private ReadOnly _Host As Design.IDesignerHost
    Private ReadOnly _DesignMode As Boolean

    ''' <summary>
    ''' DesignMode is handed back from the site, so a test decides whether the sited control sees
    ''' design time.
    ''' </summary>
    Public Sub New(ByVal Host As Design.IDesignerHost, ByVal DesignMode As Boolean)
        _Host = Host
        _DesignMode = DesignMode
    End Sub

    Public ReadOnly Property Component As IComponent Implements ISite.Component
    Public ReadOnly Property Container As IContainer Implements ISite.Container
    Public Property Name As String Implements ISite.Name

    Public ReadOnly Property DesignMode As Boolean Implements ISite.DesignMode
        Get
            Return _DesignMode
        End Get
    End Property

    Public Function GetService(ByVal ServiceType As Type) As Object Implements IServiceProvider.GetService
        ' Only the designer host is served; any other service request gets Nothing.
        Return If(ServiceType Is GetType(Design.IDesignerHost), _Host, Nothing)
    End Function
End Class

''' <summary>
''' A designer host that holds a container of components and a root component, as the forms
''' designer does; Mono's own design surface cannot take components. What a form's designer does
''' beyond that is not needed here.
''' </summary>
Public Class DesignerHost
    Inherits ServiceContainer
    Implements IDesignerHost

    Public ReadOnly Property Container As IContainer = New Container() Implements IDesignerHost.Container
    ''' <summary>
    ''' Settable so a test can make a component the root.
    ''' </summary>
    Public Property RootComponent As IComponent Implements IDesignerHost.RootComponent

    Public ReadOnly Property InTransaction As Boolean Implements IDesignerHost.InTransaction
    Public ReadOnly Property Loading As Boolean Implements IDesignerHost.Loading
    Public ReadOnly Property RootComponentClassName As String Implements IDesignerHost.RootComponentClassName
    Public ReadOnly Property TransactionDescription As String Implements IDesignerHost.TransactionDescription
    Public Event Activated As EventHandler Implements IDesignerHost.Activated
    Public Event Deactivated As EventHandler Implements IDesignerHost.Deactivated
    Public Event LoadComplete As EventHandler Implements IDesignerHost.LoadComplete
    Public Event TransactionClosed As DesignerTransactionCloseEventHandler Implements IDesignerHost.TransactionClosed
    Public Event TransactionClosing As DesignerTransactionCloseEventHandler Implements IDesignerHost.TransactionClosing
    Public Event TransactionOpened As EventHandler Implements IDesignerHost.TransactionOpened
    Public Event TransactionOpening As EventHandler Implements IDesignerHost.TransactionOpening

    Public Sub Activate() Implements IDesignerHost.Activate
    End Sub

    ''' <summary>
    ''' Members beyond the container and root throw NotSupportedException, so a control that calls
    ''' them fails the test plainly.
    ''' </summary>
    Public Sub DestroyComponent(ByVal Component As IComponent) Implements IDesignerHost.DestroyComponent
        Throw New NotSupportedException()
    End Sub

    Public Function CreateComponent(ByVal ComponentClass As Type) As IComponent Implements IDesignerHost.CreateComponent
        Throw New NotSupportedException()
    End Function

    Public Function CreateComponent(ByVal ComponentClass As Type, ByVal Name As String) As IComponent Implements IDesignerHost.CreateComponent
        Throw New NotSupportedException()
    End Function

    Public Function CreateTransaction() As DesignerTransaction Implements IDesignerHost.CreateTransaction
        Throw New NotSupportedException()
    End Function

    Public Function CreateTransaction(ByVal Description As String) As DesignerTransaction Implements IDesignerHost.CreateTransaction
        Throw New NotSupportedException()
    End Function

    Public Function GetDesigner(ByVal Component As IComponent) As IDesigner Implements IDesignerHost.GetDesigner
        Throw New NotSupportedException()
    End Function

    Public Shadows Function [GetType](ByVal TypeName As String) As Type Implements IDesignerHost.GetType
        Throw New NotSupportedException()
    End Function
End Class
