''' <summary>
''' Dialog for entering a serial; its constructor only builds the designer controls.
''' </summary>
Public Class SerialInputForm
    Sub New()
        InitializeComponent()
    End Sub
End Class
