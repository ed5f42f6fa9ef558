' Gap to fill: the FrmTsin dialog.
Public Class FrmTsin
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
