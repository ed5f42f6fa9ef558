' Gap to fill: the FrmAnnotationScale dialog.
Public Class FrmAnnotationScale
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
