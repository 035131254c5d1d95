Namespace Tools

    Public NotInheritable Class Common

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Finds a type by its full name in the assemblies that the program has loaded, then in
        ''' those that its entry assembly references; Nothing where none holds it.
        ''' </summary>
        Public Shared Function GetTypeFromReferencedAssemblies(ByVal TypeName As String) As Type
            Dim Found As Type = Type.GetType(TypeName)
            Dim Entry As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()

            For Each Loaded As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If Found Is Nothing Then Found = Loaded.GetType(TypeName)
            Next
            If Found Is Nothing AndAlso Entry IsNot Nothing Then
                For Each Referenced As Reflection.AssemblyName In Entry.GetReferencedAssemblies()
                    If Found Is Nothing Then Found = Reflection.Assembly.Load(Referenced).GetType(TypeName)
                Next
            End If
            Return Found
        End Function

    End Class

End Namespace
