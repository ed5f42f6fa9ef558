' Gap to fill: the FrmCreateView dialog.
Public Class FrmCreateView
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
