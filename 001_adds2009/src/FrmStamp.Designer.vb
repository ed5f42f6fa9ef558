<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStamp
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
        Me.TypeDrawing = New System.Windows.Forms.RadioButton
        Me.TypeKentiku = New System.Windows.Forms.RadioButton
        Me.TypeUser = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxTop = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxDate = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxSize = New System.Windows.Forms.TextBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TypeDrawing
        '
        Me.TypeDrawing.AutoSize = True
        Me.TypeDrawing.Location = New System.Drawing.Point(10, 10)
        Me.TypeDrawing.Name = "TypeDrawing"
        Me.TypeDrawing.Size = New System.Drawing.Size(80, 16)
        Me.TypeDrawing.TabIndex = 0
        Me.TypeDrawing.Text = "図面"
        '
        'TypeKentiku
        '
        Me.TypeKentiku.AutoSize = True
        Me.TypeKentiku.Location = New System.Drawing.Point(80, 10)
        Me.TypeKentiku.Name = "TypeKentiku"
        Me.TypeKentiku.Size = New System.Drawing.Size(80, 16)
        Me.TypeKentiku.TabIndex = 1
        Me.TypeKentiku.Text = "建築"
        '
        'TypeUser
        '
        Me.TypeUser.AutoSize = True
        Me.TypeUser.Location = New System.Drawing.Point(150, 10)
        Me.TypeUser.Name = "TypeUser"
        Me.TypeUser.Size = New System.Drawing.Size(80, 16)
        Me.TypeUser.TabIndex = 2
        Me.TypeUser.Text = "任意"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "上段"
        '
        'TextBoxTop
        '
        Me.TextBoxTop.Location = New System.Drawing.Point(90, 35)
        Me.TextBoxTop.Name = "TextBoxTop"
        Me.TextBoxTop.Size = New System.Drawing.Size(148, 19)
        Me.TextBoxTop.TabIndex = 4
        Me.TextBoxTop.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "日付"
        '
        'TextBoxDate
        '
        Me.TextBoxDate.Location = New System.Drawing.Point(90, 61)
        Me.TextBoxDate.Name = "TextBoxDate"
        Me.TextBoxDate.Size = New System.Drawing.Size(148, 19)
        Me.TextBoxDate.TabIndex = 6
        Me.TextBoxDate.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "名前"
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(90, 87)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(148, 19)
        Me.TextBoxName.TabIndex = 8
        Me.TextBoxName.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "大きさ（直径）"
        '
        'TextBoxSize
        '
        Me.TextBoxSize.Location = New System.Drawing.Point(90, 113)
        Me.TextBoxSize.Name = "TextBoxSize"
        Me.TextBoxSize.Size = New System.Drawing.Size(60, 19)
        Me.TextBoxSize.TabIndex = 10
        Me.TextBoxSize.Text = "15"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(74, 143)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(79, 24)
        Me.ButtonOK.TabIndex = 11
        Me.ButtonOK.Text = "O K"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(159, 143)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(79, 24)
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "キャンセル"
        '
        'FrmStamp
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(250, 175)
        Me.Controls.Add(Me.TypeDrawing)
        Me.Controls.Add(Me.TypeKentiku)
        Me.Controls.Add(Me.TypeUser)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxTop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBoxName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxSize)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmStamp"
        Me.ShowInTaskbar = False
        Me.Text = "スタンプ作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TypeDrawing As System.Windows.Forms.RadioButton
    Friend WithEvents TypeKentiku As System.Windows.Forms.RadioButton
    Friend WithEvents TypeUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTop As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSize As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
