<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStampML
    Inherits FrmStamp

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FrmStampML
        '
        Me.Name = "FrmStampML"
        Me.Text = "スタンプ作成（マルチテキスト）"
        Me.ResumeLayout(False)

    End Sub
End Class
