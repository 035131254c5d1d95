Partial Public Class UltraComboEditor

	''' <summary>
	''' Fills the list through PopulateList, with the parameters that Requery passes on.
	''' </summary>
	Private Sub PopulateCombo(ByVal ParamArray Parameters() As Object)
		PopulateList(Parameters)
	End Sub

End Class
