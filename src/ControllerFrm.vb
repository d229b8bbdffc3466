''' <summary>
''' Class whose constructor calls the base constructor and then InitializeComponent.
''' </summary>
Public Class ControllerFrm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
