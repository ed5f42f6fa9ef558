' Gap to fill: the FrmSetDwg_Model dialog.
Public Class FrmSetDwg_Model
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
