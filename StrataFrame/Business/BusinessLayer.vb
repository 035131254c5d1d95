Namespace Business

    ''' <summary>
    ''' A business object: the base of the classes whose fill methods load their rows.
    ''' </summary>
    Public Class BusinessLayer
        Inherits BusinessLayerBase

        ''' <summary>The number of rows.</summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Source.Count
            End Get
        End Property

        ''' <summary>The current row, whose fields the bound controls show.</summary>
        Public ReadOnly Property CurrentRow() As DataRow
            Get
                Return DirectCast(Source.Current, DataRowView).Row
            End Get
        End Property

        ''' <summary>Makes the row at the index current for every bound control.</summary>
        Public Sub MoveAbsolute(ByVal Index As Integer)
            Source.Position = Index
        End Sub

    End Class

End Namespace
