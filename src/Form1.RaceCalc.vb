' Loads and post-processes race event data held in the shared Eve object. Qualifying times are
' read from a separate text log and matched to entrants by name and car, and a copy of the race
' log is then written with QualTime lines inserted. The ranking helpers rebuild a position list,
' sort Eve.Pl with a comparer and write rank indexes back, so they leave Eve.Pl reordered as a
' side effect. The lap helpers fill zero gaps in cumulative times by even interpolation, pick best
' laps and sectors, and infer penalties from race-time mismatches. An XML reader checks a results
' file's header for a session timestamp.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads a qualifying log with the same extension as the race log. It checks that the log's
    ''' Game and Scene header lines match the loaded event, then clears every entrant's QualTime.
    ''' Each Driver block then yields a BestLap time, taken only after a Vehicle line matching that
    ''' entrant's car. On success it ranks qualifying, restores ID order and enables EditLog. XML
    ''' files go to AddXMLQlog instead.
    ''' </summary>
    Private Sub AddQlog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddQlog.Click

        ' SecMark stays True, so the success branch below runs whenever TimeMark was set.
        Dim SecMark As Boolean = True
        Dim TimeMark As Boolean

        Dim EveInfo() As String
        Dim SS() As String
        Dim New_SS() As String

        Dim sep1() As Char


        Dim L As String
        Dim KX, Loop1 As Integer
        Dim end_reading As Boolean


        'TXTログに対するファイル検索か
        L = Path.GetExtension(Eve.FileName).ToLower

        ' The filter is built from the race log's extension: ".txt" gives "Log File(*.txt)|*.txt".
        ' Browsing starts in the race log's folder.
        With Me.OpenFileDialog2
            .Filter = String.Format("Log File(*.{0})|*{0}", L)
            .FileName = ""
            .InitialDirectory = Path.GetDirectoryName(Eve.FileName)
        End With

        ' Only a text-log event that already has qualifying data asks for confirmation; answering
        ' No leaves everything untouched.
        If L = ".txt" And Eve.Qual = True Then
            L = String.Format("既に正常な予選データが得られていると思われます。別ファイルから予選データを取得した場合、{0}予選中にサーバーに出たり入ったりした人のタイムが正常に取得できない不具合が発生します。{0}これはログの仕様に起因する問題であり、当ツールでは対処不能です。無闇にこの機能を使うことは推奨できません。{0}{0}それでも別ファイルから予選データを取得しますか？", vbCr)

            If MessageBox.Show(L, "RLC", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

        End If

        If Me.OpenFileDialog2.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' For this title only .xml files are accepted and passed to AddXMLQlog, and the branch
        ' always exits. Every other title must pick a file that is not .xml.
        If Eve.Title = "rFactor" Then
            If Path.GetExtension(Me.OpenFileDialog2.FileName) = ".xml" Then

                AddXMLQlog()
                Exit Sub
            Else
                MessageBox.Show("rFactorのログは常に拡張子は[.xml]です", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub

        Else
            If Path.GetExtension(Me.OpenFileDialog2.FileName) = ".xml" Then
                MessageBox.Show("拡張子[.txt]のファイルを選択してください")
                Exit Sub
            End If
        End If


        ' Slot 0 receives the track name and slot 3 the game name; slots 1 and 2 are not used
        ' here.
        ReDim EveInfo(3)

        sep1 = "=".ToCharArray

        ' Both arrays start with four elements, so setting element 0 to Nothing on a line without
        ' '=' works even before the first real split.
        SS = "111=222=333=444".Split(sep1)
        New_SS = "111=222=333=444".Split(sep1)


        Using SR As New StreamReader(Me.OpenFileDialog2.FileName)
            KX = 0
            Do
                L = SR.ReadLine

                If L Is Nothing Then Exit Do

                If L.Contains("=") Then
                    ' A limit of 2 keeps any further '=' inside the value: "Scene=a=b" gives
                    ' "Scene" and "a=b".
                    SS = L.Split(sep1, 2)
                Else
                    ' The old value in SS(1) stays, but a Nothing key matches no Case below.
                    SS(0) = Nothing
                End If


                Select Case SS(0)
                    Case "Game"
                        KX = KX + 1
                        EveInfo(3) = SS(1)
                        ' The demo name is folded into the full title, so a log from either build
                        ' matches the same event.
                        If EveInfo(3) = "RACE 07 DEMO" Then EveInfo(3) = "RACE 07"

                    Case "Scene"
                        KX = KX + 1
                        EveInfo(0) = Path.GetFileNameWithoutExtension(SS(1))

                End Select

            Loop Until L Is Nothing Or KX = 2

            ' The header scan stops once two recognised keys are counted. A log lacking them
            ' reaches end of file with KX below 2 and is rejected. Otherwise the same reader
            ' continues from the next line for the driver pass.
            If KX < 2 Or Eve.CourseDiscName <> EveInfo(0) Or Eve.Title <> EveInfo(3) Then
                MessageBox.Show("レースログと同じイベントの予選ログを指定してください", "RLC", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

                Exit Sub
            End If

            ' Times are cleared only after the header check passes, so a rejected file leaves
            ' earlier qualifying data in place.
            For Loop1 = 1 To Eve.Entry
                Eve.Pl(Loop1).QualTime = 0
            Next
            '予選ログからデータを取得する
            Do
                L = SR.ReadLine
                If L Is Nothing Then Exit Do

                If L.Contains("=") Then
                    New_SS = L.Split(sep1, 2)
                Else
                    New_SS(0) = Nothing
                End If

                If New_SS(0) = "Driver" Then

                    'Driver行
                    '予選ログからDriver名を取得
                    '一致するIDを検索する
                    Loop1 = 1
                    ' The search stops at Entry, so a name matching no entry lands on the last
                    ' one; its block is then passed over.
                    Do Until New_SS(1) = Eve.Pl(Loop1).Name Or Loop1 >= Eve.Entry
                        Loop1 = Loop1 + 1
                    Loop
                    'ループで回ったかどうか

                    If New_SS(1) = Eve.Pl(Loop1).Name Then

                        ' Reads the rest of this driver's block up to the blank line that ends it.
                        ' end_reading gates BestLap, so a block whose Vehicle line names another
                        ' car gives no time.
                        Do Until L = "" Or L = Nothing
                            L = SR.ReadLine
                            If L Is Nothing Then Exit Do
                            If L.Contains("=") Then
                                New_SS = L.Split(sep1, 2)

                            Else
                                New_SS(0) = Nothing
                            End If

                            If New_SS(0) = "Vehicle" And New_SS(1) = Eve.Pl(Loop1).CarFullName Then
                                Eve.Pl(Loop1).QualTime = 0
                                end_reading = True
                            End If

                            If New_SS(0) = "BestLap" And end_reading = True Then
                                ' The BestLap text is converted to seconds and scaled by 10000,
                                ' the unit EditLog_Click divides back out: 1.5 seconds is stored
                                ' as 15000.
                                Eve.Pl(Loop1).QualTime = ChangeTime2Sec(New_SS(1)) * 10000
                                TimeMark = True

                            End If

                        Loop
                        ' Cleared so the next driver's block needs its own Vehicle match.
                        end_reading = False
                    End If
                End If

            Loop Until L Is Nothing
            SR.Close()
        End Using

        ' An entrant left at zero gets 2000000000, which EditLog_Click treats as having no time.
        For Loop1 = 1 To Eve.Entry
            If Eve.Pl(Loop1).QualTime = 0 Then Eve.Pl(Loop1).QualTime = 2000000000
        Next

        ' With no BestLap taken, Eve.Qual is cleared, but the reset times, now the 2000000000
        ' placeholder, remain.
        If TimeMark = False Then
            Eve.Qual = False
            MessageBox.Show("正常な予選のデータが見つかりませんでした", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            If TimeMark = SecMark Then
                'スタート順決定
                Eve.Qual = True
                ' QualCarc leaves Eve.Pl in qualifying order, so the ID sort must come before
                ' AutoResultCheck and anything that indexes Pl by entry number.
                QualCarc()
                Eve.Pl.Sort(AddressOf ComparePlID)
                AutoResultCheck()

                MessageBox.Show("予選データを正常に読み込めました", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.QualFileNameBox.Text = Me.OpenFileDialog2.FileName
                Eve.FileNameQual = Me.OpenFileDialog2.FileName
                Me.EditLog.Enabled = True
                RacePreview_update()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the race log line by line to a "_fix.txt" file. Inside each section starting with
    ''' "[Slot", the Driver line selects the entrant. At the Laps line a QualTime line with that
    ''' entrant's time is written just before Laps. Every QualTime line already in the source is
    ''' dropped.
    ''' </summary>
    Private Sub EditLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditLog.Click
        Dim N1 As Integer
        Dim Filebasename As String = Me.LogFileNameBox.Text
        Dim b1, b2, b3, OutLine As String
        Dim Driver As String
        Dim editflag As Boolean

        ' The corrected log is written beside the source, its extension replaced by "_fix.txt".
        Dim editname As String = IO.Path.ChangeExtension(Filebasename, Nothing) & "_fix.txt"

        Using SR As New StreamReader(Filebasename)   '元ファイルの場所

            Using SW As New StreamWriter(editname)
                b1 = SR.ReadLine
                OutLine = b1

                Do

                    If b1.Contains("=") Then
                        ' b2 is the text before the first '=' and b3 everything after it:
                        ' "Driver=A=B" gives "Driver" and "A=B".
                        b2 = b1.Remove(b1.IndexOf("="))
                        b3 = b1.Remove(0, Len(b2) + 1)

                    Else
                        b2 = Nothing
                        b3 = Nothing
                    End If

                    ' The flag stays on from a Slot header until that slot's Laps line, so Driver
                    ' and Laps keys outside slots are ignored.
                    If b1.StartsWith("[Slot") = True Then
                        editflag = True
                    End If

                    If editflag = True Then
                        Select Case b2
                            Case "Driver"
                                Driver = b3
                                N1 = 0

                                ' The search starts at index 0, which Pl also holds. A name
                                ' matching no entry leaves N1 past Entry, and no QualTime is written.
                                Do Until N1 > Eve.Entry OrElse b3 = Eve.Pl(N1).Name
                                    N1 = N1 + 1
                                Loop

                            Case "Laps"
                                ' Only a matched entrant with a time below the 2000000000
                                ' placeholder gets a line.
                                If N1 <= Eve.Entry AndAlso Eve.Pl(N1).QualTime < 2000000000 Then

                                    ' The stored value is divided by 10000 back to seconds before
                                    ' formatting for the event's title.
                                    SW.WriteLine("QualTime=" & GetTimeString(Eve.Pl(N1).QualTime / 10000, Eve.Title))
                                End If
                                editflag = False
                                Driver = Nothing
                        End Select
                    End If

                    ' Source QualTime lines are never copied, so the only QualTime lines in the
                    ' output are those written above.
                    If OutLine.StartsWith("QualTime=") = False Then SW.WriteLine(OutLine)
                    b1 = SR.ReadLine
                    OutLine = b1
                Loop Until b1 Is Nothing

                SW.Close()
            End Using

            SR.Close()

        End Using

        MessageBox.Show("予選部分を修正したレースログを新たに出力しました" & vbCr _
                                & vbCr & "[ " & editname & " ]", _
        "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Builds a matrix with one row per car. Column 1 holds the starting order: PosStart with
    ''' qualifying data or for the XML title, otherwise the entry index. Columns 2 to Lap hold each
    ''' car's rank by cumulative time at that lap. Column Lap+1 holds the car's own index. The
    ''' matrix is the return value.
    ''' </summary>
    Private Function OrderCalc()


        Dim kX2, kY, kX As Integer   'スタートからフィニッシュまで
        Dim N1, N2, index1 As Integer
        Dim temp1 As Integer
        Dim CarID(Eve.Entry) As Integer
        ' Sizes come from Eve.Entry and Eve.Lap, so both must be set first; row and column 0 stay
        ' unused.
        Dim Posmatrix(Eve.Entry, Eve.Lap + 1) As Integer 'ｘ座標は車、Ｙ座標は周回 + ID

        If Eve.Qual = True Or Eve.Title = "rFactor" Then
            For kX = 1 To Eve.Entry

                Posmatrix(kX, 1) = Eve.Pl(kX).PosStart

                '車のIDを格納
            Next

        Else

            'レース

            For kX = 1 To Eve.Entry

                Posmatrix(kX, 1) = kX

            Next
        End If
        'ID付きタイム表の作成
        For kX2 = 2 To Eve.Lap


            'Boubleをあらかじめ組み入れておく

            For N2 = 1 To Eve.Entry

                With Eve.Pl(N2)

                    CarID(N2) = N2
                    ' Missing cumulative times are filled in place in Eve.Pl. A car whose Run
                    ' exceeds this lap gets 99900. A retired car gets 99950 plus its finish
                    ' position, which keeps retirees ordered by finish position among themselves.
                    If .TimeTable(kX2) = 0 Then
                        If .Run > kX2 Then
                            .TimeTable(kX2) = 99900

                        Else
                            'Retirement

                            .TimeTable(kX2) = 99950 + .PosFinish

                        End If
                    End If
                End With
            Next

            ' A bubble sort of CarID by this lap's cumulative time moves smaller times toward
            ' index 1. Only a strict less-than swaps, so equal times keep entry order. Times 30,
            ' 10, 20 for cars 1 to 3 end as CarID 2, 3, 1.
            For kY = 2 To Eve.Entry '車の数だけ
                For N2 = Eve.Entry To kY Step -1

                    index1 = CarID(N2)
                    temp1 = CarID(N2 - 1)

                    If Eve.Pl(index1).TimeTable(kX2) < Eve.Pl(temp1).TimeTable(kX2) Then

                        CarID(N2) = temp1
                        CarID(N2 - 1) = index1
                    End If

                    '順位調整ココまで
                Next
            Next
            ' Inverts the sorted list by finding where car N1 sits in CarID and storing that
            ' position. In the example, car 1 gets 3.
            For N1 = 1 To Eve.Entry

                index1 = 1
                Do Until CarID(index1) = N1
                    index1 = index1 + 1
                Loop

                Posmatrix(N1, kX2) = index1

            Next

        Next
        'トレイン表を作る

        For kX = 1 To Eve.Entry
            Posmatrix(kX, Eve.Lap + 1) = kX


        Next

        OrderCalc = Posmatrix


    End Function



    '予選順序の調整
    Sub QualCarc()

        ' Rebuilds PosQual with Entry+1 slots and sorts Eve.Pl with ComparePlQual. Each entrant
        ' then gets its index in that order, and each position records the ID holding it. Index 0
        ' is in both loops, so element 0 of Pl is sorted and numbered too. Eve.Pl is left in
        ' qualifying order.
        Dim A0 As Integer
        With Eve
            .PosQual.Clear()


            For A0 = 0 To .Entry
                .PosQual.Add(A0)

            Next

            .Pl.Sort(AddressOf ComparePlQual)


            For A0 = 0 To .Entry
                '予選一覧表

                .Pl(A0).PosQual = A0
                .PosQual(A0) = .Pl(A0).ID

            Next
        End With
    End Sub
    'スタンディング
    Sub StandCarc()

        ' Follows the same steps as QualCarc with ComparePlFinish, filling PosFinish and each
        ' entrant's PosFinish. Eve.Pl is left in finishing order.
        Dim A0 As Integer
        With Eve
            .PosFinish.Clear()


            For A0 = 0 To .Entry
                .PosFinish.Add(A0)

            Next

            .Pl.Sort(AddressOf ComparePlFinish)


            For A0 = 0 To .Entry

                .Pl(A0).PosFinish = A0
                .PosFinish(A0) = .Pl(A0).ID

            Next
        End With
    End Sub
    '---------------------------------------------------------------------------------
    'セクター計算
    '---------------------------------------------------------------------------------
    Private Sub Sector_Best_calc()

        ' For each entrant with laps run, scans laps 1 to Run. BestS1, BestS2 and BestS3 get the
        ' lap number, not the time, of the smallest positive sector time. Zero times are skipped,
        ' and if every lap is zero the Best fields keep their earlier values.
        Dim s1 As Decimal
        Dim kX, temp As Integer
        Dim s2best, s3best As Decimal
        Dim personDR As Person

        For kX = 1 To Eve.Entry
            personDR = Eve.Pl(kX)
            If personDR.Run > 0 Then
                ' 9999999 is the starting minimum. The comparison is strict, so the earliest lap
                ' with the best time wins a tie.
                s1 = 9999999
                s2best = s1
                s3best = s1

                For temp = 1 To personDR.Run

                    If s1 > personDR.TimeS1(temp) And personDR.TimeS1(temp) > 0 Then
                        s1 = personDR.TimeS1(temp)
                        personDR.BestS1 = temp
                    End If

                    If s2best > personDR.TimeS2(temp) And personDR.TimeS2(temp) > 0 Then
                        s2best = personDR.TimeS2(temp)
                        personDR.BestS2 = temp
                    End If

                    If s3best > personDR.TimeS3(temp) And personDR.TimeS3(temp) > 0 Then
                        s3best = personDR.TimeS3(temp)
                        personDR.BestS3 = temp
                    End If
                Next
            End If

            personDR = Nothing

        Next
    End Sub

    '途中周回のラップタイムトータルを補完する
    Private Sub Lap_complement()
        ' The interpolation below reads neighbouring indexes in the order ComparePlQualID gives.
        Eve.Pl.Sort(AddressOf ComparePlQualID)

        '途中ループの予選タイムを補完する

        Dim TimeF, TimeL, Spantime As Decimal
        Dim TimeF1 As Boolean
        Dim kX, N1, N2, i1 As Integer
        Dim Personcom As Person

        ' Neighbour filling runs only with qualifying data and more than three entrants. For a car
        ' with no lap-1 time, the previous car's time TimeF and the next timed car's TimeL, N1
        ' places on, are split evenly. TimeF 100, TimeL 106 and N1 = 2 give Spantime 2, so cars kX
        ' and kX+1 get 102 and 104. Nothing is filled if no later car has a time.
        If Eve.Entry > 3 And Eve.Qual Then
            With Eve
                For kX = 2 To .Entry - 1
                    '予選データ補完

                    N1 = 0
                    TimeF = 0
                    TimeL = 0
                    Spantime = 0

                    If .Pl(kX).TimeTable(1) = 0 Then

                        '計時されている場合もあるので

                        TimeF = .Pl(kX - 1).TimeTable(1)

                        If TimeF > 0 Then
                            Do Until TimeL > 0 Or kX + N1 >= .Entry
                                N1 = N1 + 1
                                If .Pl(kX + N1).TimeTable(1) > 0 Then
                                    TimeL = .Pl(kX + N1).TimeTable(1)
                                End If
                            Loop

                            '後ろから見て、すでに誰かの定数が入っているなら
                            If TimeL > 0 Then

                                'スパンを取得
                                Spantime = (TimeL - TimeF) / (N1 + 1)
                                For i1 = 1 To N1

                                    .Pl(kX + i1 - 1).TimeTable(1) = TimeF + Spantime * i1

                                Next

                            End If

                        End If

                    End If
                Next

                ' Derives TimeTable(2) from lap 1's time when it is missing, and LapTime 1 and 2
                ' from differences of cumulative times. Derived lap times are flagged in GrayTime.
                For N1 = 1 To Eve.Entry

                    Personcom = Eve.Pl(N1)
                    If Personcom.TimeTable(2) = 0 And Personcom.LapTime(1) > 0 And Personcom.TimeTable(1) > 0 Then
                        Personcom.TimeTable(2) = Personcom.LapTime(1) + Personcom.TimeTable(1)
                    End If

                    If Personcom.LapTime(1) = 0 And Personcom.TimeTable(1) > 0 And Personcom.TimeTable(2) > 0 Then
                        Personcom.LapTime(1) = Personcom.TimeTable(2) - Personcom.TimeTable(1)
                        Personcom.GrayTime(1) = True
                    End If

                    If Personcom.LapTime(2) = 0 And Personcom.TimeTable(2) > 0 And Personcom.TimeTable(3) > 0 Then
                        Personcom.LapTime(2) = Personcom.TimeTable(3) - Personcom.TimeTable(2)
                        Personcom.GrayTime(2) = True
                    End If

                    Personcom = Nothing

                Next

            End With
        End If

        '断続的なラップタイムの算出
        For kX = 1 To Eve.Entry
            Personcom = Eve.Pl(kX)


            ' For entrants with more than three laps, a run of zero cumulative times after a known
            ' TimeF is bridged to the next known time TimeL, i1 entries on. With TimeTable 4 to 7
            ' as 300, 0, 0, 390, Spantime is 30. Entries 5 and 6 become 330 and 360, and zero
            ' LapTime entries 4 to 6 become 30 and are marked gray.
            If Personcom.Run > 3 Then
                TimeF1 = False


                For N1 = 1 To Personcom.Run + 1

                    If Personcom.TimeTable(N1) > 0 Then
                        'タイム（通算）を持っている
                        TimeF1 = True
                        TimeF = Personcom.TimeTable(N1)
                    End If

                    If Personcom.TimeTable(N1) = 0 And TimeF1 = True Then

                        'タイム（通算）を持っていない
                        TimeF1 = False
                        TimeL = 0
                        i1 = 0
                        Do Until TimeL > 0 Or N1 + i1 > Personcom.Run

                            i1 = i1 + 1
                            If Personcom.TimeTable(N1 + i1) > 0 Then
                                TimeL = Personcom.TimeTable(N1 + i1)
                            End If

                        Loop
                        If TimeL > 0 Then
                            'スパンを取得
                            Spantime = (TimeL - TimeF) / (i1 + 1)
                            For N2 = 0 To i1

                                If Personcom.TimeTable(N1 + N2 - 1) < 1 Then
                                    Personcom.TimeTable(N1 + N2 - 1) = TimeF + Spantime * N2
                                End If

                                If Personcom.LapTime(N1 + N2 - 1) < 1 Then
                                    Personcom.LapTime(N1 + N2 - 1) = Spantime
                                    Personcom.GrayTime(N1 + N2 - 1) = True

                                End If
                            Next
                            ' Jumps past the bridged gap; with the loop's own step the next index
                            ' read is N1+i1+1. TimeF1 stays False until another known time
                            ' appears.
                            N1 = (N1 + i1)
                            N2 = N2

                        End If

                    End If


                Next

            End If
            Personcom = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Resets each entrant's best lap and takes the smallest LapTime among laps not flagged
    ''' Shortcut. A zero LapTime is not skipped, so it counts as the best. The entrants are then
    ''' ranked as in QualCarc with ComparePlBest, leaving Eve.Pl in that order.
    ''' </summary>
    Private Sub Calc_fastest()
        Dim J1, N1, N2 As Integer
        Dim Person1 As Person

        For N1 = 1 To Eve.Entry
            Person1 = Eve.Pl(N1)
            Person1.BestLapNum = Nothing
            ' With no qualifying lap, BestTime stays at 999999 and BestLapNum stays cleared.
            Person1.BestTime = 999999


            If Person1.Run > 0 Then

                For N2 = 1 To Person1.Run
                    If Person1.Shortcut(N2) = False Then

                        If Person1.LapTime(N2) < Person1.BestTime Then
                            Person1.BestTime = Person1.LapTime(N2)
                            Person1.BestLapNum = N2

                        End If

                    End If

                Next
            End If
            Person1 = Nothing

        Next

        Eve.PosBestlap.Clear()
        For J1 = 0 To Eve.Entry
            Eve.PosBestlap.Add(J1)
        Next
        With Eve
            .Pl.Sort(AddressOf ComparePlBest)

            For J1 = 0 To .Entry
                '最速
                .Pl(J1).PosBestlap = J1
                .PosBestlap(J1) = .Pl(J1).ID
            Next
        End With
    End Sub


    ''' <summary>
    ''' The reference is the first entrant marked "-" for Retire whose last lap is not a shortcut.
    ''' Its value is the rounded gap between last cumulative time plus last lap and RaceTime. Each
    ''' such entrant whose gap differs from the reference by within one of 25, 50, 75 or 100 gets
    ''' that Penalty; others are left unchanged. A reference of 0 and a gap of 50.4 give Penalty 50.
    ''' </summary>
    Private Sub checkTime()


        Dim BaseRaceTime, CheckSpan As Double

        Dim Nx As Integer
        Dim SearchFlag As Boolean

        'レースタイムの検算を行う
        For Nx = 1 To Eve.Entry
            With Eve.Pl(Nx)
                If .Retire = "-" And .Shortcut(.Run) = False Then
                    BaseRaceTime = Math.Round(.TimeTable(.Run) + .LapTime(.Run) - .RaceTime)
                    SearchFlag = True
                End If
            End With
            If SearchFlag = True Then
                Exit For
            End If

        Next

        If SearchFlag = True Then

            For Nx = 1 To Eve.Entry
                With Eve.Pl(Nx)
                    If .Retire = "-" And .Shortcut(.Run) = False Then
                        CheckSpan = .TimeTable(.Run) + .LapTime(.Run) - .RaceTime

                        CheckSpan = Math.Abs(CheckSpan - BaseRaceTime)
                        'ペナルティ有りか
                        If Math.Abs((CheckSpan - 25)) < 1 Then
                            .Penalty = 25
                        ElseIf Math.Abs((CheckSpan - 50)) < 1 Then
                            .Penalty = 50
                        ElseIf Math.Abs((CheckSpan - 75)) < 1 Then
                            .Penalty = 75
                        ElseIf Math.Abs((CheckSpan - 100)) < 1 Then
                            .Penalty = 100
                        End If
                    End If

                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' I1 counts passed checks: a first attribute version of 1.0 on the root element, a TimeString
    ''' element at depth 2 read only after that, and a Race or Qualify element chosen by RACE.
    ''' Reading stops at three checks or end of file. Files of 1220 bytes or less are not opened.
    ''' </summary>
    Private Function xmlc_rf(ByVal SS As String, ByVal RACE As Boolean) As Date
        Dim I1 As Integer
        Dim Mark As Date

        Dim Myset As New System.Xml.XmlReaderSettings

        Myset.IgnoreComments = True
        Myset.IgnoreProcessingInstructions = True
        Myset.IgnoreWhitespace = True
        ' DTDs are allowed, but with XmlResolver set to Nothing external references are not
        ' fetched.
        Myset.ProhibitDtd = False
        Myset.XmlResolver = Nothing

        Dim FC1 As New FileInfo(SS)

        If FC1.Length > 1220 Then
            Using N As System.Xml.XmlReader = System.Xml.XmlReader.Create(SS, Myset)


                Do Until N.EOF Or I1 = 3
                    N.Read()
                    ' Skips nodes until the next element, end of file or the root's end tag.
                    Do Until N.NodeType = System.Xml.XmlNodeType.Element Or N.EOF Or
                        N.Name = "rFactorXML" And N.NodeType = System.Xml.XmlNodeType.EndElement

                        N.Read()
                    Loop

                    Select Case N.Name
                        Case "rFactorXML"
                            If N.HasAttributes Then

                                N.MoveToFirstAttribute()

                                If N.Name = "version" And N.Value = "1.0" Then
                                    I1 += 1 'バージョン確認
                                End If

                            End If
                        Case "TimeString"
                            If I1 = 1 And N.Depth = 2 Then

                                N.Read()
                                ' CDate parses with the current culture and throws on text it
                                ' cannot read.
                                Mark = CDate(N.Value)
                                I1 += 1

                            End If

                        Case "Race"
                            If RACE Then
                                I1 += 1
                            End If
                        Case "Qualify"
                            If RACE = False Then
                                I1 += 1
                            End If
                    End Select

                Loop

                N.Close()
            End Using
        End If
        ' With fewer than three passed checks, any date already read is replaced by the fixed
        ' sentinel date.
        If I1 < 3 Then
            Mark = #3/25/1977#
        End If

        Return Mark

    End Function


End Class
