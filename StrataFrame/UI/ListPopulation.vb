Namespace UI

    ''' <summary>How a list is populated when its form loads: a combo requeries at load with
    ''' KeepIfEmpty, a list view with StartUp.</summary>
    Public Enum PopulateOnLoadOptions
        KeepIfEmpty
        StartUp
    End Enum

    ''' <summary>Where the items of a list come from.</summary>
    Public Enum ListPopulationType
        ''' <summary>The rows of the business object that PopulationDataSourceSettings describe.</summary>
        PopulationSettings
        ''' <summary>The members of the enum named by PopulationEnumName.</summary>
        Enumeration
    End Enum

    ''' <summary>The data type of the values of a list's items.</summary>
    Public Enum ListValueMemberDataType
        [Object]
    End Enum

    ''' <summary>
    ''' The item shown first in a list, before those of its source; ignored while its display text
    ''' is blank.
    ''' </summary>
    Public Class TopMostListItem
        Public Sub New(ByVal DisplayMember As String, ByVal ValueMember As String)
            Me.DisplayMember = DisplayMember
            Me.ValueMember = ValueMember
        End Sub

        Public Property DisplayMember() As String
        Public Property ValueMember() As String

        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return DisplayMember = "" AndAlso ValueMember = ""
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The business object that populates a list: its type's full name, its fill method as
    ''' "Method;Type1,Type2" (the full names of the parameter types after the ';'), and the fields
    ''' that give each item's display text and value.
    ''' </summary>
    Public Class ListPopulationSettings
        Public Property BusinessObjectType() As String = ""
        Public Property MethodToExecute() As String = ""
        Public Property DisplayMember() As String = ""
        Public Property ValueMember() As String = ""
    End Class

    ''' <summary>
    ''' The business object that populates a list view, as in ListPopulationSettings, and the
    ''' columns that each row shows.
    ''' </summary>
    Public Class ListViewPopulationSettings
        Public Property BusinessObjectType() As String = ""
        Public Property MethodToExecute() As String = ""
        Public ReadOnly Property Columns() As New List(Of ListViewColumn)
    End Class

    ''' <summary>A column of a list view: the field it shows, formatted by FormatString.</summary>
    Public Class ListViewColumn
        Public Property FieldName() As String = ""
        Public Property FormatString() As String = "{0}"
    End Class

    ''' <summary>
    ''' The parameters of a list's fill method, in order, for a handler of ListPopulating to set.
    ''' </summary>
    Public Class ListPopulatingEventArgs
        Inherits EventArgs

        Public ReadOnly Property Parameters() As New List(Of ListParameterItem)

        Public Function ToValueArray() As Object()
            Return Parameters.Select(Function(Item) Item.Value).ToArray()
        End Function
    End Class

    ''' <summary>A parameter of a fill method: its type and the value that a handler sets.</summary>
    Public Class ListParameterItem
        Public Sub New(ByVal ParameterType As Type)
            Type = ParameterType
        End Sub

        Public ReadOnly Property Type() As Type
        Public Property Value() As Object
    End Class

    Public Class UIException
        Inherits Exception

        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub

        Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
            MyBase.New(Message, InnerException)
        End Sub
    End Class

End Namespace
