''' <summary>
''' Defines the status numbers kept in the Status column, and a business object that lays out six
''' columns and whose FillAll adds three customer rows.
''' </summary>
Public Enum CustomerStatus
    Prospect = 1
    RegularBuyer = 2
    OnHold = 3
End Enum

''' <summary>
''' The example's business object: a few customers, held by the example itself.
''' </summary>
Public Class Customers
    Inherits BusinessLayer

    Public Sub New()
        CurrentDataTable.Columns.Add("Id", GetType(Integer))
        CurrentDataTable.Columns.Add("Name", GetType(String))
        CurrentDataTable.Columns.Add("Since", GetType(Date))
        CurrentDataTable.Columns.Add("Active", GetType(Boolean))
        CurrentDataTable.Columns.Add("Referrer", GetType(Integer))
        CurrentDataTable.Columns.Add("Status", GetType(Integer))
    End Sub

    Public Sub FillAll()
        ' Status is an Integer column, so each enum value is kept as its number, e.g. OnHold as 3;
        ' Referrer holds a customer's Id.
        CurrentDataTable.Rows.Add(1, "Ada Lovelace", #12/10/2015#, True, 1, CustomerStatus.RegularBuyer)
        CurrentDataTable.Rows.Add(2, "Blaise Pascal", #6/19/2018#, False, 1, CustomerStatus.OnHold)
        CurrentDataTable.Rows.Add(3, "Grace Hopper", #12/9/2020#, True, 2, CustomerStatus.Prospect)
    End Sub
End Class
