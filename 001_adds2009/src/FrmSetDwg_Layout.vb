' Gap to fill: the FrmSetDwg_Layout dialog.
Public Class FrmSetDwg_Layout
    Inherits FrmSetDwg_Model
End Class
