' Gap to fill: the FrmStampML dialog.
Public Class FrmStampML
    Inherits FrmStamp
End Class
