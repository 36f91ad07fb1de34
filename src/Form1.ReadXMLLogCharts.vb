' Reads a race XML log into the shared Eve event record and derives lap times, race times and
' start and finish orders from it. It then sets the form's output options and preview to match,
' and draws PNG charts from the result. ReadXMLLog streams the file once to fill each driver. Lap
' values go into scratch arrays indexed by lap number, which are copied into the current Person's
' lists when its Driver element closes. A second pass runs only if penalties were seen. AddXMLQlog
' merges a qualifying log into drivers that are already loaded, so it depends on ReadXMLLog having
' filled Eve first. The chart functions reorder Eve.Pl by finishing order and draw from each
' driver's TimeTable.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Read the rFactor file & Preview"


    ''' <summary>
    ''' SCalc True skips the preview and the output-option refresh at the end, VERBOSE shows message
    ''' boxes on failure, and SearchQual allows XMLAutoLoad to look for qualifying data when the
    ''' race log has none.
    ''' </summary>
    Private Sub ReadXMLLog(ByVal SCalc As Boolean, ByVal VERBOSE As Boolean, ByVal SearchQual As Boolean)
        ' The master date comes from xmlc_rf before anything is cleared. A result of 1977-03-25 is
        ' treated below as a log that cannot be read.
        Dim DataDate As DateTime = xmlc_rf(LogFileNameBox.Text, True)
        Clear_Event()
        RacePreview_clear()
        ' Only the date part is compared. On that date the file name boxes are emptied and the
        ' output options are switched off through AutoResultCheck before returning.
        If Format(DataDate, "yyyy-MM-dd") = "1977-03-25" Then
            'スタート時刻が取得できなかったときの策
            LogFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            AutoResultCheck()
            If VERBOSE Then
                MessageBox.Show("このログは読めません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        With Eve 'ナンバリング等参加者データ以外は基本情報をここでまとめて
            .MasterDate = DataDate
            .Title = "rFactor"
            .PosQual = New Generic.List(Of Integer)
            .PosStart = New Generic.List(Of Integer)
            .PosFinish = New Generic.List(Of Integer)
            .PosBestlap = New Generic.List(Of Integer)
            .FileName = LogFileNameBox.Text
        End With

        ' Per-driver scratch arrays indexed directly by lap number (0 to 300). They are cleared at
        ' each Driver start tag and copied into the Person when the Driver end tag is reached.
        Dim TimeT(0 To 300) As Double
        Dim LaptimeT(0 To 300) As Double
        Dim SCT(0 To 300) As Boolean
        Dim SCA(0 To 300) As Boolean
        Dim PitT(0 To 300) As Boolean
        Dim S1(0 To 300) As Double
        Dim S2(0 To 300) As Double
        Dim S3(0 To 300) As Double
        Dim Lapcnt As Integer
        Eve.FileName = LogFileNameBox.Text
        ' Comments, processing instructions and whitespace are skipped, so each Read lands on an
        ' element, an end tag or a text node, and Value after one Read is the element's text.
        Dim xfset = New XmlReaderSettings()

        xfset.IgnoreComments = True
        xfset.IgnoreProcessingInstructions = True
        xfset.IgnoreWhitespace = True
        xfset.ProhibitDtd = False
        xfset.XmlResolver = Nothing

        ' Set when any driver has a Penalty element. Only then is the file read a second time to
        ' count penalty messages.
        Dim PenaltyF As Boolean
        Using xr As XmlReader = XmlReader.Create(LogFileNameBox.Text, xfset)     'rlファイルを開く
            With xr
                Dim XEND As Boolean = False
                PenaltyF = False
                ' Each outer pass moves to the next element and dispatches on its depth. XEND
                ' stops the scan once the root end tag is seen.
                Do Until .EOF Or XEND
                    .Read()
                    ' Non-element nodes are skipped here, but end tags are checked as they pass:
                    ' the root's end stops reading, and a Driver end flushes the scratch arrays
                    ' into the current Person.
                    Do Until .NodeType = Xml.XmlNodeType.Element Or .EOF
                        If .Name = "rFactorXML" And .NodeType = Xml.XmlNodeType.EndElement Then
                            XEND = True
                            Exit Do
                        ElseIf .NodeType = Xml.XmlNodeType.EndElement And .Name = "Driver" Then
                            With Eve.Pl(Eve.Entry)
                                .LapTime = New Generic.List(Of Decimal)
                                .TimeTable = New Generic.List(Of Decimal)
                                .Shortcut = New Generic.List(Of Boolean)
                                .PitStop = New Generic.List(Of Boolean)
                                .GrayTime = New Generic.List(Of Boolean)
                                .TimeS1 = New Generic.List(Of Decimal)
                                .TimeS2 = New Generic.List(Of Decimal)
                                .TimeS3 = New Generic.List(Of Decimal)
                                ' Copies indices 0 to Run+1. Index 0 is unused, 1 to Run hold the
                                ' laps, and Run+1 is the slot later filled with the finish time.
                                ' For example, Run = 10 gives 12 entries per list. The Laps
                                ' element must come before the Driver end tag for Run to be set.
                                For i = 0 To .Run + 1
                                    .TimeTable.Add(TimeT(i))
                                    .LapTime.Add(LaptimeT(i))
                                    .Shortcut.Add(SCA(i))
                                    .PitStop.Add(PitT(i))
                                    .GrayTime.Add(SCT(i))
                                    .TimeS1.Add(S1(i))
                                    .TimeS2.Add(S2(i))
                                    .TimeS3.Add(S3(i))
                                Next
                            End With
                        End If
                        .Read()
                    Loop

                    ' Depth 2 holds session settings, depth 3 the start time string and each
                    ' Driver start, and depth 4 the fields of the current driver.
                    Select Case .Depth
                        Case 2
                            Select Case .Name
                                Case "Mod"
                                    .Read()
                                    Eve.MODName = IO.Path.GetFileNameWithoutExtension(.Value)
                                Case "TrackCourse"
                                    .Read()
                                    Eve.CourseDiscName = .Value
                                    ' getTrackName returns "-" for an unknown course, in which
                                    ' case the raw course name from the log is shown instead.
                                    Eve.CourseFullName = getTrackName(Eve.Title, Eve.CourseDiscName)
                                    If Eve.CourseFullName = "-" Then Eve.CourseFullName = Eve.CourseDiscName
                                Case "TrackLength"
                                    .Read()
                                    Eve.TrackLength = CDec(.Value)
                                Case "TireMult"
                                    .Read()
                                    Eve.RateTire = CUInt(.Value)
                                Case "FuelMult"
                                    .Read()
                                    Eve.RateFuel = CUInt(.Value)
                                Case "DamageMult"
                                    .Read()
                                    Eve.RateDamage = CUInt(.Value)
                                Case "MechFailRate"
                                    .Read()
                                    Eve.RateMechFail = CUInt(.Value)
                            End Select
                        Case 3
                            Select Case .Name
                                Case "TimeString"
                                    If .Depth = 3 Then
                                        .Read()
                                        Eve.StartDate = CDate(.Value)
                                    End If
                                Case "Driver"
                                    ' Entry is both the driver count and the index of the new
                                    ' Person, so Pl must already hold an element at index 0 before
                                    ' the first driver is added.
                                    Eve.Entry += 1
                                    Eve.Pl.Add(New Person)
                                    Eve.Pl(Eve.Entry).ID = Eve.Entry
                                    ' Clearing stops a driver with fewer laps from inheriting lap
                                    ' values left by the previous driver.
                                    Array.Clear(TimeT, 0, 301)
                                    Array.Clear(LaptimeT, 0, 301)
                                    Array.Clear(SCT, 0, 301)
                                    Array.Clear(SCA, 0, 301)
                                    Array.Clear(PitT, 0, 301)
                                    Array.Clear(S1, 0, 301)
                                    Array.Clear(S2, 0, 301)
                                    Array.Clear(S3, 0, 301)
                            End Select
                        Case 4
                            With Eve.Pl(Eve.Entry)
                                Select Case xr.Name
                                    Case "Name"
                                        xr.Read()
                                        .Name = xr.Value
                                    Case "CarType"
                                        xr.Read()
                                        .CarName = xr.Value
                                        .CarFullName = xr.Value
                                    Case "TeamName"
                                        xr.Read()
                                        .Team = xr.Value
                                    Case "CarNumber"
                                        xr.Read()
                                        .CarNumber = xr.Value
                                    Case "FinishStatus"
                                        xr.Read()
                                        ' "Finished Normally" is stored as "-". Any other status
                                        ' text is kept, and a later DNFReason element overwrites
                                        ' it.
                                        If xr.Value = "Finished Normally" Then
                                            .Retire = "-"
                                        Else
                                            .Retire = xr.Value
                                        End If
                                    Case "DNFReason"
                                        xr.Read()
                                        .Retire = xr.Value
                                    Case "Laps"
                                        xr.Read()
                                        ' Parsing through CDbl accepts numeric text with a decimal
                                        ' part before CInt rounds it. Eve.Lap ends up as the
                                        ' highest lap count of any driver.
                                        .Run = CInt(CDbl(xr.Value) - 0)
                                        If Eve.Lap < .Run Then Eve.Lap = .Run
                                    Case "GridPos"
                                        xr.Read()
                                        .PosStart = CInt(CDbl(xr.Value) - 0)
                                    Case "Position"
                                        xr.Read()
                                        .PosFinish = CInt(CDbl(xr.Value) - 0)
                                    Case "FinishTime"
                                        xr.Read()
                                        .RaceTime = CDec(CDbl(xr.Value) - 0)
                                    Case "Penalty"
                                        ' Only a flag is set here. The actual counts come from the
                                        ' Stream section in the second pass.
                                        PenaltyF = True
                                    Case "PenaltyMass"
                                        xr.Read()
                                        .PMass = CInt(CDbl(xr.Value) - 0)
                                    Case "Lap"
                                        ' A Lap element carries its number in num, the elapsed
                                        ' time in et, an optional pit attribute and optional
                                        ' sector times s1 to s3. Its text content is the lap time.
                                        xr.MoveToAttribute("num")
                                        ' The lap number is used directly as the array index. The
                                        ' arrays grow past 300 laps, keeping one index after the lap
                                        ' for the finish time.
                                        Lapcnt = xr.Value
                                        If Lapcnt >= UBound(TimeT) Then ReDim Preserve TimeT(Lapcnt + 1), LaptimeT(Lapcnt + 1), SCT(Lapcnt + 1), SCA(Lapcnt + 1), PitT(Lapcnt + 1), S1(Lapcnt + 1), S2(Lapcnt + 1), S3(Lapcnt + 1)
                                        xr.MoveToAttribute("et")
                                        ' The elapsed time of lap n goes to TimeTable(n).
                                        ' TimeTable(1) later serves as the race's time origin for
                                        ' RaceTime.
                                        TimeT(Lapcnt) = CDbl(xr.Value) - 0
                                        ' A pit stop is marked by the attribute's presence alone.
                                        ' Its value is not read.
                                        If xr.MoveToAttribute("pit") Then
                                            PitT(Lapcnt) = True
                                        Else
                                            PitT(Lapcnt) = False
                                        End If
                                        If xr.MoveToAttribute("s1") Then S1(Lapcnt) = CDbl(xr.Value) - 0
                                        If xr.MoveToAttribute("s2") Then S2(Lapcnt) = CDbl(xr.Value) - 0
                                        If xr.MoveToAttribute("s3") Then S3(Lapcnt) = CDbl(xr.Value) - 0

                                        ' Reading from the attribute position moves to the
                                        ' element's text node, which holds the lap time.
                                        xr.Read()
                                        ' Lap time text starting with "-" has no usable time. It
                                        ' is stored as 0 and flagged in SCA, which becomes the
                                        ' driver's Shortcut list. Zero laps may be filled in later
                                        ' from elapsed times.
                                        If xr.Value.StartsWith("-") Then
                                            LaptimeT(Lapcnt) = 0
                                            SCA(Lapcnt) = True
                                        Else
                                            LaptimeT(Lapcnt) = CDbl(xr.Value) - 0
                                            SCA(Lapcnt) = False
                                        End If
                                End Select
                            End With
                    End Select
                Loop
                .Close()

            End With
        End Using

        ' Second pass: every Penalty entry in the Stream section whose text contains "received"
        ' adds one to the Penalty count of the driver whose name is the text before " received".
        If PenaltyF Then
            PenaltyF = False
            Dim XEND As Boolean = False
            Using xr As XmlReader = XmlReader.Create(LogFileNameBox.Text, xfset)     'rlファイルを開く
                With xr
                    ' Jumps straight to the first Stream element, so driver data is not read
                    ' again.
                    .ReadToFollowing("Stream")
                    Dim PN As String
                    Do Until XEND Or .EOF
                        .Read()
                        Do Until .NodeType = Xml.XmlNodeType.Element Or .EOF
                            .Read()
                            If .Name = "Stream" And .NodeType = Xml.XmlNodeType.EndElement Then
                                XEND = True
                            End If
                        Loop
                        If .Name = "Penalty" Then
                            .Read()
                            PN = .Value
                            If PN.Contains("received") Then
                                PN = PN.Remove(PN.IndexOf(" received"))
                                Lapcnt = 1
                                ' Linear search by exact name from Pl(1). If no driver matches,
                                ' Lapcnt ends past Entry and nothing is counted.
                                Do Until Lapcnt > Eve.Entry OrElse Eve.Pl(Lapcnt).Name = PN : Lapcnt += 1 : Loop
                                If Lapcnt <= Eve.Entry Then Eve.Pl(Lapcnt).Penalty += 1
                            End If
                        End If
                    Loop
                    .Close()
                End With
            End Using
        End If

        ' With no drivers, or when no driver has more than one lap, the event is cleared and the
        ' file boxes emptied, just as for an unreadable date.
        If Eve.Entry = 0 Then
            'エントリーなし。ファイルが開いてないorドライバ識別名が不明
            Clear_Event()
            LogFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            AutoResultCheck()
            If VERBOSE Then
                MessageBox.Show("参加者を1人も見つけられません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        ElseIf Eve.Lap <= 1 Then
            '周回数が1以下ならNG
            Clear_Event()
            LogFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            AutoResultCheck()
            If VERBOSE Then
                MessageBox.Show("2周以上のレースしか扱えません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        End If

        '必要データの整理

        Eve.NameList = New Generic.List(Of String)  '名前のみを対イベント管理用
        ' NameList follows Pl order. Drivers who ran fewer laps have LapTime, TimeTable, Shortcut,
        ' GrayTime and PitStop padded to Lap+2 entries, so index Lap+1 exists for everyone. For
        ' example, with Lap 20 and Run 15, 17 entries are padded to 22.
        For y = 1 To Eve.Entry
            Eve.NameList.Add(Eve.Pl(y).Name)
            With Eve.Pl(y)
                If .Run < Eve.Lap Then '2014 Addition for fixing DNF-list-order bug
                    Do Until .LapTime.Count = Eve.Lap + 2
                        .LapTime.Add(0)
                        .TimeTable.Add(0)
                        .Shortcut.Add(False)
                        .GrayTime.Add(False)
                        .PitStop.Add(False)
                    Loop
                End If
            End With
        Next

        'ゴール時・ヘッド側不確定なので適当に配列を作り
        Dim Above As Boolean
        ' PosFinish and PosStart map a position to a Pl index. Slot 0 is unused, and each starts
        ' with Entry+1 zero slots.
        Eve.PosFinish.Clear()
        Eve.PosStart.Clear()
        For i = 0 To Eve.Entry
            Eve.PosFinish.Add(0)
            Eve.PosStart.Add(0)
        Next
        'そっから参照していく。
        For x = 1 To Eve.Entry
            'スタート側は0が空き直しの可能性あり。ある場合は先に穴にした奴から1づつずらしてぽじしょんをかえる
            Do Until Eve.Pl(x).PosStart <= Eve.PosStart.Count - 2 : Eve.PosStart.Add(0) : Loop
            Eve.PosFinish(Eve.Pl(x).PosFinish) = x
            Eve.PosStart(Eve.Pl(x).PosStart) = x
        Next

        Above = False
        ' Removes every zero slot after index 0, closing gaps in the grid. For example,
        ' [0,1,2,0,0,3] becomes [0,1,2,3], and the loop below then renumbers the third driver's
        ' PosStart from 5 to 3.
        Do Until Eve.PosStart.LastIndexOf(0) = 0 : Eve.PosStart.RemoveAt(Eve.PosStart.LastIndexOf(0)) : Above = True : Loop
        If Above Then
            '最後から0の穴を抜き、前へ詰める作業
            For y = 1 To Eve.PosStart.Count - 1
                Eve.Pl(Eve.PosStart(y)).PosStart = y
            Next
        End If

        ' QualTime is held in ten-thousandths of a second, so this sums the times in seconds. A
        ' total of zero means no driver has a qualifying time.
        Dim qualR As Double = 0
        For y = 1 To Eve.Entry
            qualR = qualR + Eve.Pl(y).QualTime / 10000
        Next
        If qualR = 0 Then
            '予選タイムが見つからない場合はありえないタイム・ポジション設定に
            For y = 0 To Eve.Entry
                ' 2000000000 gives every driver a qualifying time no real lap can reach, so it
                ' stays distinct from any real time.
                Eve.Pl(y).QualTime = CUInt(2000000000)
            Next
            If Load_rfq.Checked And SearchQual Then
                ' XMLAutoLoad's result becomes Eve.Qual, which decides whether qualifying output
                ' and the pole name are offered.
                Eve.Qual = XMLAutoLoad(Eve.FileName, Eve.MasterDate, VERBOSE)   '自動的に予選データをロード
            End If
        Else
            Eve.Qual = True
        End If


        For y = 1 To Eve.Entry
            'レースのタイムテーブル作成して計算の下地を
            With Eve.Pl(y)
                ' Finish slot: the elapsed time at the start of the last lap plus that lap's time.
                ' For example, TimeTable(10) = 900.0 and LapTime(10) = 90.5 give TimeTable(11) =
                ' 990.5. If either value is 0, the slot is 0.
                If (.TimeTable(.Run) > 0 And .LapTime(.Run) > 0) Then
                    .TimeTable(.Run + 1) = .TimeTable(.Run) + .LapTime(.Run)
                Else
                    .TimeTable(.Run + 1) = 0
                End If
            End With
        Next

        '読み込んで必要な要素を取得したので各種計算
        Calc_fastest()
        For y = 1 To Eve.Entry
            With Eve.Pl(y)
                If .Run > 2 Then
                    ' Laps recorded as 0 are rebuilt from consecutive elapsed times when both are
                    ' known. For example, TimeTable(5) = 400 and TimeTable(6) = 492 give
                    ' LapTime(5) = 92. This step only runs for drivers with more than two laps.
                    For x = 1 To .Run - 1
                        If .LapTime(x) = 0 Then
                            If .TimeTable(x + 1) > 0 And .TimeTable(x) > 0 Then
                                .LapTime(x) = .TimeTable(x + 1) - .TimeTable(x)
                            End If
                        End If
                    Next
                    If .LapTime(.Run) = 0 Then
                        If .RaceTime > 0 Then
                            ' RaceTime is measured from TimeTable(1), so the origin is added back.
                            ' For example, RaceTime 1000, TimeTable(Run) 920 and TimeTable(1) 10
                            ' give a last lap of 90.
                            .LapTime(.Run) = .RaceTime - .TimeTable(.Run) + .TimeTable(1)
                        End If
                    End If
                    If .RaceTime = 0 Then
                        If .TimeTable(.Run) > 0 And .LapTime(.Run) > 0 And .TimeTable(1) > 0 Then
                            ' The reverse derivation: race time is the end of the last lap minus
                            ' the elapsed time at lap 1, used when the log gave no FinishTime.
                            .RaceTime = .TimeTable(.Run) + .LapTime(.Run) - .TimeTable(1)
                        End If
                    End If
                End If
            End With
        Next

        For y = 1 To Eve.Entry
            ' Drivers whose race time could not be read or derived get 99999 instead of 0.
            If Eve.Pl(y).RaceTime = 0 Then Eve.Pl(y).RaceTime = 99999
        Next

        Sector_Best_calc()
        ' Puts Pl back in ID order, and ID is the index each driver received while reading.
        Eve.Pl.Sort(AddressOf ComparePlID)

        '自動集計時は再度集計するとき以外に集計結果の展開をしない
        If Not Eve.Title = "" Then
            If Not SCalc Then
                AutoResultCheck()
                RacePreview_update()
                Timer1.Enabled = True
            End If
        End If
    End Sub

#End Region

#Region "Auto check according to the status of the race"


    ''' <summary>
    ''' Turns the output options on or off to match the loaded event. A title and at least one entry
    ''' enable output, Qual or the rFactor title ticks qualifying unless FakeQual overrides it, and
    ''' Lap decides which lap-based outputs are allowed.
    ''' </summary>
    Private Sub AutoResultCheck()
        With Eve
            '.Type検査による、イベント種類判定(結果出力に関わるもの以外は今のところ無し)
            If .Title <> "" And .Entry > 0 Then

                GroupBox1.Enabled = True
                AddQlog.Enabled = True
                R_Check.Checked = True
                F_Check.Checked = True

                If .Qual Or .Title = "rFactor" Then
                    Q_Check.Checked = True
                Else
                    Q_Check.Checked = False
                End If
                If Eve.FakeQual Then
                    Q_Check.Checked = False
                    Q_Check.Enabled = False
                End If

                If .Lap > 1 Then
                    C_Check.Enabled = True : C_Check.Checked = True
                    Posi_Box.Enabled = True : Posi_Box.Checked = True
                    If .Title = "rFactor" Then
                        Sector_check.Enabled = True : Sector_check.Checked = True
                    Else
                        Sector_check.Checked = False : Sector_check.Enabled = False
                    End If
                    ' The position and time charts need more than 2 laps and at most 40 drivers.
                    If .Lap > 2 And .Entry < 41 Then
                        Posi_graph.Enabled = True
                        Time_graph.Enabled = True
                        ' When the AutoOrder preference is on, the position chart replaces the
                        ' position table.
                        If AutoOrder.Checked = True Then Posi_graph.Checked = True : Posi_Box.Checked = False
                        If AutoTG.Checked = True Then Time_graph.Checked = True
                    Else
                        '周回数やべーならグラフ機能は無理
                        Posi_graph.Enabled = False
                        Time_graph.Enabled = False
                    End If
                Else
                    C_Check.Checked = False : C_Check.Enabled = False
                    Posi_Box.Checked = False : Posi_Box.Enabled = False
                    Posi_graph.Checked = False : Posi_graph.Enabled = False
                    Time_graph.Checked = False : Time_graph.Enabled = False
                End If

            Else
                '結果出力できるイベントではない=>出力項目をオフに
                Q_Check.Checked = False : R_Check.Checked = False : F_Check.Checked = False
                C_Check.Checked = False : Posi_Box.Checked = False : Posi_graph.Checked = False : Time_graph.Checked = False
                Sector_check.Checked = False
                AddQlog.Enabled = False
                GroupBox1.Enabled = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' Empties the preview fields and disables the preview group. RacePreview_update enables it
    ''' again.
    ''' </summary>
    Sub RacePreview_clear()

        GroupBox6.Enabled = False
        TypeBox.Text = ""
        TrackBox.Text = ""
        DateBox.Text = ""
        WinnerBox.Text = ""
        PoleBox.Text = ""
        LapsBox.Text = ""
    End Sub

    Sub RacePreview_update()
        ' The preview is only refreshed while the first tab is showing.
        If Not Tab1.SelectedIndex = 0 Then Exit Sub
        If GroupBox6.Enabled = False Then GroupBox6.Enabled = True
        ' In Visual Basic, comparing a string with Nothing is also true for an empty string, so
        ' both cases show "Unknown".
        If Eve.Title = Nothing Then
            TypeBox.Text = "Unknown" : TrackBox.Text = "" : DateBox.Text = "" : WinnerBox.Text = "" : LapsBox.Text = "" : PoleBox.Text = ""
        Else
            With Eve
                TypeBox.Text = .Title
                TrackBox.Text = .CourseFullName
                DateBox.Text = Format(.StartDate, "yyyy.MM/dd")
                ' The winner is the driver whose Pl index is in PosFinish(1). The pole name is
                ' only written when Qual is True, otherwise PoleBox keeps its earlier text.
                WinnerBox.Text = .Pl(.PosFinish(1)).Name
                LapsBox.Text = CStr(Eve.Lap)
                If .Qual Then PoleBox.Text = .Pl(.PosQual(1)).Name
            End With
        End If

    End Sub

