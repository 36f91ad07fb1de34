<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
  Inherits System.Windows.Forms.Form

  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Prog = New System.Windows.Forms.ProgressBar
    Me.Label1 = New System.Windows.Forms.Label
    Me.Button1 = New System.Windows.Forms.Button
    Me.Button2 = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'Prog
    '
    Me.Prog.Location = New System.Drawing.Point(12, 12)
    Me.Prog.Name = "Prog"
    Me.Prog.Size = New System.Drawing.Size(218, 22)
    Me.Prog.TabIndex = 0
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 46)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(119, 12)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "ファイルを検証しています"
    '
    'Button1
    '
    Me.Button1.Enabled = False
    Me.Button1.Location = New System.Drawing.Point(84, 70)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(70, 26)
    Me.Button1.TabIndex = 2
    Me.Button1.Text = "登録"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Enabled = False
    Me.Button2.Location = New System.Drawing.Point(160, 70)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(70, 26)
    Me.Button2.TabIndex = 2
    Me.Button2.Text = "キャンセル"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Form8
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(242, 108)
    Me.ControlBox = False
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Prog)
    Me.MaximizeBox = False
    Me.MaximumSize = New System.Drawing.Size(250, 142)
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(250, 142)
    Me.Name = "Form8"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "任意のフォルダにあるログを全て登録"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Prog As System.Windows.Forms.ProgressBar
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
