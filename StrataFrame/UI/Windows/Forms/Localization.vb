Namespace UI.Windows.Forms

    Public NotInheritable Class Localization

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The application's texts, looked up by localization key in the current UI culture.
        ''' </summary>
        Public Shared Property Texts() As System.Resources.ResourceManager

        ''' <summary>
        ''' Puts the text for the control's LocalizationKey into its PropertyToLocalize. A blank
        ''' key, or one with no text, leaves the control as it is.
        ''' </summary>
        Public Shared Sub SetLocalizationOnControl(ByVal Control As ILocalizable)
            If Texts Is Nothing OrElse Control.LocalizationKey = "" Then Return
            Dim Text As String = Texts.GetString(Control.LocalizationKey, Globalization.CultureInfo.CurrentUICulture)
            If Text IsNot Nothing Then Control.SetLocalization(Control.PropertyToLocalize, Text)
        End Sub

    End Class

End Namespace
