' Gap to fill: the FrmStamp dialog.
Public Class FrmStamp
    Inherits System.Windows.Forms.Form
    Friend TypeDrawing As System.Windows.Forms.RadioButton
    Friend TypeKentiku As System.Windows.Forms.RadioButton
    Friend TypeUser As System.Windows.Forms.RadioButton
    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
