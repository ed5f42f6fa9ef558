<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSet_ViewPorts
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBoxViewPorts = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckedListBoxLayers = New System.Windows.Forms.CheckedListBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "ビューポート"
        '
        'ListBoxViewPorts
        '
        Me.ListBoxViewPorts.Location = New System.Drawing.Point(10, 28)
        Me.ListBoxViewPorts.Name = "ListBoxViewPorts"
        Me.ListBoxViewPorts.Size = New System.Drawing.Size(110, 172)
        Me.ListBoxViewPorts.TabIndex = 1
        Me.ListBoxViewPorts.ItemHeight = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(130, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "フリーズする画層"
        '
        'CheckedListBoxLayers
        '
        Me.CheckedListBoxLayers.Location = New System.Drawing.Point(130, 28)
        Me.CheckedListBoxLayers.Name = "CheckedListBoxLayers"
        Me.CheckedListBoxLayers.Size = New System.Drawing.Size(190, 172)
        Me.CheckedListBoxLayers.TabIndex = 3
        Me.CheckedListBoxLayers.CheckOnClick = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(156, 210)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(79, 24)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "O K"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(241, 210)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(79, 24)
        Me.ButtonCancel.TabIndex = 5
        Me.ButtonCancel.Text = "キャンセル"
        '
        'FrmSet_ViewPorts
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(330, 240)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBoxViewPorts)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckedListBoxLayers)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSet_ViewPorts"
        Me.ShowInTaskbar = False
        Me.Text = "ビューポート設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxViewPorts As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxLayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
