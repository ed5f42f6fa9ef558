<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSetDwg_Layout
    Inherits FrmSetDwg_Model

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FrmSetDwg_Layout
        '
        Me.Name = "FrmSetDwg_Layout"
        Me.Text = "図面内を条件で変更（レイアウト）"
        Me.ResumeLayout(False)

    End Sub
End Class
