' Gap to fill: the FrmPurgeA dialog.
Public Class FrmPurgeA
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