#End Region

#Region "Add XML qualifying log"

    ''' <summary>
    ''' Merges a qualifying log into the loaded race. The file must give the same master date. A
    ''' driver's best lap and ballast are taken only when name, car, team and car number all match a
    ''' loaded driver.
    ''' </summary>
    Private Sub AddXMLQlog()
        Dim Qualfile As String = OpenFileDialog2.FileName
        Dim tmp As Integer
        ' Files whose master date differs from the race's are refused and nothing is changed.
        If xmlc_rf(Qualfile, False) <> Eve.MasterDate Then
            '日付が違う場合は書き込まない
            Qualfile = String.Format("このファイルは追加読み込みできません{0}{0}[ {1} ]", CR, Qualfile)
            MessageBox.Show(Qualfile, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            ' All qualifying times are reset first, so drivers missing from this file end up with
            ' the unreachable time below.
            Eve.Qual = False
            For y = 1 To Eve.Entry
                Eve.Pl(y).QualTime = 0
            Next

            Dim xfset = New XmlReaderSettings()

            xfset.IgnoreComments = True
            xfset.IgnoreProcessingInstructions = True
            xfset.IgnoreWhitespace = True
            xfset.ProhibitDtd = False
            xfset.XmlResolver = Nothing

            ' Match counter for the current driver. A Driver start tag sets it to 1, then each
            ' matching name, car, team and number adds 1, so 5 means a full match. A Driver end
            ' tag resets it to 0.
            Dim flag As Integer = 0
            With XmlReader.Create(Qualfile, xfset)
                Do Until .EOF Or (.Name = "rFactorXML" And .NodeType = Xml.XmlNodeType.EndElement)
                    .Read()
                    ' Skips forward to the next driver field at depth 4 or deeper, watching Driver
                    ' start and end tags on the way to track flag.
                    Do Until (.NodeType = Xml.XmlNodeType.Element And .Depth > 3) Or .EOF Or (.Name = "rFactorXML" And .NodeType = Xml.XmlNodeType.EndElement)
                        .Read()
                        If .Name = "Driver" Then
                            Select Case .NodeType
                                Case Xml.XmlNodeType.Element : flag = 1
                                Case Xml.XmlNodeType.EndElement : flag = 0
                            End Select
                        End If
                    Loop

                    Select Case .Name

                        Case "Name"
                            .Read()
                            tmp = Eve.Entry
                            ' Searches from the last driver down to the first by exact name. tmp =
                            ' 0 means no loaded driver has this name.
                            Do Until Eve.Pl(tmp).Name = .Value Or tmp = 0 : tmp -= 1 : Loop
                            If tmp > 0 Then flag += 1
                        Case "CarType"
                            .Read()
                            If .Value = Eve.Pl(tmp).CarName Then flag += 1
                        Case "TeamName"
                            .Read()
                            If .Value = Eve.Pl(tmp).Team Then flag += 1
                        Case "CarNumber"
                            .Read()
                            If .Value = Eve.Pl(tmp).CarNumber Then flag += 1
                        Case "BestLapTime"
                            ' Stored in ten-thousandths of a second. For example, 92.3456 s
                            ' becomes 923456.
                            If flag = 5 Then .Read() : Eve.Pl(tmp).QualTime = (CDbl(.Value) - 0) * 10000
                        Case "PenaltyMass"
                            If flag = 5 Then .Read() : Eve.Pl(tmp).PMassQ = CInt(CDbl(.Value) - 0)
                    End Select
                Loop
                .Close()
            End With

            For y = 1 To Eve.Entry
                ' Drivers not found in the file get the same unreachable time used when no
                ' qualifying data exists.
                If Eve.Pl(y).QualTime = 0 Then Eve.Pl(y).QualTime = CUInt(2000000000)
            Next

            QualCarc()
            Eve.Pl.Sort(AddressOf ComparePlID)
            Eve.Qual = True
            MessageBox.Show("たぶん予選データを正常に読み込みました", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
            QualFileNameBox.Text = OpenFileDialog2.FileName
            Eve.FileNameQual = OpenFileDialog2.FileName
            RacePreview_update()
        End If
    End Sub

#End Region

#Region "Charts"

    ''' <summary>
    ''' Every chart label is drawn and measured with this 11-pixel font, so the layout widths match
    ''' the drawn text.
    ''' </summary>
    Private ReadOnly ChartFont As New Font("Arial", 11, GraphicsUnit.Pixel)

    ''' <summary>
    ''' The loaded title's row of GColor, in the row order of Readcfg and Config 1.
    ''' </summary>
    Private Function GraphColorRow() As Integer
        Select Case Eve.Title
            Case "GTR2" : Return 1
            Case "GT Legends" : Return 2
            Case "Race" : Return 3
            Case "rFactor" : Return 4
            Case "RACE 07" : Return 5
            ' Unknown titles use row 0 of GColor.
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' A chart of the given size in the title's background colour, transparent with /ALPHA.
    ''' </summary>
    Private Function NewChart(ByVal Size As Point) As Bitmap
        Dim Bmp As New Bitmap(Size.X, Size.Y)
        Using G As Graphics = Graphics.FromImage(Bmp)
            If AppConf.Graph_Transparent Then
                G.Clear(Color.Transparent)
            Else
                ' GColor holds plain RGB values. Adding &HFF000000 sets the alpha byte so the
                ' colour is opaque. Column 0 is the background, and column 1 is the text colour
                ' used by the charts.
                G.Clear(Color.FromArgb(GColor(GraphColorRow(), 0) + &HFF000000))
            End If
        End Using
        Return Bmp
    End Function

    ''' <summary>
    ''' Draws the lap numbers along the top of a chart whose lap n sits at X0 + StepX * n.
    ''' </summary>
    Private Sub DrawLapScale(ByVal G As Graphics, ByVal B As Brush, ByVal X0 As Integer, ByVal StepX As Integer, ByVal First As Integer)
        ' The step keeps labels at least 24 pixels apart. For example, StepX 8 labels every third
        ' lap, and StepX 30 labels every lap. Each label is centred on its lap's x position.
        For n As Integer = First To Eve.Lap Step Max(1, 24 \ StepX)
            Dim W As Integer = TextRenderer.MeasureText(n.ToString, ChartFont).Width
            G.DrawString(n.ToString, ChartFont, B, X0 + StepX * n - W \ 2, 2)
        Next
    End Sub

    ''' <summary>
    ''' Order chart: the running order from OrderCalc lap by lap, positions 1 to Entry from the top,
    ''' one line per driver in GetPenColor with his name at both ends. The start column is drawn
    ''' from the qualifying order when Qual is True. Returns the size of the PNG written to FileName.
    ''' </summary>
    Private Function CreateGraph(ByVal FileName As String, ByVal Qual As Boolean) As Point
        ' OrderCalc's last column is the Pl index, which is the finishing place only in this order.
        Eve.Pl.Sort(AddressOf ComparePlFinishID)
        ' OL(i, c) is driver i's place in column c. Column n+1 holds the place after lap n, and
        ' column 1 holds the start order.
        Dim OL(,) As Integer = CType(OrderCalc(), Integer(,))
        Dim NameW As Integer = Enumerable.Range(1, Eve.Entry).Max(Function(i) TextRenderer.MeasureText(Eve.Pl(i).Name, ChartFont).Width)
        ' 600 pixels are spread over the laps, with at least 8 per lap. For example, 30 laps give
        ' 20 pixels each, and 100 laps give 8 instead of 6.
        Dim StepX As Integer = Max(8, 600 \ Eve.Lap)
        Const StepY As Integer = 16
        Dim X0 As Integer = NameW + 12
        Const Y0 As Integer = 24
        ' With Qual, the line starts at lap 0 (the start column). Otherwise it starts at the end
        ' of lap 1.
        Dim First As Integer = If(Qual, 0, 1)
        ' The width holds a name column on each side of the lap area. The height has one 16-pixel
        ' row per place. For example, 20 drivers give 24 + 304 + 16 = 344 pixels.
        Dim Size As New Point(X0 + StepX * Eve.Lap + NameW + 12, Y0 + StepY * (Eve.Entry - 1) + 16)
        Using Bmp As Bitmap = NewChart(Size), G As Graphics = Graphics.FromImage(Bmp), TextB As New SolidBrush(Color.FromArgb(GColor(GraphColorRow(), 1) + &HFF000000))
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            DrawLapScale(G, TextB, X0, StepX, First)
            For i As Integer = 1 To Eve.Entry
                ' Lap n's place is column n + 1; the line ends where the driver's laps end.
                Dim Pts As New List(Of Point)
                For n As Integer = First To Eve.Pl(i).Run
                    ' Place 1 is drawn at Y0, and each place below it is one StepY lower.
                    Pts.Add(New Point(X0 + StepX * n, Y0 + StepY * (OL(i, n + 1) - 1)))
                Next
                If Pts.Count = 0 Then Continue For
                Using P As New Pen(CType(GetPenColor(i), Color), 2)
                    ' A driver with a single point gets only his name labels and no line.
                    If Pts.Count > 1 Then G.DrawLines(P, Pts.ToArray)
                End Using
                Dim W As Integer = TextRenderer.MeasureText(Eve.Pl(i).Name, ChartFont).Width
                G.DrawString(Eve.Pl(i).Name, ChartFont, TextB, Pts(0).X - W - 4, Pts(0).Y - 7)
                G.DrawString(Eve.Pl(i).Name, ChartFont, TextB, Pts(Pts.Count - 1).X + 4, Pts(Pts.Count - 1).Y - 7)
            Next
            Bmp.Save(FileName, Imaging.ImageFormat.Png)
        End Using
        Return Size
    End Function

    ''' <summary>
    ''' Time-difference chart: how far each driver's elapsed time (TimeTable) lies behind the
    ''' winner's average lap pace, lap by lap, growing downwards. The scale's maximum follows
    ''' AppConf.TDG_VMode: 0 automatic, 1 every driver, 2 every driver on the winner's lap, 3 the
    ''' winner's average lap, -N a fixed N seconds. Returns the size of the PNG written to FileName.
    ''' </summary>
    Private Function CreateAveTimeGraph(ByVal FileName As String) As Point
        Eve.Pl.Sort(AddressOf ComparePlFinishID)
        Dim Win As Person = Eve.Pl(1)
        ' The pace line runs from the winner's end of lap 1 to his finish.
        Dim Ave As Decimal = (Win.TimeTable(Win.Run + 1) - Win.TimeTable(2)) / (Win.Run - 1)
        Dim Gap(Eve.Entry, Eve.Lap) As Decimal
        Dim Known(Eve.Entry, Eve.Lap) As Boolean
        ' VMin and AllMax start at 0, so 0 always lies inside the scale.
        Dim AllMax, LeadMax, VMin, VMax As Decimal
        For i As Integer = 1 To Eve.Entry
            For n As Integer = 1 To Eve.Pl(i).Run
                ' OrderCalc fills missing times with 99900 and more.
                Dim T As Decimal = Eve.Pl(i).TimeTable(n + 1)
                If T > 0 And T < 99900 Then
                    Known(i, n) = True
                    ' The gap is the time behind a line that starts at the winner's lap 1 time and
                    ' adds Ave for each later lap. For example, with Ave 90 and TimeTable(2) =
                    ' 100, a driver at 470 after lap 5 is 470 − 100 − 360 = 10 s behind.
                    Gap(i, n) = T - Win.TimeTable(2) - Ave * (n - 1)
                    VMin = Min(VMin, Gap(i, n))
                    AllMax = Max(AllMax, Gap(i, n))
                    If Eve.Pl(i).Run = Eve.Lap Then LeadMax = Max(LeadMax, Gap(i, n))
                End If
            Next
        Next
        Select Case AppConf.TDG_VMode
            Case Is < 0 : VMax = -AppConf.TDG_VMode
            Case 1 : VMax = AllMax
            Case 2 : VMax = LeadMax
            Case 3 : VMax = Ave
            ' Automatic mode takes the largest gap but caps it at two average laps. For example,
            ' AllMax 250 with Ave 90 gives 180.
            Case Else : VMax = Min(AllMax, Ave * 2)
        End Select
        ' Keeps the range positive so the scaling below never divides by zero.
        If VMax <= VMin Then VMax = VMin + 1

        Dim NameW As Integer = Enumerable.Range(1, Eve.Entry).Max(Function(i) TextRenderer.MeasureText(Eve.Pl(i).Name, ChartFont).Width)
        Dim StepX As Integer = Max(8, 600 \ Eve.Lap)
        Const X0 As Integer = 48
        Const Y0 As Integer = 24
        Const PlotH As Integer = 300
        Dim Size As New Point(X0 + StepX * Eve.Lap + NameW + 12, Y0 + PlotH + 16)
        Using Bmp As Bitmap = NewChart(Size), G As Graphics = Graphics.FromImage(Bmp), TextB As New SolidBrush(Color.FromArgb(GColor(GraphColorRow(), 1) + &HFF000000))
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            DrawLapScale(G, TextB, X0, StepX, 1)
            G.DrawString(Format(VMin, "0.0") & "s", ChartFont, TextB, 2, Y0 - 7)
            G.DrawString(Format(VMax, "0.0") & "s", ChartFont, TextB, 2, Y0 + PlotH - 7)
            For i As Integer = 1 To Eve.Entry
                Dim Pts As New List(Of Point)
                For n As Integer = 1 To Eve.Pl(i).Run
                    ' VMin maps to the top and VMax to the bottom. For example, VMin −2, VMax 48
                    ' and a gap of 23 give half of PlotH. Points are capped at twice the plot
                    ' height, and clipping then cuts them off.
                    If Known(i, n) Then Pts.Add(New Point(X0 + StepX * n, Y0 + CInt(Min((Gap(i, n) - VMin) / (VMax - VMin), 2) * PlotH)))
                Next
                If Pts.Count = 0 Then Continue For
                ' Lines below the scale's maximum are cut at the bottom of the chart.
                G.SetClip(New Rectangle(0, 0, Size.X, Y0 + PlotH + 1))
                Using P As New Pen(CType(GetPenColor(i), Color), 2)
                    If Pts.Count > 1 Then G.DrawLines(P, Pts.ToArray)
                End Using
                G.ResetClip()
                Dim Last As Point = Pts(Pts.Count - 1)
                ' The name is placed after the last point. Its height is held at the chart's
                ' bottom edge when the line ran off the scale.
                G.DrawString(Eve.Pl(i).Name, ChartFont, TextB, Last.X + 4, Min(Last.Y, Y0 + PlotH) - 7)
            Next
            Bmp.Save(FileName, Imaging.ImageFormat.Png)
        End Using
        Return Size
    End Function

#End Region

End Class
