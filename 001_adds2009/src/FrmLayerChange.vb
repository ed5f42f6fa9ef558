' Gap to fill: the FrmLayerChange dialog.
Public Class FrmLayerChange
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
