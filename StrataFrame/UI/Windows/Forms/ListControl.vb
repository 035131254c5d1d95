Namespace UI.Windows.Forms

    Public NotInheritable Class ListControl

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Fills a list control with the rows of the business object that its
        ''' PopulationDataSourceSettings describe, or with the members of the enum named by
        ''' PopulationEnumName; its TopMostItem comes first where its display text is set.
        ''' </summary>
        Public Shared Sub PopulateCombo(ByVal List As IListControl, ByVal ParamArray Parameters() As Object)
            Dim Items As New DataTable

            Items.Columns.Add("Display", GetType(String))
            Items.Columns.Add("Value", GetType(Object))
            If List.TopMostItem.DisplayMember <> "" Then Items.Rows.Add(List.TopMostItem.DisplayMember, List.TopMostItem.ValueMember)

            If List.PopulationType = ListPopulationType.Enumeration Then
                Dim EnumType As Type = Tools.Common.GetTypeFromReferencedAssemblies(List.PopulationEnumName)
                For Each Name As String In [Enum].GetNames(EnumType)
                    If Not List.EnumItemsToOmit.Contains(Name) Then
                        Items.Rows.Add(EnumDisplayText(List, Name), Convert.ChangeType([Enum].Parse(EnumType, Name), [Enum].GetUnderlyingType(EnumType)))
                    End If
                Next
            Else
                With List.PopulationDataSourceSettings
                    For Each Row As DataRow In FillBusinessObject(List, Parameters).CurrentDataTable.Rows
                        Items.Rows.Add(Row(.DisplayMember), Row(.ValueMember))
                    Next
                End With
            End If

            List.SetDataSource(Items, "Display", "Value")
        End Sub

        ''' <summary>
        ''' The name of an enum member as the list shows it: with EnumSeparatePascalCase a space
        ''' goes before each capital (and, with EnumTreatNumberAsCap, before each number), at most
        ''' EnumSeparateOccurences times where that is not 0.
        ''' </summary>
        Private Shared Function EnumDisplayText(ByVal List As IListControl, ByVal Name As String) As String
            If Not List.EnumSeparatePascalCase Then Return Name
            Dim WordStart As New Text.RegularExpressions.Regex(If(List.EnumTreatNumberAsCap, "(?<=.)(\p{Lu}|(?<!\d)\d)", "(?<=.)\p{Lu}"))
            Return WordStart.Replace(Name, " $0", If(List.EnumSeparateOccurences = 0, -1, List.EnumSeparateOccurences))
        End Function

        ''' <summary>
        ''' Creates the business object named by the list's settings and runs its fill method
        ''' ("Method;Type1,Type2") with the parameters given, those beyond the method's left out,
        ''' or, where they are fewer than the method takes, with those that ListPopulating gives.
        ''' </summary>
        Private Shared Function FillBusinessObject(ByVal List As IListControl, ByVal Parameters() As Object) As Business.BusinessLayer
            With List.PopulationDataSourceSettings
                Dim Filled As Business.BusinessLayer = DirectCast(Activator.CreateInstance(Tools.Common.GetTypeFromReferencedAssemblies(.BusinessObjectType)), Business.BusinessLayer)
                Dim Method() As String = .MethodToExecute.Split(";"c)
                Dim Types() As Type = Method(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(Name) Tools.Common.GetTypeFromReferencedAssemblies(Name)).ToArray()

                If Parameters Is Nothing OrElse Parameters.Length < Types.Length Then
                    Dim e As New ListPopulatingEventArgs
                    e.Parameters.AddRange(Types.Select(Function(ParameterType) New ListParameterItem(ParameterType)))
                    List.RaiseListPopulatingEvent(e)
                    Parameters = e.ToValueArray()
                End If
                Filled.GetType().GetMethod(Method(0), Types).Invoke(Filled, Parameters.Take(Types.Length).ToArray())
                Return Filled
            End With
        End Function

    End Class

End Namespace
