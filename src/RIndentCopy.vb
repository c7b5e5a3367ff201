''' <summary>
''' Builds its components through InitializeComponent on construction and adds no other behaviour.
''' </summary>
Public Class RIndentCopy

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
