''' <summary>
''' Sets the texts that labels localize from before the form loads, then runs it.
''' </summary>
Public Module Program
    <STAThread>
    Public Sub Main()
        VelmeNex.StrataFrame.UI.Windows.Forms.Localization.Texts = New Resources.ResourceManager("Example.Texts", GetType(Program).Assembly)
        Application.EnableVisualStyles()
        Application.Run(New MainForm)
    End Sub
End Module
