Public Class FormVKtransform

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
