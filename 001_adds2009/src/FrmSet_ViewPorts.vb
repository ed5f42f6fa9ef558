' Gap to fill: the FrmSet_ViewPorts dialog.
Public Class FrmSet_ViewPorts
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
