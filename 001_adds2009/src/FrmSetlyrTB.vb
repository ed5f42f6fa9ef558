' Gap to fill: the FrmSetlyrTB dialog.
Public Class FrmSetlyrTB
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
