' Gap to fill: the FrmKsin dialog.
Public Class FrmKsin
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
