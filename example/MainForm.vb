''' <summary>
''' A form of the library's caller: it holds a business object, binds the controls to it, and
''' initializes the controls that register with it, by InitializationPriority, when it loads.
''' </summary>
Public Class MainForm
    Inherits Form
    Implements VelmeNex.StrataFrame.UI.Windows.Forms.IContainerControl

    ''' <summary>
    ''' Filled as each control's ParentContainer is set; OnLoad runs it by priority.
    ''' </summary>
    Private ReadOnly _ToInitialize As New List(Of IInitOnFormLoad)
    Private ReadOnly _Customers As New Customers

    Public Sub New()
        Dim Title As New UltraLabel With {.Location = New Point(12, 12), .Size = New Size(400, 20), .LocalizationKey = "Title"}
        ' Each bound editor's Name is a Customers column, which the binding uses as the field
        ' while BindingField is blank.
        Dim Name As New UltraTextEditor With {.Name = "Name", .Location = New Point(120, 40), .Width = 200}
        Dim Since As New UltraDateTimeEditor With {.Name = "Since", .Location = New Point(120, 70), .Width = 200}
        Dim Active As New UltraCheckEditor With {.Name = "Active", .Text = "Active", .Location = New Point(120, 100)}
        ' Nothing follows ';', so FillAll takes no parameters; the list fills its own Customers,
        ' showing Name and storing Id.
        Dim Referrer As New UltraComboEditor With {.Name = "Referrer", .Location = New Point(120, 130), .Width = 200,
            .PopulationDataSourceSettings = New ListPopulationSettings With {.BusinessObjectType = "Example.Customers", .MethodToExecute = "FillAll;", .DisplayMember = "Name", .ValueMember = "Id"}}
        ' With PascalCase separation, RegularBuyer shows as "Regular Buyer" and stores 2, the
        ' Integer held in the Status column.
        Dim Status As New UltraComboEditor With {.Name = "Status", .Location = New Point(120, 160), .Width = 200,
            .PopulationType = ListPopulationType.Enumeration, .PopulationEnumName = "Example.CustomerStatus", .EnumSeparatePascalCase = True}
        Dim List As New UltraListView With {.Location = New Point(12, 230), .Size = New Size(420, 110),
            .PopulationDataSourceSettings = New ListViewPopulationSettings With {.BusinessObjectType = "Example.Customers", .MethodToExecute = "FillAll;"}}
        Dim Previous As New Button With {.Text = "Previous", .Location = New Point(12, 195)}
        Dim [Next] As New Button With {.Text = "Next", .Location = New Point(92, 195)}
        Dim Editing As New Button With {.Text = "Stop editing", .Location = New Point(172, 195), .Width = 110}

        Text = "Example"
        ClientSize = New Size(444, 352)
        ' Item values follow these settings' columns in order, matching the headers added below;
        ' "{0:d}" shows Since as a short date.
        List.PopulationDataSourceSettings.Columns.Add(New ListViewColumn With {.FieldName = "Name"})
        List.PopulationDataSourceSettings.Columns.Add(New ListViewColumn With {.FieldName = "Since", .FormatString = "{0:d}"})
        List.Columns.Add("Name", 250)
        List.Columns.Add("Customer since", 150)
        ' Labels sit at 40 + Index * 30, beside the editors at 40 to 160; the check box row takes
        ' a blank caption.
        Dim Captions() As String = {"Name", "Since", "", "Referred by", "Status"}
        For Index As Integer = 0 To Captions.Length - 1
            Controls.Add(New Label With {.Text = Captions(Index), .Location = New Point(12, 40 + Index * 30), .AutoSize = True})
        Next
        Controls.AddRange(New Control() {Title, Name, Since, Active, Referrer, Status, List, Previous, [Next], Editing})

        _Customers.FillAll()
        For Each Bindable As IBusinessBindable In New IBusinessBindable() {Name, Since, Active, Referrer, Status}
            Bindable.BusinessObject = _Customers
        Next
        For Each Initialized As IInitOnFormLoad In New IInitOnFormLoad() {Title, Referrer, Status, List}
            Initialized.ParentContainer = Me
        Next

        ' Adding Count before Mod keeps the index non-negative: with three rows at index 0, (0 + 3
        ' - 1) Mod 3 = 2, the last row.
        AddHandler Previous.Click, Sub() _Customers.MoveAbsolute((_Customers.CurrentDataTable.Rows.IndexOf(_Customers.CurrentRow) + _Customers.Count - 1) Mod _Customers.Count)
        ' From the last of three rows, (2 + 1) Mod 3 = 0 wraps to the first.
        AddHandler [Next].Click, Sub() _Customers.MoveAbsolute((_Customers.CurrentDataTable.Rows.IndexOf(_Customers.CurrentRow) + 1) Mod _Customers.Count)
        AddHandler Editing.Click, Sub()
                                      ' Toggling Editing enables or disables all bound editors;
                                      ' the button then names the next action.
                                      _Customers.Editing = Not _Customers.Editing
                                      Editing.Text = If(_Customers.Editing, "Stop editing", "Edit")
                                  End Sub
    End Sub

    Public Sub AddObjectToInitOnLoad(ByVal ObjectToInit As IInitOnFormLoad) Implements VelmeNex.StrataFrame.UI.Windows.Forms.IContainerControl.AddObjectToInitOnLoad
        _ToInitialize.Add(ObjectToInit)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' OrderBy is stable, so equal priorities keep registration order; each object hears
        ' ParentFormLoading just before it initializes.
        For Each ObjectToInit As IInitOnFormLoad In _ToInitialize.OrderBy(Function(Item) Item.InitializationPriority)
            ObjectToInit.RaiseParentFormLoadingEvent()
            ObjectToInit.InitializeObject()
        Next
        ' The base call comes last, so Load handlers see filled lists and localized texts.
        MyBase.OnLoad(e)
    End Sub
End Class
