<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form6))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Poin1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Poin2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Poin3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Poin4 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Poin5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Poin6 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Poin7 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Poin8 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Poin9 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Poin10 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Poin11 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Poin12 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Poin13 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Poin14 = New System.Windows.Forms.TextBox
        Me.Poin15 = New System.Windows.Forms.TextBox
        Me.PoinF = New System.Windows.Forms.TextBox
        Me.PoinP = New System.Windows.Forms.TextBox
        Me.RetireWork = New System.Windows.Forms.CheckBox
        Me.Poin16 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "１位"
        '
        'Poin1
        '
        Me.Poin1.Location = New System.Drawing.Point(37, 12)
        Me.Poin1.Name = "Poin1"
        Me.Poin1.Size = New System.Drawing.Size(40, 19)
        Me.Poin1.TabIndex = 1
        Me.Poin1.Text = "10"
        Me.Poin1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "２位"
        '
        'Poin2
        '
        Me.Poin2.Location = New System.Drawing.Point(37, 37)
        Me.Poin2.Name = "Poin2"
        Me.Poin2.Size = New System.Drawing.Size(40, 19)
        Me.Poin2.TabIndex = 2
        Me.Poin2.Text = "8"
        Me.Poin2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "３位"
        '
        'Poin3
        '
        Me.Poin3.Location = New System.Drawing.Point(37, 62)
        Me.Poin3.Name = "Poin3"
        Me.Poin3.Size = New System.Drawing.Size(40, 19)
        Me.Poin3.TabIndex = 3
        Me.Poin3.Text = "6"
        Me.Poin3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "４位"
        '
        'Poin4
        '
        Me.Poin4.Location = New System.Drawing.Point(37, 87)
        Me.Poin4.Name = "Poin4"
        Me.Poin4.Size = New System.Drawing.Size(40, 19)
        Me.Poin4.TabIndex = 4
        Me.Poin4.Text = "5"
        Me.Poin4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "５位"
        '
        'Poin5
        '
        Me.Poin5.Location = New System.Drawing.Point(37, 112)
        Me.Poin5.Name = "Poin5"
        Me.Poin5.Size = New System.Drawing.Size(40, 19)
        Me.Poin5.TabIndex = 5
        Me.Poin5.Text = "4"
        Me.Poin5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "６位"
        '
        'Poin6
        '
        Me.Poin6.Location = New System.Drawing.Point(37, 137)
        Me.Poin6.Name = "Poin6"
        Me.Poin6.Size = New System.Drawing.Size(40, 19)
        Me.Poin6.TabIndex = 6
        Me.Poin6.Text = "3"
        Me.Poin6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(95, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "７位"
        '
        'Poin7
        '
        Me.Poin7.Location = New System.Drawing.Point(126, 12)
        Me.Poin7.Name = "Poin7"
        Me.Poin7.Size = New System.Drawing.Size(40, 19)
        Me.Poin7.TabIndex = 7
        Me.Poin7.Text = "2"
        Me.Poin7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(95, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 12)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "８位"
        '
        'Poin8
        '
        Me.Poin8.Location = New System.Drawing.Point(126, 37)
        Me.Poin8.Name = "Poin8"
        Me.Poin8.Size = New System.Drawing.Size(40, 19)
        Me.Poin8.TabIndex = 8
        Me.Poin8.Text = "1"
        Me.Poin8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(95, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 12)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "９位"
        '
        'Poin9
        '
        Me.Poin9.Location = New System.Drawing.Point(126, 62)
        Me.Poin9.Name = "Poin9"
        Me.Poin9.Size = New System.Drawing.Size(40, 19)
        Me.Poin9.TabIndex = 9
        Me.Poin9.Text = "0"
        Me.Poin9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(87, 90)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "１０位"
        '
        'Poin10
        '
        Me.Poin10.Location = New System.Drawing.Point(126, 87)
        Me.Poin10.Name = "Poin10"
        Me.Poin10.Size = New System.Drawing.Size(40, 19)
        Me.Poin10.TabIndex = 10
        Me.Poin10.Text = "0"
        Me.Poin10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(87, 115)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 12)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "１１位"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(87, 140)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 12)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "１２位"
        '
        'Poin11
        '
        Me.Poin11.Location = New System.Drawing.Point(126, 112)
        Me.Poin11.Name = "Poin11"
        Me.Poin11.Size = New System.Drawing.Size(40, 19)
        Me.Poin11.TabIndex = 11
        Me.Poin11.Text = "0"
        Me.Poin11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(184, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "１３位"
        '
        'Poin12
        '
        Me.Poin12.Location = New System.Drawing.Point(126, 137)
        Me.Poin12.Name = "Poin12"
        Me.Poin12.Size = New System.Drawing.Size(40, 19)
        Me.Poin12.TabIndex = 12
        Me.Poin12.Text = "0"
        Me.Poin12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(184, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 12)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "１４位"
        '
        'Poin13
        '
        Me.Poin13.Location = New System.Drawing.Point(223, 12)
        Me.Poin13.Name = "Poin13"
        Me.Poin13.Size = New System.Drawing.Size(40, 19)
        Me.Poin13.TabIndex = 13
        Me.Poin13.Text = "0"
        Me.Poin13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(184, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 12)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "１５位"
        '
        'Poin14
        '
        Me.Poin14.Location = New System.Drawing.Point(223, 37)
        Me.Poin14.Name = "Poin14"
        Me.Poin14.Size = New System.Drawing.Size(40, 19)
        Me.Poin14.TabIndex = 14
        Me.Poin14.Text = "0"
        Me.Poin14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Poin15
        '
        Me.Poin15.Location = New System.Drawing.Point(223, 62)
        Me.Poin15.Name = "Poin15"
        Me.Poin15.Size = New System.Drawing.Size(40, 19)
        Me.Poin15.TabIndex = 15
        Me.Poin15.Text = "0"
        Me.Poin15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PoinF
        '
        Me.PoinF.Location = New System.Drawing.Point(258, 112)
        Me.PoinF.Name = "PoinF"
        Me.PoinF.Size = New System.Drawing.Size(40, 19)
        Me.PoinF.TabIndex = 30
        Me.PoinF.Text = "0"
        Me.PoinF.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PoinP
        '
        Me.PoinP.Location = New System.Drawing.Point(258, 137)
        Me.PoinP.Name = "PoinP"
        Me.PoinP.Size = New System.Drawing.Size(40, 19)
        Me.PoinP.TabIndex = 40
        Me.PoinP.Text = "0"
        Me.PoinP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RetireWork
        '
        Me.RetireWork.AutoSize = True
        Me.RetireWork.Location = New System.Drawing.Point(12, 198)
        Me.RetireWork.Name = "RetireWork"
        Me.RetireWork.Size = New System.Drawing.Size(280, 16)
        Me.RetireWork.TabIndex = 50
        Me.RetireWork.Text = "リタイアをポイント上では順位から除外し、参加賞とする"
        Me.RetireWork.UseVisualStyleBackColor = True
        '
        'Poin16
        '
        Me.Poin16.Location = New System.Drawing.Point(258, 87)
        Me.Poin16.Name = "Poin16"
        Me.Poin16.Size = New System.Drawing.Size(40, 19)
        Me.Poin16.TabIndex = 20
        Me.Poin16.Text = "0"
        Me.Poin16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(237, 220)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 26)
        Me.Button1.TabIndex = 61
        Me.Button1.Text = "変更を適用"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(146, 220)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 26)
        Me.Button2.TabIndex = 60
        Me.Button2.Text = "変更を破棄"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(173, 115)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 12)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "ファステストラップ"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(195, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 12)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "１６位以下"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(203, 140)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 12)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "予選１位"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Poin10)
        Me.GroupBox1.Controls.Add(Me.Poin1)
        Me.GroupBox1.Controls.Add(Me.Poin9)
        Me.GroupBox1.Controls.Add(Me.Poin11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Poin8)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Poin2)
        Me.GroupBox1.Controls.Add(Me.Poin7)
        Me.GroupBox1.Controls.Add(Me.Poin12)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Poin6)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Poin3)
        Me.GroupBox1.Controls.Add(Me.PoinP)
        Me.GroupBox1.Controls.Add(Me.Poin13)
        Me.GroupBox1.Controls.Add(Me.PoinF)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Poin16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Poin15)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Poin5)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Poin14)
        Me.GroupBox1.Controls.Add(Me.Poin4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 166)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Point Rule"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(304, 12)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "特別な指定をしていないイベント全てに適用されるポイントルール"
        '
        'Form6
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(334, 258)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RetireWork)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(342, 292)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(342, 292)
        Me.Name = "Form6"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ポイントルールの設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Poin1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Poin2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Poin3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Poin4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Poin5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Poin6 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Poin7 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Poin8 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Poin9 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Poin10 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Poin11 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Poin12 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Poin13 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Poin14 As System.Windows.Forms.TextBox
    Friend WithEvents Poin15 As System.Windows.Forms.TextBox
    Friend WithEvents PoinF As System.Windows.Forms.TextBox
    Friend WithEvents PoinP As System.Windows.Forms.TextBox
    Friend WithEvents RetireWork As System.Windows.Forms.CheckBox
    Friend WithEvents Poin16 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
