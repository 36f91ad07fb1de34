Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.LogFileNameBox = New System.Windows.Forms.TextBox
        Me.OpenButton = New System.Windows.Forms.Button
        Me.ConvertButton = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.exit_butt = New System.Windows.Forms.Button
        Me.SaveFileNameBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Q_Check = New System.Windows.Forms.CheckBox
        Me.R_Check = New System.Windows.Forms.CheckBox
        Me.F_Check = New System.Windows.Forms.CheckBox
        Me.C_Check = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Sector_check = New System.Windows.Forms.CheckBox
        Me.Debug_out = New System.Windows.Forms.CheckBox
        Me.Time_graph = New System.Windows.Forms.CheckBox
        Me.Posi_graph = New System.Windows.Forms.CheckBox
        Me.Posi_Box = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.TypeBox = New System.Windows.Forms.TextBox
        Me.TrackBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DateBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.WinnerBox = New System.Windows.Forms.TextBox
        Me.LapsBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.AddQlog = New System.Windows.Forms.Button
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.PoleBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.EditLog = New System.Windows.Forms.Button
        Me.Inc_Style = New System.Windows.Forms.CheckBox
        Me.StyleFile = New System.Windows.Forms.TextBox
        Me.StyleButton = New System.Windows.Forms.Button
        Me.SelectStyle = New System.Windows.Forms.OpenFileDialog
        Me.Label11 = New System.Windows.Forms.Label
        Me.OutFormat = New System.Windows.Forms.TextBox
        Me.help1 = New System.Windows.Forms.Button
        Me.Tab1 = New System.Windows.Forms.TabControl
        Me.SingleTab = New System.Windows.Forms.TabPage
        Me.RemoveQLog_Race = New System.Windows.Forms.Button
        Me.ConvertManual = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.OutF_box = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.set_OutF = New System.Windows.Forms.Button
        Me.QualFileNameBox = New System.Windows.Forms.TextBox
        Me.ChangeOutFolder = New System.Windows.Forms.CheckBox
        Me.SeriesTab = New System.Windows.Forms.TabPage
        Me.Label19 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Series_out = New System.Windows.Forms.Button
        Me.RemoveDouble = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.SO_CarSel = New System.Windows.Forms.CheckBox
        Me.SO_ListSort = New System.Windows.Forms.CheckBox
        Me.SO_Player = New System.Windows.Forms.CheckBox
        Me.SO_List = New System.Windows.Forms.CheckBox
        Me.SO_Point = New System.Windows.Forms.CheckBox
        Me.SO_Event = New System.Windows.Forms.CheckBox
        Me.FolderAdd = New System.Windows.Forms.Button
        Me.Browse_folder = New System.Windows.Forms.Button
        Me.EventSort = New System.Windows.Forms.Button
        Me.TotalRound = New System.Windows.Forms.TextBox
        Me.ProgBar = New System.Windows.Forms.ProgressBar
        Me.SaveSFile = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Set_EventRule = New System.Windows.Forms.Button
        Me.EventRule_check = New System.Windows.Forms.CheckBox
        Me.RemoveSQLog = New System.Windows.Forms.Button
        Me.AddSQLog = New System.Windows.Forms.Button
        Me.PreRemove = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.PreEntry = New System.Windows.Forms.TextBox
        Me.PreRound = New System.Windows.Forms.TextBox
        Me.PreLap = New System.Windows.Forms.TextBox
        Me.NextB = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.AddRace = New System.Windows.Forms.Button
        Me.PrevB = New System.Windows.Forms.Button
        Me.PreTrack = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.PreDate = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.PreWinner = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.PreQualFile = New System.Windows.Forms.TextBox
        Me.PreLogFile = New System.Windows.Forms.TextBox
        Me.BrowseSFile = New System.Windows.Forms.Button
        Me.HTML_box = New System.Windows.Forms.TextBox
        Me.Path_box = New System.Windows.Forms.TextBox
        Me.SeriesTitle_box = New System.Windows.Forms.TextBox
        Me.SFileName_box = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.ConfigTab1 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.OutXHT = New System.Windows.Forms.RadioButton
        Me.OutHT4 = New System.Windows.Forms.RadioButton
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.TG5tx = New System.Windows.Forms.TextBox
        Me.TG5 = New System.Windows.Forms.RadioButton
        Me.TG4 = New System.Windows.Forms.RadioButton
        Me.TG3 = New System.Windows.Forms.RadioButton
        Me.TG2 = New System.Windows.Forms.RadioButton
        Me.TG1 = New System.Windows.Forms.RadioButton
        Me.GraphColorSetGroup = New System.Windows.Forms.GroupBox
        Me.RESET_B = New System.Windows.Forms.Button
        Me.Ch51 = New System.Windows.Forms.Button
        Me.Ch41 = New System.Windows.Forms.Button
        Me.Ch31 = New System.Windows.Forms.Button
        Me.Ch21 = New System.Windows.Forms.Button
        Me.Ch50 = New System.Windows.Forms.Button
        Me.Ch11 = New System.Windows.Forms.Button
        Me.Ch40 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Ch01 = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.Ch30 = New System.Windows.Forms.Button
        Me.Label38 = New System.Windows.Forms.Label
        Me.Ch20 = New System.Windows.Forms.Button
        Me.Label39 = New System.Windows.Forms.Label
        Me.Ch10 = New System.Windows.Forms.Button
        Me.Label40 = New System.Windows.Forms.Label
        Me.Ch00 = New System.Windows.Forms.Button
        Me.Label41 = New System.Windows.Forms.Label
        Me.ConfigTab2 = New System.Windows.Forms.TabPage
        Me.ReplayFolder_setbutton = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.ReplayFolder = New System.Windows.Forms.TextBox
        Me.ReplayLink = New System.Windows.Forms.CheckBox
        Me.Load_rfq = New System.Windows.Forms.CheckBox
        Me.CSS_Check = New System.Windows.Forms.CheckBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.GamePath_set_button = New System.Windows.Forms.Button
        Me.SaveOutFolder = New System.Windows.Forms.CheckBox
        Me.Advance = New System.Windows.Forms.CheckBox
        Me.AutoTG = New System.Windows.Forms.CheckBox
        Me.Input_trackname = New System.Windows.Forms.CheckBox
        Me.AutoOrder = New System.Windows.Forms.CheckBox
        Me.OpenSeriesDialog = New System.Windows.Forms.OpenFileDialog
        Me.AddEventDialog = New System.Windows.Forms.OpenFileDialog
        Me.OutFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.C_Dialog = New System.Windows.Forms.ColorDialog
        Me.LogOutFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.SaveAsDialog = New System.Windows.Forms.SaveFileDialog
        Me.AddEvent_Folder_Dialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog
        Me.ReplayFolderDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupBox1.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.SingleTab.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SeriesTab.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ConfigTab1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GraphColorSetGroup.SuspendLayout()
        Me.ConfigTab2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LogFileNameBox
        '
        Me.LogFileNameBox.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LogFileNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LogFileNameBox.Location = New System.Drawing.Point(8, 24)
        Me.LogFileNameBox.Name = "LogFileNameBox"
        Me.LogFileNameBox.ReadOnly = True
        Me.LogFileNameBox.Size = New System.Drawing.Size(468, 19)
        Me.LogFileNameBox.TabIndex = 0
        Me.LogFileNameBox.TabStop = False
        '
        'OpenButton
        '
        Me.OpenButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OpenButton.Location = New System.Drawing.Point(482, 19)
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(55, 29)
        Me.OpenButton.TabIndex = 1
        Me.OpenButton.Text = "参照..."
        Me.OpenButton.UseVisualStyleBackColor = True
        '
        'ConvertButton
        '
        Me.ConvertButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ConvertButton.Enabled = False
        Me.ConvertButton.Location = New System.Drawing.Point(410, 272)
        Me.ConvertButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ConvertButton.Name = "ConvertButton"
        Me.ConvertButton.Size = New System.Drawing.Size(127, 40)
        Me.ConvertButton.TabIndex = 52
        Me.ConvertButton.Text = "HTMLを出力"
        Me.ConvertButton.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 9)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(174, 12)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "解析するレースのログファイル（決勝）"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "html"
        Me.SaveFileDialog1.Filter = "HTML file (*.html, *.htm)|*.html;*.htm|All files (*.*)|*.*"
        Me.SaveFileDialog1.OverwritePrompt = False
        Me.SaveFileDialog1.Title = "Select generate HTML file"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "log file (*.txt, *.xml)|*.txt;*.xml"
        Me.OpenFileDialog1.Title = "Select Race Log File"
        '
        'exit_butt
        '
        Me.exit_butt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.exit_butt.Location = New System.Drawing.Point(410, 350)
        Me.exit_butt.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(127, 24)
        Me.exit_butt.TabIndex = 999
        Me.exit_butt.Text = "RLCの終了"
        Me.exit_butt.UseVisualStyleBackColor = True
        '
        'SaveFileNameBox
        '
        Me.SaveFileNameBox.BackColor = System.Drawing.SystemColors.Control
        Me.SaveFileNameBox.Location = New System.Drawing.Point(8, 172)
        Me.SaveFileNameBox.Name = "SaveFileNameBox"
        Me.SaveFileNameBox.ReadOnly = True
        Me.SaveFileNameBox.Size = New System.Drawing.Size(468, 19)
        Me.SaveFileNameBox.TabIndex = 7
        Me.SaveFileNameBox.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(4, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "実際に出力されるファイル"
        '
        'Q_Check
        '
        Me.Q_Check.AutoSize = True
        Me.Q_Check.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Q_Check.Location = New System.Drawing.Point(6, 18)
        Me.Q_Check.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.Q_Check.Name = "Q_Check"
        Me.Q_Check.Size = New System.Drawing.Size(72, 16)
        Me.Q_Check.TabIndex = 20
        Me.Q_Check.Text = "予選結果"
        Me.Q_Check.UseVisualStyleBackColor = True
        '
        'R_Check
        '
        Me.R_Check.AutoSize = True
        Me.R_Check.Cursor = System.Windows.Forms.Cursors.Hand
        Me.R_Check.Location = New System.Drawing.Point(6, 38)
        Me.R_Check.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.R_Check.Name = "R_Check"
        Me.R_Check.Size = New System.Drawing.Size(72, 16)
        Me.R_Check.TabIndex = 21
        Me.R_Check.Text = "決勝結果"
        Me.R_Check.UseVisualStyleBackColor = True
        '
        'F_Check
        '
        Me.F_Check.AutoSize = True
        Me.F_Check.Cursor = System.Windows.Forms.Cursors.Hand
        Me.F_Check.Location = New System.Drawing.Point(6, 58)
        Me.F_Check.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.F_Check.Name = "F_Check"
        Me.F_Check.Size = New System.Drawing.Size(75, 16)
        Me.F_Check.TabIndex = 22
        Me.F_Check.Text = "ベストラップ"
        Me.F_Check.UseVisualStyleBackColor = True
        '
        'C_Check
        '
        Me.C_Check.AutoSize = True
        Me.C_Check.Cursor = System.Windows.Forms.Cursors.Hand
        Me.C_Check.Enabled = False
        Me.C_Check.Location = New System.Drawing.Point(6, 78)
        Me.C_Check.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.C_Check.Name = "C_Check"
        Me.C_Check.Size = New System.Drawing.Size(99, 16)
        Me.C_Check.TabIndex = 23
        Me.C_Check.Text = "ラップタイム一覧"
        Me.C_Check.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Sector_check)
        Me.GroupBox1.Controls.Add(Me.Debug_out)
        Me.GroupBox1.Controls.Add(Me.Time_graph)
        Me.GroupBox1.Controls.Add(Me.Posi_graph)
        Me.GroupBox1.Controls.Add(Me.Posi_Box)
        Me.GroupBox1.Controls.Add(Me.C_Check)
        Me.GroupBox1.Controls.Add(Me.R_Check)
        Me.GroupBox1.Controls.Add(Me.F_Check)
        Me.GroupBox1.Controls.Add(Me.Q_Check)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(204, 239)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 135)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "出力する項目"
        '
        'Sector_check
        '
        Me.Sector_check.AutoSize = True
        Me.Sector_check.Enabled = False
        Me.Sector_check.Location = New System.Drawing.Point(84, 58)
        Me.Sector_check.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.Sector_check.Name = "Sector_check"
        Me.Sector_check.Size = New System.Drawing.Size(111, 16)
        Me.Sector_check.TabIndex = 27
        Me.Sector_check.Text = "セクタータイム一覧"
        Me.Sector_check.UseVisualStyleBackColor = True
        '
        'Debug_out
        '
        Me.Debug_out.AutoSize = True
        Me.Debug_out.Location = New System.Drawing.Point(96, 98)
        Me.Debug_out.Name = "Debug_out"
        Me.Debug_out.Size = New System.Drawing.Size(56, 16)
        Me.Debug_out.TabIndex = 27
        Me.Debug_out.Text = "Debug"
        Me.Debug_out.UseVisualStyleBackColor = True
        Me.Debug_out.Visible = False
        '
        'Time_graph
        '
        Me.Time_graph.AutoSize = True
        Me.Time_graph.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Time_graph.Enabled = False
        Me.Time_graph.Location = New System.Drawing.Point(84, 38)
        Me.Time_graph.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.Time_graph.Name = "Time_graph"
        Me.Time_graph.Size = New System.Drawing.Size(109, 16)
        Me.Time_graph.TabIndex = 26
        Me.Time_graph.Text = "時間差変動グラフ"
        Me.Time_graph.UseVisualStyleBackColor = True
        '
        'Posi_graph
        '
        Me.Posi_graph.AutoSize = True
        Me.Posi_graph.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Posi_graph.Enabled = False
        Me.Posi_graph.Location = New System.Drawing.Point(84, 18)
        Me.Posi_graph.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.Posi_graph.Name = "Posi_graph"
        Me.Posi_graph.Size = New System.Drawing.Size(97, 16)
        Me.Posi_graph.TabIndex = 25
        Me.Posi_graph.Text = "順位変動グラフ"
        Me.Posi_graph.UseVisualStyleBackColor = True
        '
        'Posi_Box
        '
        Me.Posi_Box.AutoSize = True
        Me.Posi_Box.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Posi_Box.Enabled = False
        Me.Posi_Box.Location = New System.Drawing.Point(6, 98)
        Me.Posi_Box.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.Posi_Box.Name = "Posi_Box"
        Me.Posi_Box.Size = New System.Drawing.Size(84, 16)
        Me.Posi_Box.TabIndex = 24
        Me.Posi_Box.Text = "順位変動表"
        Me.Posi_Box.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 400
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Log type"
        '
        'TypeBox
        '
        Me.TypeBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TypeBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.TypeBox.Location = New System.Drawing.Point(8, 30)
        Me.TypeBox.Name = "TypeBox"
        Me.TypeBox.ReadOnly = True
        Me.TypeBox.Size = New System.Drawing.Size(80, 21)
        Me.TypeBox.TabIndex = 0
        Me.TypeBox.TabStop = False
        Me.TypeBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TrackBox
        '
        Me.TrackBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.TrackBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrackBox.Location = New System.Drawing.Point(8, 69)
        Me.TrackBox.Name = "TrackBox"
        Me.TrackBox.ReadOnly = True
        Me.TrackBox.Size = New System.Drawing.Size(138, 21)
        Me.TrackBox.TabIndex = 0
        Me.TrackBox.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Track"
        '
        'DateBox
        '
        Me.DateBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.DateBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.DateBox.Location = New System.Drawing.Point(94, 30)
        Me.DateBox.Name = "DateBox"
        Me.DateBox.ReadOnly = True
        Me.DateBox.Size = New System.Drawing.Size(93, 21)
        Me.DateBox.TabIndex = 0
        Me.DateBox.TabStop = False
        Me.DateBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(92, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Date"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 12)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Race Winner"
        '
        'WinnerBox
        '
        Me.WinnerBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.WinnerBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.WinnerBox.Location = New System.Drawing.Point(8, 108)
        Me.WinnerBox.Name = "WinnerBox"
        Me.WinnerBox.ReadOnly = True
        Me.WinnerBox.Size = New System.Drawing.Size(86, 21)
        Me.WinnerBox.TabIndex = 0
        Me.WinnerBox.TabStop = False
        '
        'LapsBox
        '
        Me.LapsBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.LapsBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LapsBox.Location = New System.Drawing.Point(152, 69)
        Me.LapsBox.Name = "LapsBox"
        Me.LapsBox.ReadOnly = True
        Me.LapsBox.Size = New System.Drawing.Size(35, 21)
        Me.LapsBox.TabIndex = 0
        Me.LapsBox.TabStop = False
        Me.LapsBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(150, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 12)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Laps"
        '
        'AddQlog
        '
        Me.AddQlog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddQlog.Enabled = False
        Me.AddQlog.Location = New System.Drawing.Point(482, 61)
        Me.AddQlog.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AddQlog.Name = "AddQlog"
        Me.AddQlog.Size = New System.Drawing.Size(55, 23)
        Me.AddQlog.TabIndex = 3
        Me.AddQlog.Text = "参照..."
        Me.AddQlog.UseVisualStyleBackColor = True
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        Me.OpenFileDialog2.Filter = "log file (*.txt, *.xml)|*.txt;*.xml"
        '
        'PoleBox
        '
        Me.PoleBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.PoleBox.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PoleBox.Location = New System.Drawing.Point(101, 108)
        Me.PoleBox.Name = "PoleBox"
        Me.PoleBox.ReadOnly = True
        Me.PoleBox.Size = New System.Drawing.Size(86, 21)
        Me.PoleBox.TabIndex = 0
        Me.PoleBox.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(99, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 12)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Pole Position"
        '
        'EditLog
        '
        Me.EditLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditLog.Enabled = False
        Me.EditLog.Location = New System.Drawing.Point(410, 244)
        Me.EditLog.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.EditLog.Name = "EditLog"
        Me.EditLog.Size = New System.Drawing.Size(127, 24)
        Me.EditLog.TabIndex = 51
        Me.EditLog.Text = "修正レースログの出力"
        Me.EditLog.UseVisualStyleBackColor = True
        '
        'Inc_Style
        '
        Me.Inc_Style.AutoSize = True
        Me.Inc_Style.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Inc_Style.Location = New System.Drawing.Point(6, 196)
        Me.Inc_Style.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Inc_Style.Name = "Inc_Style"
        Me.Inc_Style.Size = New System.Drawing.Size(180, 16)
        Me.Inc_Style.TabIndex = 8
        Me.Inc_Style.Text = "HTMLにスタイルシートを埋め込む"
        Me.Inc_Style.UseVisualStyleBackColor = True
        '
        'StyleFile
        '
        Me.StyleFile.BackColor = System.Drawing.SystemColors.Control
        Me.StyleFile.Enabled = False
        Me.StyleFile.Location = New System.Drawing.Point(8, 214)
        Me.StyleFile.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.StyleFile.Name = "StyleFile"
        Me.StyleFile.ReadOnly = True
        Me.StyleFile.Size = New System.Drawing.Size(468, 19)
        Me.StyleFile.TabIndex = 9
        Me.StyleFile.TabStop = False
        '
        'StyleButton
        '
        Me.StyleButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StyleButton.Enabled = False
        Me.StyleButton.Location = New System.Drawing.Point(482, 212)
        Me.StyleButton.Name = "StyleButton"
        Me.StyleButton.Size = New System.Drawing.Size(55, 23)
        Me.StyleButton.TabIndex = 10
        Me.StyleButton.Text = "参照..."
        Me.StyleButton.UseVisualStyleBackColor = True
        '
        'SelectStyle
        '
        Me.SelectStyle.Filter = "CSS file (*.css)|*.css"
        Me.SelectStyle.Title = "Select CSS File"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 95)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(134, 12)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "出力するファイル名のルール"
        '
        'OutFormat
        '
        Me.OutFormat.AllowDrop = True
        Me.OutFormat.Location = New System.Drawing.Point(144, 92)
        Me.OutFormat.Name = "OutFormat"
        Me.OutFormat.Size = New System.Drawing.Size(286, 19)
        Me.OutFormat.TabIndex = 4
        '
        'help1
        '
        Me.help1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.help1.Location = New System.Drawing.Point(436, 90)
        Me.help1.Name = "help1"
        Me.help1.Size = New System.Drawing.Size(101, 23)
        Me.help1.TabIndex = 5
        Me.help1.Text = "特殊文字一覧"
        Me.help1.UseVisualStyleBackColor = True
        '
        'Tab1
        '
        Me.Tab1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.Tab1.Controls.Add(Me.SingleTab)
        Me.Tab1.Controls.Add(Me.SeriesTab)
        Me.Tab1.Controls.Add(Me.ConfigTab1)
        Me.Tab1.Controls.Add(Me.ConfigTab2)
        Me.Tab1.Location = New System.Drawing.Point(9, 9)
        Me.Tab1.Margin = New System.Windows.Forms.Padding(0)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Drawing.Point(0, 0)
        Me.Tab1.SelectedIndex = 0
        Me.Tab1.Size = New System.Drawing.Size(555, 405)
        Me.Tab1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Tab1.TabIndex = 19
        '
        'SingleTab
        '
        Me.SingleTab.Controls.Add(Me.RemoveQLog_Race)
        Me.SingleTab.Controls.Add(Me.ConvertManual)
        Me.SingleTab.Controls.Add(Me.exit_butt)
        Me.SingleTab.Controls.Add(Me.GroupBox6)
        Me.SingleTab.Controls.Add(Me.OutF_box)
        Me.SingleTab.Controls.Add(Me.Label16)
        Me.SingleTab.Controls.Add(Me.Label10)
        Me.SingleTab.Controls.Add(Me.set_OutF)
        Me.SingleTab.Controls.Add(Me.QualFileNameBox)
        Me.SingleTab.Controls.Add(Me.help1)
        Me.SingleTab.Controls.Add(Me.LogFileNameBox)
        Me.SingleTab.Controls.Add(Me.OutFormat)
        Me.SingleTab.Controls.Add(Me.Label11)
        Me.SingleTab.Controls.Add(Me.SaveFileNameBox)
        Me.SingleTab.Controls.Add(Me.StyleButton)
        Me.SingleTab.Controls.Add(Me.StyleFile)
        Me.SingleTab.Controls.Add(Me.ChangeOutFolder)
        Me.SingleTab.Controls.Add(Me.Inc_Style)
        Me.SingleTab.Controls.Add(Me.OpenButton)
        Me.SingleTab.Controls.Add(Me.EditLog)
        Me.SingleTab.Controls.Add(Me.AddQlog)
        Me.SingleTab.Controls.Add(Me.ConvertButton)
        Me.SingleTab.Controls.Add(Me.Label2)
        Me.SingleTab.Controls.Add(Me.GroupBox1)
        Me.SingleTab.Location = New System.Drawing.Point(4, 24)
        Me.SingleTab.Name = "SingleTab"
        Me.SingleTab.Padding = New System.Windows.Forms.Padding(1)
        Me.SingleTab.Size = New System.Drawing.Size(547, 377)
        Me.SingleTab.TabIndex = 0
        Me.SingleTab.Text = "Race"
        Me.SingleTab.UseVisualStyleBackColor = True
        '
        'RemoveQLog_Race
        '
        Me.RemoveQLog_Race.Enabled = False
        Me.RemoveQLog_Race.Location = New System.Drawing.Point(436, 61)
        Me.RemoveQLog_Race.Name = "RemoveQLog_Race"
        Me.RemoveQLog_Race.Size = New System.Drawing.Size(40, 23)
        Me.RemoveQLog_Race.TabIndex = 2
        Me.RemoveQLog_Race.Text = "解除"
        Me.RemoveQLog_Race.UseVisualStyleBackColor = True
        '
        'ConvertManual
        '
        Me.ConvertManual.Enabled = False
        Me.ConvertManual.Location = New System.Drawing.Point(410, 316)
        Me.ConvertManual.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ConvertManual.Name = "ConvertManual"
        Me.ConvertManual.Size = New System.Drawing.Size(127, 30)
        Me.ConvertManual.TabIndex = 53
        Me.ConvertManual.Text = "名前を変えて出力"
        Me.ConvertManual.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.TypeBox)
        Me.GroupBox6.Controls.Add(Me.LapsBox)
        Me.GroupBox6.Controls.Add(Me.DateBox)
        Me.GroupBox6.Controls.Add(Me.PoleBox)
        Me.GroupBox6.Controls.Add(Me.WinnerBox)
        Me.GroupBox6.Controls.Add(Me.TrackBox)
        Me.GroupBox6.Enabled = False
        Me.GroupBox6.Location = New System.Drawing.Point(4, 239)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(194, 135)
        Me.GroupBox6.TabIndex = 20
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Preview"
        '
        'OutF_box
        '
        Me.OutF_box.BackColor = System.Drawing.SystemColors.Control
        Me.OutF_box.Enabled = False
        Me.OutF_box.Location = New System.Drawing.Point(8, 135)
        Me.OutF_box.Name = "OutF_box"
        Me.OutF_box.ReadOnly = True
        Me.OutF_box.Size = New System.Drawing.Size(468, 19)
        Me.OutF_box.TabIndex = 5
        Me.OutF_box.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Enabled = False
        Me.Label16.Location = New System.Drawing.Point(4, 48)
        Me.Label16.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 12)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "予選のログファイル"
        '
        'set_OutF
        '
        Me.set_OutF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.set_OutF.Enabled = False
        Me.set_OutF.Location = New System.Drawing.Point(482, 133)
        Me.set_OutF.Name = "set_OutF"
        Me.set_OutF.Size = New System.Drawing.Size(55, 23)
        Me.set_OutF.TabIndex = 7
        Me.set_OutF.Text = "参照..."
        Me.set_OutF.UseVisualStyleBackColor = True
        '
        'QualFileNameBox
        '
        Me.QualFileNameBox.BackColor = System.Drawing.SystemColors.Control
        Me.QualFileNameBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.QualFileNameBox.Enabled = False
        Me.QualFileNameBox.Location = New System.Drawing.Point(8, 63)
        Me.QualFileNameBox.Name = "QualFileNameBox"
        Me.QualFileNameBox.ReadOnly = True
        Me.QualFileNameBox.Size = New System.Drawing.Size(422, 19)
        Me.QualFileNameBox.TabIndex = 0
        Me.QualFileNameBox.TabStop = False
        '
        'ChangeOutFolder
        '
        Me.ChangeOutFolder.AutoSize = True
        Me.ChangeOutFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ChangeOutFolder.Location = New System.Drawing.Point(6, 116)
        Me.ChangeOutFolder.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.ChangeOutFolder.Name = "ChangeOutFolder"
        Me.ChangeOutFolder.Size = New System.Drawing.Size(156, 16)
        Me.ChangeOutFolder.TabIndex = 6
        Me.ChangeOutFolder.Text = "ログと違うフォルダに出力する"
        Me.ChangeOutFolder.UseVisualStyleBackColor = True
        '
        'SeriesTab
        '
        Me.SeriesTab.Controls.Add(Me.Label19)
        Me.SeriesTab.Controls.Add(Me.Button1)
        Me.SeriesTab.Controls.Add(Me.Button5)
        Me.SeriesTab.Controls.Add(Me.Button3)
        Me.SeriesTab.Controls.Add(Me.Series_out)
        Me.SeriesTab.Controls.Add(Me.RemoveDouble)
        Me.SeriesTab.Controls.Add(Me.GroupBox4)
        Me.SeriesTab.Controls.Add(Me.FolderAdd)
        Me.SeriesTab.Controls.Add(Me.Browse_folder)
        Me.SeriesTab.Controls.Add(Me.EventSort)
        Me.SeriesTab.Controls.Add(Me.TotalRound)
        Me.SeriesTab.Controls.Add(Me.ProgBar)
        Me.SeriesTab.Controls.Add(Me.SaveSFile)
        Me.SeriesTab.Controls.Add(Me.GroupBox3)
        Me.SeriesTab.Controls.Add(Me.BrowseSFile)
        Me.SeriesTab.Controls.Add(Me.HTML_box)
        Me.SeriesTab.Controls.Add(Me.Path_box)
        Me.SeriesTab.Controls.Add(Me.SeriesTitle_box)
        Me.SeriesTab.Controls.Add(Me.SFileName_box)
        Me.SeriesTab.Controls.Add(Me.Label32)
        Me.SeriesTab.Controls.Add(Me.Label33)
        Me.SeriesTab.Controls.Add(Me.Label34)
        Me.SeriesTab.Controls.Add(Me.Label35)
        Me.SeriesTab.Location = New System.Drawing.Point(4, 24)
        Me.SeriesTab.Name = "SeriesTab"
        Me.SeriesTab.Padding = New System.Windows.Forms.Padding(3)
        Me.SeriesTab.Size = New System.Drawing.Size(547, 377)
        Me.SeriesTab.TabIndex = 1
        Me.SeriesTab.Text = "Series"
        Me.SeriesTab.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 145)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 12)
        Me.Label19.TabIndex = 1001
        Me.Label19.Text = "登録イベント数"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(364, 290)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 55)
        Me.Button1.TabIndex = 1000
        Me.Button1.Text = "X"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button5
        '
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button5.Location = New System.Drawing.Point(410, 350)
        Me.Button5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(127, 24)
        Me.Button5.TabIndex = 95
        Me.Button5.Text = "RLCの終了"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(364, 120)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(173, 23)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "基本ポイントルールの設定"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Series_out
        '
        Me.Series_out.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Series_out.Enabled = False
        Me.Series_out.Location = New System.Drawing.Point(410, 289)
        Me.Series_out.Name = "Series_out"
        Me.Series_out.Size = New System.Drawing.Size(127, 30)
        Me.Series_out.TabIndex = 90
        Me.Series_out.Text = "出力"
        Me.Series_out.UseVisualStyleBackColor = True
        '
        'RemoveDouble
        '
        Me.RemoveDouble.Enabled = False
        Me.RemoveDouble.Location = New System.Drawing.Point(200, 111)
        Me.RemoveDouble.Name = "RemoveDouble"
        Me.RemoveDouble.Size = New System.Drawing.Size(158, 23)
        Me.RemoveDouble.TabIndex = 40
        Me.RemoveDouble.Text = "重複しているログの削除"
        Me.RemoveDouble.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SO_CarSel)
        Me.GroupBox4.Controls.Add(Me.SO_ListSort)
        Me.GroupBox4.Controls.Add(Me.SO_Player)
        Me.GroupBox4.Controls.Add(Me.SO_List)
        Me.GroupBox4.Controls.Add(Me.SO_Point)
        Me.GroupBox4.Controls.Add(Me.SO_Event)
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(364, 149)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(173, 134)
        Me.GroupBox4.TabIndex = 70
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出力するファイル"
        '
        'SO_CarSel
        '
        Me.SO_CarSel.AutoSize = True
        Me.SO_CarSel.Checked = True
        Me.SO_CarSel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SO_CarSel.Location = New System.Drawing.Point(20, 93)
        Me.SO_CarSel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_CarSel.Name = "SO_CarSel"
        Me.SO_CarSel.Size = New System.Drawing.Size(84, 16)
        Me.SO_CarSel.TabIndex = 75
        Me.SO_CarSel.Text = "車種選択率"
        Me.SO_CarSel.UseVisualStyleBackColor = True
        '
        'SO_ListSort
        '
        Me.SO_ListSort.AutoSize = True
        Me.SO_ListSort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SO_ListSort.Location = New System.Drawing.Point(37, 55)
        Me.SO_ListSort.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_ListSort.Name = "SO_ListSort"
        Me.SO_ListSort.Size = New System.Drawing.Size(130, 16)
        Me.SO_ListSort.TabIndex = 73
        Me.SO_ListSort.Text = "最終戦から順に並べる"
        Me.SO_ListSort.UseVisualStyleBackColor = True
        '
        'SO_Player
        '
        Me.SO_Player.AutoSize = True
        Me.SO_Player.Checked = True
        Me.SO_Player.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SO_Player.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SO_Player.Location = New System.Drawing.Point(20, 74)
        Me.SO_Player.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_Player.Name = "SO_Player"
        Me.SO_Player.Size = New System.Drawing.Size(121, 16)
        Me.SO_Player.TabIndex = 74
        Me.SO_Player.Text = "シリーズ参加者成績"
        Me.SO_Player.UseVisualStyleBackColor = True
        '
        'SO_List
        '
        Me.SO_List.AutoSize = True
        Me.SO_List.Checked = True
        Me.SO_List.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SO_List.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SO_List.Location = New System.Drawing.Point(6, 36)
        Me.SO_List.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_List.Name = "SO_List"
        Me.SO_List.Size = New System.Drawing.Size(96, 16)
        Me.SO_List.TabIndex = 72
        Me.SO_List.Text = "イベント一覧他"
        Me.SO_List.UseVisualStyleBackColor = True
        '
        'SO_Point
        '
        Me.SO_Point.AutoSize = True
        Me.SO_Point.Checked = True
        Me.SO_Point.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SO_Point.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SO_Point.Location = New System.Drawing.Point(6, 112)
        Me.SO_Point.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_Point.Name = "SO_Point"
        Me.SO_Point.Size = New System.Drawing.Size(130, 16)
        Me.SO_Point.TabIndex = 76
        Me.SO_Point.Text = "ドライバーポイント一覧"
        Me.SO_Point.UseVisualStyleBackColor = True
        '
        'SO_Event
        '
        Me.SO_Event.AutoSize = True
        Me.SO_Event.Checked = True
        Me.SO_Event.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SO_Event.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SO_Event.Location = New System.Drawing.Point(6, 17)
        Me.SO_Event.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.SO_Event.Name = "SO_Event"
        Me.SO_Event.Size = New System.Drawing.Size(112, 16)
        Me.SO_Event.TabIndex = 71
        Me.SO_Event.Text = "各レース詳細結果"
        Me.SO_Event.UseVisualStyleBackColor = True
        '
        'FolderAdd
        '
        Me.FolderAdd.Enabled = False
        Me.FolderAdd.Location = New System.Drawing.Point(8, 111)
        Me.FolderAdd.Name = "FolderAdd"
        Me.FolderAdd.Size = New System.Drawing.Size(186, 23)
        Me.FolderAdd.TabIndex = 35
        Me.FolderAdd.Text = "任意のフォルダにあるログを全て登録"
        Me.FolderAdd.UseVisualStyleBackColor = True
        '
        'Browse_folder
        '
        Me.Browse_folder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Browse_folder.Enabled = False
        Me.Browse_folder.Location = New System.Drawing.Point(488, 59)
        Me.Browse_folder.Name = "Browse_folder"
        Me.Browse_folder.Size = New System.Drawing.Size(49, 23)
        Me.Browse_folder.TabIndex = 20
        Me.Browse_folder.Text = "参照..."
        Me.Browse_folder.UseVisualStyleBackColor = True
        '
        'EventSort
        '
        Me.EventSort.Enabled = False
        Me.EventSort.Location = New System.Drawing.Point(200, 140)
        Me.EventSort.Name = "EventSort"
        Me.EventSort.Size = New System.Drawing.Size(158, 23)
        Me.EventSort.TabIndex = 45
        Me.EventSort.Text = "イベントを日付順に並び替え"
        Me.EventSort.UseVisualStyleBackColor = True
        '
        'TotalRound
        '
        Me.TotalRound.BackColor = System.Drawing.SystemColors.Control
        Me.TotalRound.Enabled = False
        Me.TotalRound.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.TotalRound.Location = New System.Drawing.Point(89, 140)
        Me.TotalRound.Name = "TotalRound"
        Me.TotalRound.ReadOnly = True
        Me.TotalRound.Size = New System.Drawing.Size(50, 21)
        Me.TotalRound.TabIndex = 95
        Me.TotalRound.TabStop = False
        Me.TotalRound.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(410, 325)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(127, 20)
        Me.ProgBar.TabIndex = 0
        '
        'SaveSFile
        '
        Me.SaveSFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SaveSFile.Enabled = False
        Me.SaveSFile.Location = New System.Drawing.Point(364, 86)
        Me.SaveSFile.Name = "SaveSFile"
        Me.SaveSFile.Size = New System.Drawing.Size(173, 28)
        Me.SaveSFile.TabIndex = 30
        Me.SaveSFile.Text = "シリーズ定義ファイルの保存"
        Me.SaveSFile.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Set_EventRule)
        Me.GroupBox3.Controls.Add(Me.EventRule_check)
        Me.GroupBox3.Controls.Add(Me.RemoveSQLog)
        Me.GroupBox3.Controls.Add(Me.AddSQLog)
        Me.GroupBox3.Controls.Add(Me.PreRemove)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.PreEntry)
        Me.GroupBox3.Controls.Add(Me.PreRound)
        Me.GroupBox3.Controls.Add(Me.PreLap)
        Me.GroupBox3.Controls.Add(Me.NextB)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.AddRace)
        Me.GroupBox3.Controls.Add(Me.PrevB)
        Me.GroupBox3.Controls.Add(Me.PreTrack)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.PreDate)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.PreWinner)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.PreQualFile)
        Me.GroupBox3.Controls.Add(Me.PreLogFile)
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(8, 169)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(350, 205)
        Me.GroupBox3.TabIndex = 50
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "各レースイベント"
        '
        'Set_EventRule
        '
        Me.Set_EventRule.Enabled = False
        Me.Set_EventRule.Location = New System.Drawing.Point(253, 175)
        Me.Set_EventRule.Name = "Set_EventRule"
        Me.Set_EventRule.Size = New System.Drawing.Size(75, 23)
        Me.Set_EventRule.TabIndex = 58
        Me.Set_EventRule.Text = "設定"
        Me.Set_EventRule.UseVisualStyleBackColor = True
        '
        'EventRule_check
        '
        Me.EventRule_check.AutoSize = True
        Me.EventRule_check.Enabled = False
        Me.EventRule_check.Location = New System.Drawing.Point(8, 179)
        Me.EventRule_check.Name = "EventRule_check"
        Me.EventRule_check.Size = New System.Drawing.Size(239, 16)
        Me.EventRule_check.TabIndex = 57
        Me.EventRule_check.Text = "このイベントに特別なポイントルールを適用する"
        Me.EventRule_check.UseVisualStyleBackColor = True
        '
        'RemoveSQLog
        '
        Me.RemoveSQLog.Enabled = False
        Me.RemoveSQLog.Location = New System.Drawing.Point(192, 94)
        Me.RemoveSQLog.Name = "RemoveSQLog"
        Me.RemoveSQLog.Size = New System.Drawing.Size(126, 23)
        Me.RemoveSQLog.TabIndex = 56
        Me.RemoveSQLog.Text = "予選ログを解除"
        Me.RemoveSQLog.UseVisualStyleBackColor = True
        '
        'AddSQLog
        '
        Me.AddSQLog.Enabled = False
        Me.AddSQLog.Location = New System.Drawing.Point(60, 94)
        Me.AddSQLog.Name = "AddSQLog"
        Me.AddSQLog.Size = New System.Drawing.Size(126, 23)
        Me.AddSQLog.TabIndex = 55
        Me.AddSQLog.Text = "予選ログを指定"
        Me.AddSQLog.UseVisualStyleBackColor = True
        '
        'PreRemove
        '
        Me.PreRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PreRemove.Enabled = False
        Me.PreRemove.Location = New System.Drawing.Point(249, 18)
        Me.PreRemove.Name = "PreRemove"
        Me.PreRemove.Size = New System.Drawing.Size(93, 23)
        Me.PreRemove.TabIndex = 54
        Me.PreRemove.Text = "登録解除"
        Me.PreRemove.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 12)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "予選ログ"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 12)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "決勝ログ"
        '
        'PreEntry
        '
        Me.PreEntry.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PreEntry.Location = New System.Drawing.Point(312, 148)
        Me.PreEntry.Name = "PreEntry"
        Me.PreEntry.ReadOnly = True
        Me.PreEntry.Size = New System.Drawing.Size(30, 21)
        Me.PreEntry.TabIndex = 9
        Me.PreEntry.TabStop = False
        Me.PreEntry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PreRound
        '
        Me.PreRound.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreRound.Location = New System.Drawing.Point(52, 18)
        Me.PreRound.Name = "PreRound"
        Me.PreRound.ReadOnly = True
        Me.PreRound.Size = New System.Drawing.Size(40, 22)
        Me.PreRound.TabIndex = 8
        Me.PreRound.TabStop = False
        Me.PreRound.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PreLap
        '
        Me.PreLap.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PreLap.Location = New System.Drawing.Point(217, 148)
        Me.PreLap.Name = "PreLap"
        Me.PreLap.ReadOnly = True
        Me.PreLap.Size = New System.Drawing.Size(30, 21)
        Me.PreLap.TabIndex = 9
        Me.PreLap.TabStop = False
        Me.PreLap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NextB
        '
        Me.NextB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NextB.Enabled = False
        Me.NextB.Location = New System.Drawing.Point(98, 18)
        Me.NextB.Name = "NextB"
        Me.NextB.Size = New System.Drawing.Size(40, 23)
        Me.NextB.TabIndex = 52
        Me.NextB.Text = "＞"
        Me.NextB.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 153)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "勝者"
        '
        'AddRace
        '
        Me.AddRace.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddRace.Location = New System.Drawing.Point(150, 18)
        Me.AddRace.Name = "AddRace"
        Me.AddRace.Size = New System.Drawing.Size(93, 23)
        Me.AddRace.TabIndex = 53
        Me.AddRace.Text = "追加登録"
        Me.AddRace.UseVisualStyleBackColor = True
        '
        'PrevB
        '
        Me.PrevB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PrevB.Enabled = False
        Me.PrevB.Location = New System.Drawing.Point(6, 18)
        Me.PrevB.Name = "PrevB"
        Me.PrevB.Size = New System.Drawing.Size(40, 23)
        Me.PrevB.TabIndex = 51
        Me.PrevB.Text = "＜"
        Me.PrevB.UseVisualStyleBackColor = True
        '
        'PreTrack
        '
        Me.PreTrack.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PreTrack.Location = New System.Drawing.Point(47, 121)
        Me.PreTrack.Name = "PreTrack"
        Me.PreTrack.ReadOnly = True
        Me.PreTrack.Size = New System.Drawing.Size(180, 21)
        Me.PreTrack.TabIndex = 9
        Me.PreTrack.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(253, 153)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 12)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "参加台数"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(233, 126)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 12)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "日付"
        '
        'PreDate
        '
        Me.PreDate.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PreDate.Location = New System.Drawing.Point(268, 121)
        Me.PreDate.Name = "PreDate"
        Me.PreDate.ReadOnly = True
        Me.PreDate.Size = New System.Drawing.Size(74, 21)
        Me.PreDate.TabIndex = 9
        Me.PreDate.TabStop = False
        Me.PreDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 126)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 12)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "コース"
        '
        'PreWinner
        '
        Me.PreWinner.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.PreWinner.Location = New System.Drawing.Point(47, 148)
        Me.PreWinner.Name = "PreWinner"
        Me.PreWinner.ReadOnly = True
        Me.PreWinner.Size = New System.Drawing.Size(117, 21)
        Me.PreWinner.TabIndex = 9
        Me.PreWinner.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(170, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "周回数"
        '
        'PreQualFile
        '
        Me.PreQualFile.Location = New System.Drawing.Point(59, 72)
        Me.PreQualFile.Name = "PreQualFile"
        Me.PreQualFile.ReadOnly = True
        Me.PreQualFile.Size = New System.Drawing.Size(283, 19)
        Me.PreQualFile.TabIndex = 9
        Me.PreQualFile.TabStop = False
        '
        'PreLogFile
        '
        Me.PreLogFile.Location = New System.Drawing.Point(59, 47)
        Me.PreLogFile.Name = "PreLogFile"
        Me.PreLogFile.ReadOnly = True
        Me.PreLogFile.Size = New System.Drawing.Size(283, 19)
        Me.PreLogFile.TabIndex = 9
        Me.PreLogFile.TabStop = False
        '
        'BrowseSFile
        '
        Me.BrowseSFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BrowseSFile.Location = New System.Drawing.Point(488, 6)
        Me.BrowseSFile.Name = "BrowseSFile"
        Me.BrowseSFile.Size = New System.Drawing.Size(49, 29)
        Me.BrowseSFile.TabIndex = 10
        Me.BrowseSFile.Text = "参照..."
        Me.BrowseSFile.UseVisualStyleBackColor = True
        '
        'HTML_box
        '
        Me.HTML_box.Enabled = False
        Me.HTML_box.Location = New System.Drawing.Point(192, 86)
        Me.HTML_box.Name = "HTML_box"
        Me.HTML_box.Size = New System.Drawing.Size(166, 19)
        Me.HTML_box.TabIndex = 25
        '
        'Path_box
        '
        Me.Path_box.BackColor = System.Drawing.SystemColors.Control
        Me.Path_box.Enabled = False
        Me.Path_box.Location = New System.Drawing.Point(112, 61)
        Me.Path_box.Name = "Path_box"
        Me.Path_box.ReadOnly = True
        Me.Path_box.Size = New System.Drawing.Size(370, 19)
        Me.Path_box.TabIndex = 4
        Me.Path_box.TabStop = False
        '
        'SeriesTitle_box
        '
        Me.SeriesTitle_box.Enabled = False
        Me.SeriesTitle_box.Location = New System.Drawing.Point(112, 36)
        Me.SeriesTitle_box.Name = "SeriesTitle_box"
        Me.SeriesTitle_box.Size = New System.Drawing.Size(370, 19)
        Me.SeriesTitle_box.TabIndex = 15
        '
        'SFileName_box
        '
        Me.SFileName_box.BackColor = System.Drawing.SystemColors.Window
        Me.SFileName_box.Location = New System.Drawing.Point(112, 11)
        Me.SFileName_box.Name = "SFileName_box"
        Me.SFileName_box.ReadOnly = True
        Me.SFileName_box.Size = New System.Drawing.Size(370, 19)
        Me.SFileName_box.TabIndex = 1
        Me.SFileName_box.TabStop = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Enabled = False
        Me.Label32.Location = New System.Drawing.Point(6, 89)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(180, 12)
        Me.Label32.TabIndex = 85
        Me.Label32.Text = "出力するファイルの先頭に付ける文字"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Enabled = False
        Me.Label33.Location = New System.Drawing.Point(6, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(85, 12)
        Me.Label33.TabIndex = 90
        Me.Label33.Text = "ファイルの出力先"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Enabled = False
        Me.Label34.Location = New System.Drawing.Point(6, 39)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 12)
        Me.Label34.TabIndex = 89
        Me.Label34.Text = "シリーズ名"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 14)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 12)
        Me.Label35.TabIndex = 88
        Me.Label35.Text = "シリーズ定義ファイル"
        '
        'ConfigTab1
        '
        Me.ConfigTab1.Controls.Add(Me.GroupBox7)
        Me.ConfigTab1.Controls.Add(Me.Button2)
        Me.ConfigTab1.Controls.Add(Me.GroupBox5)
        Me.ConfigTab1.Controls.Add(Me.GraphColorSetGroup)
        Me.ConfigTab1.Location = New System.Drawing.Point(4, 24)
        Me.ConfigTab1.Name = "ConfigTab1"
        Me.ConfigTab1.Padding = New System.Windows.Forms.Padding(3)
        Me.ConfigTab1.Size = New System.Drawing.Size(547, 377)
        Me.ConfigTab1.TabIndex = 2
        Me.ConfigTab1.Text = "Config 1"
        Me.ConfigTab1.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.OutXHT)
        Me.GroupBox7.Controls.Add(Me.OutHT4)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 227)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(289, 80)
        Me.GroupBox7.TabIndex = 65
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "出力するHTMLの書式"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(22, 59)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(201, 12)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "（IEでの閲覧で日本語が文字化けします）"
        '
        'OutXHT
        '
        Me.OutXHT.AutoSize = True
        Me.OutXHT.Location = New System.Drawing.Point(6, 40)
        Me.OutXHT.Name = "OutXHT"
        Me.OutXHT.Size = New System.Drawing.Size(162, 16)
        Me.OutXHT.TabIndex = 0
        Me.OutXHT.TabStop = True
        Me.OutXHT.Text = "なるべくXHTML1.1で出力する"
        Me.OutXHT.UseVisualStyleBackColor = True
        '
        'OutHT4
        '
        Me.OutHT4.AutoSize = True
        Me.OutHT4.Location = New System.Drawing.Point(6, 18)
        Me.OutHT4.Name = "OutHT4"
        Me.OutHT4.Size = New System.Drawing.Size(154, 16)
        Me.OutHT4.TabIndex = 0
        Me.OutHT4.TabStop = True
        Me.OutHT4.Text = "常にHTML4.01Sで出力する"
        Me.OutHT4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Location = New System.Drawing.Point(410, 350)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(127, 24)
        Me.Button2.TabIndex = 999
        Me.Button2.Text = "RLCの終了"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.TG5tx)
        Me.GroupBox5.Controls.Add(Me.TG5)
        Me.GroupBox5.Controls.Add(Me.TG4)
        Me.GroupBox5.Controls.Add(Me.TG3)
        Me.GroupBox5.Controls.Add(Me.TG2)
        Me.GroupBox5.Controls.Add(Me.TG1)
        Me.GroupBox5.Location = New System.Drawing.Point(301, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(240, 146)
        Me.GroupBox5.TabIndex = 60
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "時間差変動グラフの縦軸の最大値"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(159, 122)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(17, 12)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "秒"
        '
        'TG5tx
        '
        Me.TG5tx.Enabled = False
        Me.TG5tx.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TG5tx.Location = New System.Drawing.Point(83, 117)
        Me.TG5tx.Name = "TG5tx"
        Me.TG5tx.Size = New System.Drawing.Size(70, 21)
        Me.TG5tx.TabIndex = 56
        Me.TG5tx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TG5
        '
        Me.TG5.AutoSize = True
        Me.TG5.Location = New System.Drawing.Point(6, 120)
        Me.TG5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TG5.Name = "TG5"
        Me.TG5.Size = New System.Drawing.Size(71, 16)
        Me.TG5.TabIndex = 55
        Me.TG5.Text = "手動固定"
        Me.TG5.UseVisualStyleBackColor = True
        '
        'TG4
        '
        Me.TG4.AutoSize = True
        Me.TG4.Location = New System.Drawing.Point(6, 96)
        Me.TG4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TG4.Name = "TG4"
        Me.TG4.Size = New System.Drawing.Size(216, 16)
        Me.TG4.TabIndex = 54
        Me.TG4.Text = "１位の平均ラップタイムを縦軸の最大値に"
        Me.TG4.UseVisualStyleBackColor = True
        '
        'TG3
        '
        Me.TG3.AutoSize = True
        Me.TG3.Location = New System.Drawing.Point(6, 72)
        Me.TG3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TG3.Name = "TG3"
        Me.TG3.Size = New System.Drawing.Size(229, 16)
        Me.TG3.TabIndex = 53
        Me.TG3.Text = "周回遅れになった人以外が表示されるように"
        Me.TG3.UseVisualStyleBackColor = True
        '
        'TG2
        '
        Me.TG2.AutoSize = True
        Me.TG2.Location = New System.Drawing.Point(6, 48)
        Me.TG2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TG2.Name = "TG2"
        Me.TG2.Size = New System.Drawing.Size(194, 16)
        Me.TG2.TabIndex = 52
        Me.TG2.Text = "参加者全員が表示されるように調整"
        Me.TG2.UseVisualStyleBackColor = True
        '
        'TG1
        '
        Me.TG1.AutoSize = True
        Me.TG1.Location = New System.Drawing.Point(6, 24)
        Me.TG1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TG1.Name = "TG1"
        Me.TG1.Size = New System.Drawing.Size(62, 16)
        Me.TG1.TabIndex = 51
        Me.TG1.Text = "おまかせ"
        Me.TG1.UseVisualStyleBackColor = True
        '
        'GraphColorSetGroup
        '
        Me.GraphColorSetGroup.Controls.Add(Me.RESET_B)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch51)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch41)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch31)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch21)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch50)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch11)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch40)
        Me.GraphColorSetGroup.Controls.Add(Me.Label1)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch01)
        Me.GraphColorSetGroup.Controls.Add(Me.Label37)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch30)
        Me.GraphColorSetGroup.Controls.Add(Me.Label38)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch20)
        Me.GraphColorSetGroup.Controls.Add(Me.Label39)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch10)
        Me.GraphColorSetGroup.Controls.Add(Me.Label40)
        Me.GraphColorSetGroup.Controls.Add(Me.Ch00)
        Me.GraphColorSetGroup.Controls.Add(Me.Label41)
        Me.GraphColorSetGroup.Location = New System.Drawing.Point(6, 6)
        Me.GraphColorSetGroup.Name = "GraphColorSetGroup"
        Me.GraphColorSetGroup.Size = New System.Drawing.Size(289, 215)
        Me.GraphColorSetGroup.TabIndex = 50
        Me.GraphColorSetGroup.TabStop = False
        Me.GraphColorSetGroup.Text = "グラフの背景、文字色の指定"
        '
        'RESET_B
        '
        Me.RESET_B.Location = New System.Drawing.Point(6, 183)
        Me.RESET_B.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.RESET_B.Name = "RESET_B"
        Me.RESET_B.Size = New System.Drawing.Size(205, 20)
        Me.RESET_B.TabIndex = 50
        Me.RESET_B.Text = "全ての色を初期値に戻す"
        Me.RESET_B.UseVisualStyleBackColor = True
        '
        'Ch51
        '
        Me.Ch51.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch51.Location = New System.Drawing.Point(156, 156)
        Me.Ch51.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch51.Name = "Ch51"
        Me.Ch51.Size = New System.Drawing.Size(55, 23)
        Me.Ch51.TabIndex = 22
        Me.Ch51.Text = "外枠"
        Me.Ch51.UseVisualStyleBackColor = True
        '
        'Ch41
        '
        Me.Ch41.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch41.Location = New System.Drawing.Point(156, 129)
        Me.Ch41.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch41.Name = "Ch41"
        Me.Ch41.Size = New System.Drawing.Size(55, 23)
        Me.Ch41.TabIndex = 20
        Me.Ch41.Text = "外枠"
        Me.Ch41.UseVisualStyleBackColor = True
        '
        'Ch31
        '
        Me.Ch31.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch31.Location = New System.Drawing.Point(156, 102)
        Me.Ch31.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch31.Name = "Ch31"
        Me.Ch31.Size = New System.Drawing.Size(55, 23)
        Me.Ch31.TabIndex = 18
        Me.Ch31.Text = "外枠"
        Me.Ch31.UseVisualStyleBackColor = True
        '
        'Ch21
        '
        Me.Ch21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch21.Location = New System.Drawing.Point(156, 75)
        Me.Ch21.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch21.Name = "Ch21"
        Me.Ch21.Size = New System.Drawing.Size(55, 23)
        Me.Ch21.TabIndex = 16
        Me.Ch21.Text = "外枠"
        Me.Ch21.UseVisualStyleBackColor = True
        '
        'Ch50
        '
        Me.Ch50.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch50.Location = New System.Drawing.Point(95, 156)
        Me.Ch50.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch50.Name = "Ch50"
        Me.Ch50.Size = New System.Drawing.Size(55, 23)
        Me.Ch50.TabIndex = 21
        Me.Ch50.Text = "文字色"
        Me.Ch50.UseVisualStyleBackColor = True
        '
        'Ch11
        '
        Me.Ch11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch11.Location = New System.Drawing.Point(156, 48)
        Me.Ch11.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch11.Name = "Ch11"
        Me.Ch11.Size = New System.Drawing.Size(55, 23)
        Me.Ch11.TabIndex = 14
        Me.Ch11.Text = "外枠"
        Me.Ch11.UseVisualStyleBackColor = True
        '
        'Ch40
        '
        Me.Ch40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch40.Location = New System.Drawing.Point(95, 129)
        Me.Ch40.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch40.Name = "Ch40"
        Me.Ch40.Size = New System.Drawing.Size(55, 23)
        Me.Ch40.TabIndex = 19
        Me.Ch40.Text = "文字色"
        Me.Ch40.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "RACE 07"
        '
        'Ch01
        '
        Me.Ch01.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch01.Location = New System.Drawing.Point(156, 21)
        Me.Ch01.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch01.Name = "Ch01"
        Me.Ch01.Size = New System.Drawing.Size(55, 23)
        Me.Ch01.TabIndex = 12
        Me.Ch01.Text = "外枠"
        Me.Ch01.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(6, 132)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(45, 15)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = "rFactor"
        '
        'Ch30
        '
        Me.Ch30.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch30.Location = New System.Drawing.Point(95, 102)
        Me.Ch30.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch30.Name = "Ch30"
        Me.Ch30.Size = New System.Drawing.Size(55, 23)
        Me.Ch30.TabIndex = 17
        Me.Ch30.Text = "文字色"
        Me.Ch30.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(6, 105)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(83, 15)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "RACE -WTCC"
        '
        'Ch20
        '
        Me.Ch20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch20.Location = New System.Drawing.Point(95, 75)
        Me.Ch20.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch20.Name = "Ch20"
        Me.Ch20.Size = New System.Drawing.Size(55, 23)
        Me.Ch20.TabIndex = 15
        Me.Ch20.Text = "文字色"
        Me.Ch20.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(6, 78)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(75, 15)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "GT Legends"
        '
        'Ch10
        '
        Me.Ch10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch10.Location = New System.Drawing.Point(95, 48)
        Me.Ch10.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch10.Name = "Ch10"
        Me.Ch10.Size = New System.Drawing.Size(55, 23)
        Me.Ch10.TabIndex = 13
        Me.Ch10.Text = "文字色"
        Me.Ch10.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(6, 51)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(39, 15)
        Me.Label40.TabIndex = 4
        Me.Label40.Text = "GTR2"
        '
        'Ch00
        '
        Me.Ch00.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Ch00.Location = New System.Drawing.Point(95, 21)
        Me.Ch00.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ch00.Name = "Ch00"
        Me.Ch00.Size = New System.Drawing.Size(55, 23)
        Me.Ch00.TabIndex = 11
        Me.Ch00.Text = "文字色"
        Me.Ch00.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(6, 24)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(32, 15)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "GTR"
        '
        'ConfigTab2
        '
        Me.ConfigTab2.Controls.Add(Me.ReplayFolder_setbutton)
        Me.ConfigTab2.Controls.Add(Me.Label18)
        Me.ConfigTab2.Controls.Add(Me.ReplayFolder)
        Me.ConfigTab2.Controls.Add(Me.ReplayLink)
        Me.ConfigTab2.Controls.Add(Me.Load_rfq)
        Me.ConfigTab2.Controls.Add(Me.CSS_Check)
        Me.ConfigTab2.Controls.Add(Me.Button4)
        Me.ConfigTab2.Controls.Add(Me.GamePath_set_button)
        Me.ConfigTab2.Controls.Add(Me.SaveOutFolder)
        Me.ConfigTab2.Controls.Add(Me.Advance)
        Me.ConfigTab2.Controls.Add(Me.AutoTG)
        Me.ConfigTab2.Controls.Add(Me.Input_trackname)
        Me.ConfigTab2.Controls.Add(Me.AutoOrder)
        Me.ConfigTab2.Location = New System.Drawing.Point(4, 24)
        Me.ConfigTab2.Name = "ConfigTab2"
        Me.ConfigTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.ConfigTab2.Size = New System.Drawing.Size(547, 377)
        Me.ConfigTab2.TabIndex = 3
        Me.ConfigTab2.Text = "Config 2"
        Me.ConfigTab2.UseVisualStyleBackColor = True
        '
        'ReplayFolder_setbutton
        '
        Me.ReplayFolder_setbutton.Enabled = False
        Me.ReplayFolder_setbutton.Location = New System.Drawing.Point(452, 214)
        Me.ReplayFolder_setbutton.Name = "ReplayFolder_setbutton"
        Me.ReplayFolder_setbutton.Size = New System.Drawing.Size(60, 23)
        Me.ReplayFolder_setbutton.TabIndex = 1003
        Me.ReplayFolder_setbutton.Text = "参照..."
        Me.ReplayFolder_setbutton.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(19, 201)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 12)
        Me.Label18.TabIndex = 1002
        Me.Label18.Text = "リプレイファイルを検索するフォルダ"
        '
        'ReplayFolder
        '
        Me.ReplayFolder.Enabled = False
        Me.ReplayFolder.Location = New System.Drawing.Point(21, 216)
        Me.ReplayFolder.Name = "ReplayFolder"
        Me.ReplayFolder.ReadOnly = True
        Me.ReplayFolder.Size = New System.Drawing.Size(425, 19)
        Me.ReplayFolder.TabIndex = 1001
        '
        'ReplayLink
        '
        Me.ReplayLink.AutoSize = True
        Me.ReplayLink.Location = New System.Drawing.Point(8, 182)
        Me.ReplayLink.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.ReplayLink.Name = "ReplayLink"
        Me.ReplayLink.Size = New System.Drawing.Size(470, 16)
        Me.ReplayLink.TabIndex = 1000
        Me.ReplayLink.Text = "リザルト出力時にリプレイファイルを検索、発見時は出力フォルダにコピーしてリザルトにリンクを貼る"
        Me.ReplayLink.UseVisualStyleBackColor = True
        '
        'Load_rfq
        '
        Me.Load_rfq.AutoSize = True
        Me.Load_rfq.Checked = True
        Me.Load_rfq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Load_rfq.Location = New System.Drawing.Point(8, 116)
        Me.Load_rfq.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.Load_rfq.Name = "Load_rfq"
        Me.Load_rfq.Size = New System.Drawing.Size(444, 16)
        Me.Load_rfq.TabIndex = 16
        Me.Load_rfq.Text = "rFactorのレースログを読み込んだら自動で同じフォルダから予選のログを検索して読み込む"
        Me.Load_rfq.UseVisualStyleBackColor = True
        '
        'CSS_Check
        '
        Me.CSS_Check.AutoSize = True
        Me.CSS_Check.Checked = True
        Me.CSS_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CSS_Check.Location = New System.Drawing.Point(8, 138)
        Me.CSS_Check.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.CSS_Check.Name = "CSS_Check"
        Me.CSS_Check.Size = New System.Drawing.Size(406, 16)
        Me.CSS_Check.TabIndex = 17
        Me.CSS_Check.Text = "出力先にCSSが無く、実行ファイルと同じフォルダに用意されている場合は警告する"
        Me.CSS_Check.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Location = New System.Drawing.Point(410, 350)
        Me.Button4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(127, 24)
        Me.Button4.TabIndex = 999
        Me.Button4.Text = "RLCの終了"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'GamePath_set_button
        '
        Me.GamePath_set_button.Location = New System.Drawing.Point(342, 91)
        Me.GamePath_set_button.Name = "GamePath_set_button"
        Me.GamePath_set_button.Size = New System.Drawing.Size(170, 20)
        Me.GamePath_set_button.TabIndex = 15
        Me.GamePath_set_button.Text = "ゲームのインストールパスの指定"
        Me.GamePath_set_button.UseVisualStyleBackColor = True
        '
        'SaveOutFolder
        '
        Me.SaveOutFolder.AutoSize = True
        Me.SaveOutFolder.Location = New System.Drawing.Point(8, 72)
        Me.SaveOutFolder.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.SaveOutFolder.Name = "SaveOutFolder"
        Me.SaveOutFolder.Size = New System.Drawing.Size(270, 16)
        Me.SaveOutFolder.TabIndex = 13
        Me.SaveOutFolder.Text = "ログと違うフォルダに出力したときの出力先を記憶する"
        Me.SaveOutFolder.UseVisualStyleBackColor = True
        '
        'Advance
        '
        Me.Advance.AutoSize = True
        Me.Advance.Location = New System.Drawing.Point(8, 50)
        Me.Advance.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.Advance.Name = "Advance"
        Me.Advance.Size = New System.Drawing.Size(291, 16)
        Me.Advance.TabIndex = 12
        Me.Advance.Text = "表の背景に１位の画像を貼る（画像定義ファイルが必要）"
        Me.Advance.UseVisualStyleBackColor = True
        '
        'AutoTG
        '
        Me.AutoTG.AutoSize = True
        Me.AutoTG.Location = New System.Drawing.Point(8, 28)
        Me.AutoTG.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.AutoTG.Name = "AutoTG"
        Me.AutoTG.Size = New System.Drawing.Size(302, 16)
        Me.AutoTG.TabIndex = 11
        Me.AutoTG.Text = "可能な場合、時間差変動グラフの出力に自動でチェックする"
        Me.AutoTG.UseVisualStyleBackColor = True
        '
        'Input_trackname
        '
        Me.Input_trackname.AutoSize = True
        Me.Input_trackname.Location = New System.Drawing.Point(8, 94)
        Me.Input_trackname.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.Input_trackname.Name = "Input_trackname"
        Me.Input_trackname.Size = New System.Drawing.Size(328, 16)
        Me.Input_trackname.TabIndex = 14
        Me.Input_trackname.Text = "コース名が定義されていないログを読み込んだらその場で処理する"
        Me.Input_trackname.UseVisualStyleBackColor = True
        '
        'AutoOrder
        '
        Me.AutoOrder.AutoSize = True
        Me.AutoOrder.Location = New System.Drawing.Point(8, 6)
        Me.AutoOrder.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.AutoOrder.Name = "AutoOrder"
        Me.AutoOrder.Size = New System.Drawing.Size(290, 16)
        Me.AutoOrder.TabIndex = 10
        Me.AutoOrder.Text = "可能な場合、順位変動グラフの出力に自動でチェックする"
        Me.AutoOrder.UseVisualStyleBackColor = True
        '
        'OpenSeriesDialog
        '
        Me.OpenSeriesDialog.CheckFileExists = False
        Me.OpenSeriesDialog.DefaultExt = "txt"
        Me.OpenSeriesDialog.Filter = "Series file (*.txt)|*.txt"
        Me.OpenSeriesDialog.Title = "Select Series File"
        '
        'AddEventDialog
        '
        Me.AddEventDialog.DefaultExt = "txt"
        Me.AddEventDialog.Filter = "log file (*.txt)|*.txt;*.xml"
        Me.AddEventDialog.Title = "Select RaceLog File"
        '
        'C_Dialog
        '
        Me.C_Dialog.FullOpen = True
        '
        'SaveAsDialog
        '
        Me.SaveAsDialog.DefaultExt = "html"
        Me.SaveAsDialog.Filter = "HTML file|*.html;*.htm"
        Me.SaveAsDialog.OverwritePrompt = False
        '
        'AddEvent_Folder_Dialog
        '
        Me.AddEvent_Folder_Dialog.Description = "登録するレースログのあるフォルダを指定してください"
        Me.AddEvent_Folder_Dialog.ShowNewFolderButton = False
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.Filter = "log file (*.txt, *.xml)|*.txt;*.xml"
        '
        'ReplayFolderDialog
        '
        Me.ReplayFolderDialog.Description = "RLCはここで指定したフォルダからリプレイファイルを検索します（サブフォルダも検索する）"
        Me.ReplayFolderDialog.ShowNewFolderButton = False
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(573, 423)
        Me.Controls.Add(Me.Tab1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(581, 450)
        Me.MinimumSize = New System.Drawing.Size(581, 450)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "RaceLog Converter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Tab1.ResumeLayout(False)
        Me.SingleTab.ResumeLayout(False)
        Me.SingleTab.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.SeriesTab.ResumeLayout(False)
        Me.SeriesTab.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ConfigTab1.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GraphColorSetGroup.ResumeLayout(False)
        Me.GraphColorSetGroup.PerformLayout()
        Me.ConfigTab2.ResumeLayout(False)
        Me.ConfigTab2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
