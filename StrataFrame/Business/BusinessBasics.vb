Namespace Business

    Public NotInheritable Class BusinessBasics

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Gives a control whose business object is not set the primary business object of the
        ''' form that the designer host holds: the first business object among its components.
        ''' </summary>
        Public Shared Sub DefaultBusinessObjectToFormPrimary(ByVal DesignMode As Boolean, ByRef BusinessObject As BusinessLayer, ByVal DesignerHost As Design.IDesignerHost)
            If DesignMode OrElse BusinessObject IsNot Nothing OrElse DesignerHost Is Nothing Then Return
            BusinessObject = DesignerHost.Container.Components.OfType(Of BusinessLayer)().FirstOrDefault()
        End Sub

    End Class

End Namespace
