' Loads a race log into the shared Eve record and derives lap, timing and qualifying data for the
' form. ReadLog hands XML logs to ReadXMLLog. For text logs it reads the file in one pass: first
' the key=value header until four known keys are counted, then each "[Slot" block into a Person
' appended to Eve.Pl, merging records that repeat a driver name. After reading, it rejects logs
' with no drivers or a leader under two laps, pads short lap lists, sets qualifying order, and
' rebuilds missing lap times and lap start times from a log-to-race-clock offset. When SCalc is
' True, several of these steps and the UI updates are skipped.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' SCalc True skips the preview clear and update, Calc_fastest, the shortcut repair,
    ''' Lap_complement and the final UI refresh. VERBOSE only gates the message boxes. CheckF
    ''' enables checkTime for GTR2 logs. SearchQual is used only on the XML path.
    ''' </summary>
    Friend Sub ReadLog(ByVal SCalc As Boolean, ByVal VERBOSE As Boolean, ByVal CheckF As Boolean, ByVal SearchQual As Boolean)

        ' The extension test goes through ToUpper, so ".xml" or ".Xml" also go to ReadXMLLog, and
        ' none of the text parsing or event reset below happens in that case.
        If Path.GetExtension(LogFileNameBox.Text).ToUpper = ".XML" Then
            ReadXMLLog(SCalc, VERBOSE, SearchQual)
            Exit Sub
        End If

        Dim LogSt As String = Nothing
        Dim linef As String = Nothing

        Dim stlist() As String = Nothing
        Dim stlist_sub() As String = Nothing
        Dim i As Integer = 0
        Dim ii As Integer = 0
        Dim j As Integer = 0
        Dim d As Integer = 0

        Dim dFlag As Boolean = False

        Dim qtime As Integer = 0

        Dim trackname1 As String = Nothing

        ' Both arrays are seeded with four elements so that indexes 0 and 1 exist before any real
        ' line is split. The branches that assign stlist_sub(0) and stlist_sub(1) directly rely on
        ' this, since a Split with a limit of 2 yields at most two elements.
        stlist_sub = "111=222=333=444".Split("=".ToCharArray())
        stlist = "111=222=333=444".Split("=".ToCharArray())
        ' 変数を初期化
        If SCalc = False Then
            RacePreview_clear()
        End If
        ' Clear_Event runs whether or not SCalc is set, and the qualifying flags and file name are
        ' assigned after it.
        Clear_Event()
        Eve.Qual = False
        Eve.FakeQual = False
        Eve.FileName = LogFileNameBox.Text
        dFlag = False
        'ここからレース概要を調べる
        Using reader As New StreamReader(LogFileNameBox.Text)
            ' gFlag counts header keys found. The scan stops after four hits, at end of stream, or
            ' on a null line. A key that appears twice counts twice toward the four.
            Dim gFlag As Integer = 0
            Do
                LogSt = reader.ReadLine()
                If LogSt Is Nothing Then
                    Exit Do
                End If
                ' Splitting with a limit of 2 keeps any further "=" inside the value. A line
                ' without "=" clears only element 0, so the Select matches nothing for it.
                If LogSt.Contains("=") Then
                    stlist_sub = LogSt.Split("=".ToCharArray(), 2)
                Else
                    stlist_sub(0) = Nothing
                End If
                Select Case stlist_sub(0)
                    Case "Game"
                        gFlag = gFlag + 1
                        Eve.Title = stlist_sub(1)
                        ' The demo title is folded into "RACE 07" so that later title comparisons
                        ' treat both the same.
                        If Eve.Title = "RACE 07 DEMO" Then
                            Eve.Title = "RACE 07"
                        End If

                    Case "Scene"
                        Dim trackname_found As Boolean = False
                        gFlag += 1
                        Eve.CourseFile = stlist_sub(1)
                        ' A result of "-" means no stored full name for this track. The lookup
                        ' uses Eve.Title, so it depends on the Game line coming before Scene.
                        linef = getTrackName(Eve.Title, Eve.CourseDiscName)
                        If linef = "-" Then
                            If Input_trackname.Checked Then
                                Select Case Eve.Title
                                    Case "GTR"
                                        If Form5.TextBox1.Text <> "" Then
                                            ' The .gdb path is the Form5 folder text joined
                                            ' directly to the Scene value, with the extension then
                                            ' replaced. The folder text needs its own trailing
                                            ' separator because no Path.Combine is used.
                                            trackname1 = System.IO.Path.ChangeExtension(Form5.TextBox1.Text + stlist_sub(1), ".gdb")
                                            If File.Exists(trackname1) Then
                                                linef = get_trackname(trackname1)
                                                If linef <> "" Then
                                                    Eve.CourseFullName = linef
                                                    ' This is set True only when a name was read from
                                                    ' the .gdb file. That sends the name to
                                                    ' Add_TrackRecord instead of opening the Form4
                                                    ' dialog.
                                                    trackname_found = True
                                                End If
                                            End If
                                        End If
                                    Case "GT Legends"
                                        If Form5.TextBox2.Text <> "" Then
                                            trackname1 = System.IO.Path.ChangeExtension(Form5.TextBox2.Text + stlist_sub(1), ".gdb")
                                            If File.Exists(trackname1) Then
                                                linef = get_trackname(trackname1)
                                                If linef <> "" Then
                                                    Eve.CourseFullName = linef
                                                    trackname_found = True
                                                End If
                                            End If
                                        End If
                                    Case "GTR2"
                                        If Form5.TextBox3.Text <> "" Then
                                            trackname1 = System.IO.Path.ChangeExtension(Form5.TextBox3.Text + stlist_sub(1), ".gdb")
                                            If File.Exists(trackname1) Then
                                                linef = get_trackname(trackname1)
                                                If linef <> "" Then
                                                    Eve.CourseFullName = linef
                                                    trackname_found = True
                                                End If
                                            End If
                                        End If
                                End Select
                                If trackname_found = False Then
                                    ' Without a name from a .gdb file, the user is asked through
                                    ' the modal Form4. Both fields are prefilled with the disc
                                    ' name, and the dialog is placed 100 pixels right and 130 down
                                    ' from this form. ShowDialog blocks the read until it closes.
                                    Form4.CodeName.Text = Eve.CourseDiscName
                                    Form4.TrackName.Text = Eve.CourseDiscName
                                    Dim dialogPos As Point = Me.Location
                                    dialogPos.X += 100
                                    dialogPos.Y += 130
                                    Form4.Location = dialogPos
                                    Form4.ShowDialog()
                                Else
                                    Form4.Add_TrackRecord(Eve.Title, Eve.CourseDiscName, Eve.CourseFullName)
                                End If
                            Else
                                ' With the track-name option off, the unresolved disc name itself
                                ' becomes the full name.
                                Eve.CourseFullName = Eve.CourseDiscName
                            End If
                        Else
                            Eve.CourseFullName = linef
                        End If
                    Case "TimeString"
                        gFlag += 1
                        ' The value is rearranged by character position into a string wrapped in
                        ' "#": characters 6–10, a slash, characters 1–4, then nine characters from
                        ' position 11. For a year-first input this gives month/day/year followed
                        ' by the time part.
                        Eve.StartDate = "#" + Mid(stlist_sub(1), 6, 5) & "/" + Mid(stlist_sub(1), 1, 4) + Mid(stlist_sub(1), 11, 9) + "#"
                    Case "Track Length"
                        gFlag += 1
                        ' CDec parses with the current culture, so the track length must be
                        ' written in a format that culture accepts.
                        Eve.TrackLength = CDec(stlist_sub(1))
                End Select
            Loop Until LogSt Is Nothing Or gFlag = 4 Or reader.EndOfStream
            'ここまでレース概要チェック
            qtime = 0
            'ここからメンバーリスト作成
            Do Until LogSt Is Nothing Or Eve.Entry = 50
                '各人選手情報作成
                If LogSt.StartsWith("[Slot") Then
                    ' Eve.Pl is indexed by Eve.Entry right after the Add, which requires the list
                    ' to already hold one element before the first driver. Driver records
                    ' therefore sit at indexes 1 to Entry, and the outer loop caps Entry at 50.
                    Eve.Entry += 1
                    Eve.Pl.Add(New Person)
                    With Eve.Pl(Eve.Entry)
                        ' Empty lists are created here so that a driver whose block has no
                        ' positive Laps value still has lists for the padding step after the file
                        ' read to fill.
                        .LapTime = New List(Of Decimal)
                        .TimeTable = New List(Of Decimal)
                        .Shortcut = New List(Of Boolean)
                        .PitStop = New List(Of Boolean)
                        .GrayTime = New List(Of Boolean)
                    End With
                    '選手インデクス初期化
                    Do
                        LogSt = reader.ReadLine()
                        ' A null line or a line without "=" clears both keys, so no case below
                        ' fires for it. The block ends at the first empty line. Because VB
                        ' compares Nothing as equal to "", end of file ends it too.
                        If LogSt IsNot Nothing AndAlso LogSt.Contains("=") Then
                            stlist_sub = LogSt.Split("=".ToCharArray(), 2)
                        Else
                            stlist_sub(0) = Nothing
                            stlist_sub(1) = Nothing
                        End If
                        'ここから各人情報取得
                        Select Case stlist_sub(0)
                            Case "Driver"
                                Eve.Pl(Eve.Entry).Name = stlist_sub(1)
                                ' ID is the slot order at the time the driver was read; the
                                ' duplicate merge may later overwrite it.
                                Eve.Pl(Eve.Entry).ID = Eve.Entry
                            Case "Vehicle"
                                Eve.Pl(Eve.Entry).CarName = stlist_sub(1)
                                Eve.Pl(Eve.Entry).CarFullName = stlist_sub(1)
                                'GTRだけ特殊処理
                                If Eve.Title = "GTR" Then
                                    Dim str1 As String = stlist_sub(1)
                                    Select Case str1
                                        Case "McLaren Teams - McLaren F1 GTR"
                                            Eve.Pl(Eve.Entry).CarName = "McLaren F1 GTR"
                                        Case Else
                                            ' GTR car names are shortened by cutting out the seven
                                            ' characters "Teams -" and joining the text before and
                                            ' after it, with surrounding spaces kept. The McLaren
                                            ' entry above is mapped by hand instead.
                                            If stlist_sub(1).Contains("Teams -") Then
                                                ii = stlist_sub(1).IndexOf("Teams -")
                                                Eve.Pl(Eve.Entry).CarName = stlist_sub(1).Remove(ii) & stlist_sub(1).Remove(0, ii + 7)
                                            End If
                                    End Select
                                End If
                            Case "Team"
                                ' For GT Legends the Team field is ignored, and the vehicle number
                                ' is stored as the team below.
                                If Eve.Title <> "GT Legends" Then
                                    Eve.Pl(Eve.Entry).Team = stlist_sub(1)
                                End If
                            Case "VehicleNumber"
                                Eve.Pl(Eve.Entry).CarNumber = stlist_sub(1)
                                If Eve.Title = "GT Legends" Then
                                    Eve.Pl(Eve.Entry).Team = stlist_sub(1)
                                End If
                            Case "QualTime"
                                ' A time string shorter than 13 characters is converted to seconds
                                ' and scaled by 10000, so 83.456 s becomes 834560. A longer string
                                ' stores 0 and sets qtime to 1000, which later cancels qualifying
                                ' for the whole event.
                                If stlist_sub(1).Length < 13 Then
                                    Eve.Pl(Eve.Entry).QualTime = module1.ChangeTime2Sec(stlist_sub(1)) * 10000
                                    Eve.Qual = True
                                Else
                                    Eve.Pl(Eve.Entry).QualTime = 0
                                    qtime = 1000
                                End If
                        End Select
                        If stlist_sub(0) = "Laps" Then
                            Eve.Pl(Eve.Entry).Run = CInt(stlist_sub(1))
                            ' More than 300 laps aborts the whole load: the event and both file
                            ' boxes are cleared. The Exit Sub inside Using still disposes the
                            ' reader.
                            If (Eve.Pl(Eve.Entry).Run > 300) Then
                                If VERBOSE = True Then
                                    MessageBox.Show("３００周以上周回したレースは扱えません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                                Clear_Event()
                                LogFileNameBox.Text = ""
                                SaveFileNameBox.Text = ""
                                Exit Sub

                            End If
                            If Eve.Pl(Eve.Entry).Run > 0 Then
                                With Eve.Pl(Eve.Entry)
                                    .LapTime = New List(Of Decimal)
                                    .TimeTable = New List(Of Decimal)
                                    .Shortcut = New List(Of Boolean)
                                    .PitStop = New List(Of Boolean)
                                    .GrayTime = New List(Of Boolean)
                                    ' The lists get Run + 2 entries, indexes 0 to Run + 1. Index n
                                    ' + 1 holds logged lap n, and the last slot later receives the
                                    ' finish time. Shortcut starts True, which marks a lap with no
                                    ' Lap line in the log.
                                    For d = 0 To Eve.Pl(Eve.Entry).Run + 1
                                        .LapTime.Add(0)
                                        .TimeTable.Add(0)
                                        .Shortcut.Add(True)
                                        .GrayTime.Add(False)
                                        .PitStop.Add(False)
                                    Next
                                    ' Lap lines are read right after the Laps line. The line that
                                    ' ends this loop stays in LogSt and is tested by the block's
                                    ' end-of-section check without being parsed as a key.
                                    LogSt = reader.ReadLine()
                                    'ここからピットストップ、ラップタイム検出
                                    Do While LogSt.StartsWith("Lap=(") = True
                                        dFlag = True
                                        linef = LogSt.Remove(0, 5)
                                        linef = linef.TrimEnd(")")
                                        ' Splitting on both comma and space, with empty entries
                                        ' removed, turns the bracket content into three fields.
                                        ' Lines that yield another count are skipped, and their
                                        ' lap stays marked as shortcut.
                                        stlist = linef.Split(", ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                                        If stlist.Length = 3 Then
                                            ' stlist(0) is a string, and "+" with a numeric
                                            ' operand converts it to a number and adds. So lap "0"
                                            ' in the log is stored at index 1, and lap "4" at
                                            ' index 5.
                                            d = CInt(stlist(0) + 1)
                                            ' Val reads the leading numeric part of the second
                                            ' field. The repairs further down treat this value as
                                            ' the lap's start time on the log's clock.
                                            .TimeTable(d) = Val(stlist(1))
                                            .LapTime(d) = module1.ChangeTime2Sec(stlist(2))
                                            .Shortcut(d) = False

                                        End If
                                        LogSt = reader.ReadLine()
                                    Loop
                                End With
                            End If

                        End If


                        If stlist_sub(0) = "RaceTime" Then
                            With Eve.Pl(Eve.Entry)
                                ' A value containing ":" is a finishing time. Any other value,
                                ' such as "DNF", is kept as the retirement text with RaceTime 0,
                                ' which is replaced by the 99999 marker after reading.
                                If stlist_sub(1).Contains(":") Then
                                    .RaceTime = module1.ChangeTime2Sec(stlist_sub(1))
                                    .Retire = "-"
                                Else
                                    .Retire = stlist_sub(1)
                                    .RaceTime = 0
                                    If .Retire = "DNF" Then
                                        ' For DNF the next line is consumed, its first seven
                                        ' characters are dropped, and the rest is compared against
                                        ' the codes 1–9. Any other value leaves Retire as "DNF".
                                        linef = Mid(reader.ReadLine(), 8)
                                        Select Case linef
                                            Case 1
                                                .Retire = "Engine"
                                            Case 2
                                                .Retire = "Gearbox"
                                            Case 3
                                                .Retire = "Clutch"
                                            Case 4
                                                .Retire = "Suspension"
                                            Case 5
                                                .Retire = "Brakes"
                                            Case 6
                                                .Retire = "Accident"
                                            Case 7
                                                .Retire = "Stall"
                                            Case 8
                                                .Retire = "Electrical"
                                            Case 9
                                                .Retire = "Fuel"
                                        End Select
                                    End If

                                End If
                            End With
                        End If


                    Loop Until LogSt = ""
                    'ここまで名前
                    'ここからクオリデータの補正 RCSでタイムアタック中に離脱するとタイムが記録されないので、
                    'ここで無限大のタイムを設定する
                    If Eve.Pl(Eve.Entry).QualTime = 0 Then
                        Eve.Pl(Eve.Entry).QualTime = &H77359400 '2000000000
                    End If
                    'ここまでクオリファイデータの補正

                    'ここから重複選手チェックエントリー上で上位に同じ人がいるかどうかを調べる
                    'リプレイした選手がエントリーに登録されるバグに対応
                    If Eve.Entry > 1 Then
                        ' j ends as the last earlier slot with the same name, because the loop
                        ' keeps overwriting it.
                        j = 0
                        For i = 1 To Eve.Entry - 1
                            If Eve.Pl(Eve.Entry).Name = Eve.Pl(i).Name Then
                                j = i
                            End If
                        Next i
                        'もし重複選手がいれば、
                        If j > 0 Then
                            '後から見つけた選手の方が速い場合は：後から見つけた選手は削除; 上位の選手の記録を後から見つけた選手の記録に書き換え　後から見つけた選手は削除
                            If Eve.Pl(j).Run >= Eve.Pl(Eve.Entry).Run Then
                                ' On equal laps the earlier record is kept. The new record is
                                ' removed from the end of the list, so Eve.Entry stays equal to
                                ' the last driver index.
                                Eve.Pl.RemoveAt(Eve.Entry)
                                Eve.Entry -= 1
                            Else
                                ' If the newer record ran more laps, it replaces the earlier one
                                ' in place and takes that slot's ID, so the driver keeps the
                                ' earlier entry position.
                                Eve.Pl(j) = Eve.Pl(Eve.Entry)
                                Eve.Pl(j).ID = j
                                Eve.Pl.RemoveAt(Eve.Entry)
                                Eve.Entry -= 1
                            End If
                        End If
                    End If
                    'ここまで重複選手チェック
                End If
                ' Reading stops at end of file or once 50 drivers are stored, and leaving the
                ' Using block also disposes the reader.
                LogSt = reader.ReadLine()
            Loop
            reader.Close()
        End Using
        'ここまで全てのエンティティのデータ収集終了

        'ここから予選関係準備
        With Eve
            ' Fresh position lists replace any left from an earlier load. NameList follows entry
            ' order as read, before any sorting.
            .PosQual = New List(Of Integer)
            .PosStart = New List(Of Integer)
            .PosFinish = New List(Of Integer)
            .PosBestlap = New List(Of Integer)
            .NameList = New List(Of String)
        End With
        For i = 1 To Eve.Entry
            Eve.NameList.Add(Eve.Pl(i).Name)
        Next
        'ここまで予選座席

        'ここから参加人数0チェック
        If Eve.Entry = 0 Then
            ' A log with no driver slots clears the event and both file boxes and runs
            ' AutoResultCheck before leaving.
            Clear_Event()
            LogFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            AutoResultCheck()
            If VERBOSE = True Then
                MessageBox.Show("参加者を1人も見つけられません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        End If

        ' Eve.Lap becomes the highest lap count of any driver; runs of 10, 12 and 9 give 12. Below
        ' 2, the load is abandoned the same way as an empty log.
        Eve.Lap = 0
        For i = 1 To Eve.Entry
            If Eve.Pl(i).Run > Eve.Lap Then
                Eve.Lap = Eve.Pl(i).Run
            End If

        Next
        'もしトップが2周未満ならメッセージを出しキャンセル
        If Eve.Lap < 2 Then
            Clear_Event()
            LogFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            AutoResultCheck()
            If VERBOSE = True Then
                MessageBox.Show("2周以上のレースしか扱えません", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        End If

        '周回についてこれなかった選手に対する処理
        For i = 1 To Eve.Entry
            With Eve.Pl(i)
                If .Run < Eve.Lap Then
                    ' Drivers behind the leader are padded to Lap + 2 entries so every per-lap
                    ' index used later exists. Padded laps get Shortcut False, unlike the True
                    ' default for unrecorded laps within the driver's own run. A Run of 0 starts
                    ' from the empty lists set at the slot start.
                    While .LapTime.Count <> Eve.Lap + 2
                        .LapTime.Add(0)
                        .TimeTable.Add(0)
                        .Shortcut.Add(False)
                        .GrayTime.Add(False)
                        .PitStop.Add(False)
                    End While
                End If
            End With
        Next

        ' A single over-long qualifying time disables qualifying for all: Qual goes False and
        ' every driver gets the same 2000000000 placeholder.
        If qtime = 1000 Then
            Eve.Qual = False
            For i = 1 To Eve.Entry
                Eve.Pl(i).QualTime = &H77359400
            Next
        End If
        '予選誰一人記録してないばあい
        If Eve.Qual = True Then
            j = 0
            For i = 1 To Eve.Entry
                ' QualTime minus its whole-second part times 10000 leaves the sub-second digits,
                ' so 834560 gives 4560. If the remainders sum to 0 (whole seconds only, including
                ' the placeholder), qualifying is flagged FakeQual.
                j += CInt((Eve.Pl(i).QualTime - Eve.Pl(i).QualTime \ 10000 * 10000))
            Next i
            If j = 0 Then
                Eve.FakeQual = True
            End If
        End If
        'ここからQualTimeを降順に並び変える。
        If Eve.Qual = True Then
            ' Start positions come from the qualifying result only when qualifying was recorded.
            ' Otherwise PosStart stays the empty list created above.
            QualCarc()
            Eve.PosStart = Eve.PosQual
            For i = 1 To Eve.Entry
                Eve.Pl(i).PosStart = Eve.Pl(i).PosQual
            Next

        End If

        'ここから一周目ロスタイムを計算して修正
        If (CheckF = True) And (Eve.Title = "GTR2") Then
            ' The first-lap correction runs only for GTR2 and only when CheckF is set.
            checkTime()
        End If
        If SCalc = False Then
            Calc_fastest()
        End If

        ' 99999 marks a missing race time. The tests below use < 99998 for "has a real time" and >
        ' 99989 for "still marked".
        For i = 1 To Eve.Entry
            If Eve.Pl(i).RaceTime = 0 Then Eve.Pl(i).RaceTime = 99999
        Next
        'ロスタイムを最終周回のタイムとレースタイムから計算して出す
        Eve.Difference = 0
        ' Difference is the offset between the log's lap clock and the race clock, taken from the
        ' first driver in entry order with a timed last lap and a real race time. A last lap
        ' starting at 590.0, lasting 62.0, with RaceTime 650.0 gives 2.0. A result of 0 or less
        ' keeps the search going.
        i = 1
        Do Until i > Eve.Entry Or Eve.Difference > 0
            d = Eve.Pl(i).Run
            If Eve.Pl(i).LapTime(d) > 0 And Eve.Pl(i).RaceTime < 99998 Then
                Eve.Difference = Eve.Pl(i).TimeTable(d) + Eve.Pl(i).LapTime(d) - Eve.Pl(i).RaceTime
            End If
            i += 1
        Loop
        For i = 1 To Eve.Entry
            With Eve.Pl(i)
                d = .Run
                ' When lap 1's start is missing (below 1), it is back-computed as lap 2's start
                ' minus lap 1's time. If those values are absent, or it already holds 1 or more,
                ' it is set to 0.
                If .TimeTable(2) > 0 And .LapTime(1) > 0 And .TimeTable(1) < 1 Then
                    .TimeTable(1) = .TimeTable(2) - .LapTime(1)
                Else
                    .TimeTable(1) = 0
                End If
                '1. ３ラップ以上ショートカットしていなければchecktime()とprobplacement()する。
                If (SCalc = False) And (d > 3) Then
                    ' Indexes 3 to Run − 1 are repaired only when the driver ran more than 3 laps.
                    ' The first two and the final index are handled elsewhere.
                    For ii = 3 To d - 1
                        '2. ショートカットしていれば、
                        '途中でショッートカットした周回のラップタイム←次の周回に入った時間－前の周回が終わった時間－前の周回のラップタイム
                        If .Shortcut(ii) = True Then
                            ' A shortcut-marked lap gets its time from its neighbours. With index
                            ' 2 starting at 70 and lasting 65, and index 4 starting at 200, index
                            ' 3 gets 200 − 70 − 65 = 65. Its start then becomes 70 + 65 = 135.
                            If .LapTime(ii - 1) > 0 And .TimeTable(ii - 1) > 0 And .TimeTable(ii + 1) > 0 Then
                                .LapTime(ii) = .TimeTable(ii + 1) - .TimeTable(ii - 1) - .LapTime(ii - 1)
                            End If
                            '　途中でショートカットした周回のスタート時間←前の週回のスタート時間＋前の周回のラップタイム
                            If .LapTime(ii - 1) > 0 And .TimeTable(ii - 1) > 0 Then
                                .TimeTable(ii) = .TimeTable(ii - 1) + .LapTime(ii - 1)
                            End If
                        End If
                    Next ii
                End If
                'もし全周回走っているなら
                '途中でショートカットしていなかった周回のタイムテーブルを計算ーー前の周回のスタート時間＋前の周回のラップタイム
                If d > 2 Then
                    ' The final lap's start is filled from the previous lap when it was not
                    ' logged; this step also runs when SCalc is True.
                    If .Shortcut(d) = True And .LapTime(d - 1) > 0 And .TimeTable(d - 1) > 0 Then
                        .TimeTable(d) = .TimeTable(d - 1) + .LapTime(d - 1)
                    End If
                    If Eve.Difference > 0 Then
                        If (.Shortcut(d) = True) And (.RaceTime < 99998) And (.TimeTable(d) > 0) Then
                            ' With a known offset, an unlogged final lap's time is RaceTime −
                            ' start + Difference. A start of 590.0, RaceTime 650.0 and Difference
                            ' 2.0 give 62.0.
                            .LapTime(d) = .RaceTime - .TimeTable(d) + Eve.Difference
                        End If
                        ' In the other direction, a driver still carrying the 99999 marker gets a
                        ' race time of last lap start plus lap time minus Difference.
                        If (.RaceTime > 99989) And (.TimeTable(d) > 0) And (.LapTime(d) > 0) Then
                            .RaceTime = .TimeTable(d) + .LapTime(d) - Eve.Difference
                        End If
                    End If
                End If
                If d > 0 Then
                    If (.TimeTable(d) > 0) And (.LapTime(d) > 0) Then
                        ' Index Run + 1 receives the finish time on the log clock; it exists
                        ' because each list holds at least Run + 2 entries. Without lap data, the
                        ' finish is estimated below as RaceTime + Difference.
                        .TimeTable(d + 1) = .TimeTable(d) + .LapTime(d)
                    End If
                    If (Eve.Difference > 0) And (.TimeTable(d + 1) = 0) And (.RaceTime < 99998) Then
                        .TimeTable(d + 1) = .RaceTime + Eve.Difference
                    End If
                End If
            End With
        Next i
        'ここからラップタイム補完コードを実行

        If SCalc = False Then
            ' Lap_complement runs after the timetable repairs above, so it works on the repaired
            ' values.
            Lap_complement()
        End If

        ' StandCarc runs before Eve.Pl is reordered with ComparePlID. The UI refresh and the
        ' Timer1 start follow only when SCalc is False.
        StandCarc()
        Eve.Pl.Sort(AddressOf ComparePlID)
        If SCalc = False Then
            AutoResultCheck()
            RacePreview_update()
            Timer1.Enabled = True
        End If

    End Sub

End Class
