Namespace UI.Windows.Forms

    ''' <summary>
    ''' The form, or other container, that initializes the objects registered with it when it
    ''' loads. The program that uses the controls implements it.
    ''' </summary>
    Public Interface IContainerControl
        Sub AddObjectToInitOnLoad(ByVal ObjectToInit As IInitOnFormLoad)
    End Interface

End Namespace
