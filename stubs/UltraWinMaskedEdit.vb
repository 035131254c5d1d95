' Stand-in for the Infragistics masked editor (Infragistics.Win.UltraWinMaskedEdit), which no
' package registry serves: a masked text box whose Value is its text.
Namespace Infragistics.Win.UltraWinMaskedEdit

    Public Class UltraMaskedEdit
        Inherits MaskedTextBox

        Public Event ValueChanged As EventHandler

        Public Property Value() As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = Convert.ToString(value)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
