' Keeps a race series as three parallel lists on Se, indexed by round number: LogName, LogNameQual
' and LogPointRule. Index 0 of each list holds an empty placeholder, and Se.Round counts the real
' rounds. The handlers add, remove, sort and deduplicate rounds, open and save the series file,
' and preview a round by loading its log into the shared Eve through ReadLog, with AddRead_Qual
' adding qualifying times from an XML or text log. RepSearch finds and copies the replay that
' matches a race. Any edit turns SaveSFile's text red, and saving or opening resets it; assigning
' PreRound.Text is what refreshes the preview, so several places blank it first to force the
' event.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '-----------------------------------------
    Friend Sub GraphColor_reset()
        ' Resets the six rows of GColor, each a pair of colour values at columns 0 and 1, to fixed
        ' defaults.
        GColor(0, 0) = &H686868 : GColor(0, 1) = &HFFFFFF
        GColor(1, 0) = &H6699 : GColor(1, 1) = &HEEEEEE
        GColor(2, 0) = &H99CCFF : GColor(2, 1) = &H555555
        GColor(3, 0) = &HFFBB88 : GColor(3, 1) = &H333333
        GColor(4, 0) = &HDDDDDD : GColor(4, 1) = &H444444
        GColor(5, 0) = &H5353CA : GColor(5, 1) = &HEEEEEE
    End Sub

    Private Sub GamePath_set_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GamePath_set_button.Click
        ' Places Form5 at a fixed offset from this form's top-left corner, then shows it modally,
        ' so this handler waits until Form5 closes.
        Dim MLo As Point
        MLo = Me.Location
        MLo.X += 40
        MLo.Y += 175
        Form5.Location = MLo
        Form5.ShowDialog()
    End Sub

    Private Sub OutHT4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutHT4.CheckedChanged
        ' HT becomes 4 or 11 depending on which option is checked; if neither is checked, HT keeps
        ' its previous value.
        If OutHT4.Checked Then HT = 4
        If OutXHT.Checked Then HT = 11
    End Sub

    Private Sub EventSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EventSort.Click
        ' Every list gets a placeholder at index 0 below, so each round's data sits at the same
        ' index as its round number, matching Se's lists.
        Dim RDate As New List(Of Date)
        Dim RF As List(Of String)
        Dim RP As List(Of String)
        Dim RQ As List(Of String)
        Dim RI As New List(Of UInt32)
        Dim Ra As UInt32
        Dim Rb As UInt32
        Dim Rc As UInt32
        Dim Rd As UInt32
        Dim q As Boolean
        RF = New List(Of String)
        RQ = New List(Of String)
        RP = New List(Of String)
        '全ログのレース日時とレースファイル名を記録
        RDate.Add(Nothing)
        RI.Add(CUInt(0))
        RF.Add("")
        RQ.Add("")
        RP.Add("")
        ' The bar counts one step per log read, two after sorting and one after rebuilding the
        ' lists, which adds up to Round + 3.
        ProgBar.Maximum = Se.Round + 3
        ProgBar.Value = 0
        For Ra = 1 To Se.Round
            ' A single missing log aborts the whole sort before anything in Se is changed.
            If Not (File.Exists(Se.LogName(Ra))) Then
                MessageBox.Show("実在しないレースログが登録されています", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ProgBar.Value = 0
                Exit Sub
            End If
            Eve = New RaceEvent
            LogFileNameBox.Text = Se.LogName(Ra)
            ' ReadLog loads the log named in LogFileNameBox into a fresh Eve, which supplies the
            ' start date and file name recorded for this round.
            ReadLog(False, False, True, False)
            RDate.Add(Eve.StartDate)
            RF.Add(Eve.FileName)
            RQ.Add(Se.LogNameQual(Ra))
            RP.Add(Se.LogPointRule(Ra))
            ' RI starts as the identity mapping 1..Round, and only these indices are reordered;
            ' the date and name lists stay in reading order.
            RI.Add(Ra)
            ProgBar.Increment(1)
        Next
        'rounndNo順にソート
        For Ra = 1 To Se.Round
            For Rb = 1 To Se.Round
                Rc = RI(Ra)
                Rd = RI(Rb)
                If RDate(Rc) < RDate(Rd) Then
                    RI(Ra) = Rd
                    RI(Rb) = Rc
                End If
            Next
        Next
        ProgBar.Increment(2)
        q = False
        ' Compares the file name at each sorted position with the name currently stored for that
        ' round; any difference means the order changes.
        For Ra = 1 To Se.Round
            If RF(RI(Ra)) = Se.LogName(Ra) Then Continue For
            q = True : Exit For
        Next
        If q = False Then
            MessageBox.Show("すでに日付順に並んでいます", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ProgBar.Value = 0
            Exit Sub
        End If
        PreRound.Text = ""
        Me.Update()
        ' The three lists are rebuilt together, each placeholder first, so index i stays round i
        ' in all of them.
        Se.LogName.Clear()
        Se.LogName.Add("")
        Se.LogNameQual.Clear()
        Se.LogNameQual.Add("")
        Se.LogPointRule.Clear()
        Se.LogPointRule.Add("")
        For Ra = 1 To Se.Round
            Se.LogName.Add(RF(RI(Ra)))
            Se.LogNameQual.Add(RQ(RI(Ra)))
            Se.LogPointRule.Add(RP(RI(Ra)))
        Next
        ProgBar.Increment(1)
        Beep()
        ' Red marks unsaved changes; the reordered series exists only in memory until it is saved.
        SaveSFile.ForeColor = Color.Red
        ' PreRound was blanked above, so this assignment always raises TextChanged and previews
        ' the last round.
        PreRound.Text = Se.Round
        ProgBar.Value = 0
    End Sub

    Private Sub FolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderAdd.Click

        ' With no folder chosen yet, the dialog opens in the folder of the series file.
        If AddEvent_Folder_Dialog.SelectedPath = "" Then
            AddEvent_Folder_Dialog.SelectedPath = Path.GetDirectoryName(Se.FileName)
        End If

        If AddEvent_Folder_Dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If AddEvent_Folder_Dialog.SelectedPath <> "" Then
                Me.Update()
                Dim MLo As Point
                MLo = Me.Location
                MLo.X += 160
                MLo.Y += 210
                ' Form8 opens modally with its two buttons disabled and its progress bar reset,
                ' positioned at a fixed offset from this form.
                With Form8
                    .Location = MLo
                    .Button1.Enabled = False
                    .Button2.Enabled = False
                    .Prog.Value = 0
                    .ShowDialog()
                End With
            End If
        End If


    End Sub

    Private Sub RemoveDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveDouble.Click
        Dim RemovedNum, Ra, Rb As Integer
        ' Each later copy of a log name is marked with "-" in all three lists, and the first copy
        ' is kept. Names already marked are skipped, so a third copy is not compared again.
        For Ra = 1 To Se.Round - 1
            For Rb = Ra + 1 To Se.Round
                If Se.LogName(Ra) = Se.LogName(Rb) And Not (Se.LogName(Ra) = "-") Then
                    Se.LogName(Rb) = "-"
                    Se.LogNameQual(Rb) = "-"
                    Se.LogPointRule(Rb) = "-"
                End If
            Next
        Next
        ' List.Remove deletes only the first "-" in each list per pass, so the loop repeats until
        ' none is left, counting one removal per pass.
        While Se.LogName.Contains("-")
            Se.LogName.Remove("-")
            Se.LogNameQual.Remove("-")
            Se.LogPointRule.Remove("-")
            RemovedNum += 1
        End While
        ' Round is recounted from the list, minus the placeholder at index 0.
        Se.Round = Se.LogName.Count - 1
        If RemovedNum = 0 Then
            MessageBox.Show("重複するログは見つかりませんでした", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The shown round number is saved before PreRound is blanked, then clamped to the new
            ' round count. Example: showing round 7 when only 5 rounds remain shows round 5.
            Dim PreNum As Integer = Val(PreRound.Text)
            PreRound.Text = ""
            Me.Update()
            MessageBox.Show(String.Format("重複していた{0}個のログを削除しました", RemovedNum), "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
            TotalRound.Text = Se.Round
            If PreNum > Se.Round Then PreNum = Se.Round
            PreRound.Text = PreNum.ToString
            SaveSFile.ForeColor = Color.Red
            Me.Update()
        End If
    End Sub
    '--------------------------------------------------------
    Private Sub AddRead_Qual(ByVal FileName As String)
        Dim a As Integer
        ' Every driver's qualifying time is cleared first, so times from a previous qualifying log
        ' cannot carry over.
        Eve.Qual = False
        For a = 1 To Eve.Entry
            Eve.Pl(a).QualTime = 0
        Next
        '' /////////////////////////////////////////
        ''二通りの拡張子で処理を変える
        '' /////////////////////////////////////////

        Dim EXT As String = Path.GetExtension(FileName).ToLower
        If EXT = ".xml" Then
            AddRead_Qual_xml(FileName)

        ElseIf EXT = ".txt" Then
            AddRead_Qual_txt(FileName)
        End If

        ' A driver still at 0 got no time from the qualifying log and is given 2000000000 in place
        ' of a time. Eve.Qual becomes True when at least one driver got a real time.
        For a = 1 To Eve.Entry
            If Eve.Pl(a).QualTime = 0 Then
                Eve.Pl(a).QualTime = 2000000000
            Else
                Eve.Qual = True
            End If
        Next
        QualCarc()
        '対象ファイル名を記録
        Eve.Pl.Sort(AddressOf Module2.ComparePlID)
        Eve.FileNameQual = FileName
    End Sub

    Private Sub AddRead_Qual_xml(ByVal FileName As String)

        ' q counts how far the current Driver element has matched: 1 at its start tag, plus one
        ' each for a matching name, car type, team and car number. Only q = 5 accepts that
        ' driver's best lap and penalty mass.
        Dim q As Integer = 0
        Dim W As Integer = 0
        Dim settings As New System.Xml.XmlReaderSettings
        settings.IgnoreComments = True
        'コメントを無視する
        settings.IgnoreProcessingInstructions = True
        '処理命令を無視する
        settings.IgnoreWhitespace = True
        '空白を無視する
        settings.ProhibitDtd = False
        settings.XmlResolver = Nothing
        'XmlReaderを作成する
        Using reader As System.Xml.XmlReader = _
    System.Xml.XmlReader.Create(FileName, settings)
            '要素を順に読み込む
            Do Until reader.EOF
                reader.Read()
                ' Skips nodes until an element deeper than level 3 is reached. Every Driver start
                ' or end tag passed along the way sets or resets q.
                While Not ((reader.NodeType = System.Xml.XmlNodeType.Element And reader.Depth > 3) Or reader.EOF)
                    reader.Read()
                    If reader.Name = "Driver" Then
                        Select Case reader.NodeType
                            Case System.Xml.XmlNodeType.Element
                                q = 1
                            Case System.Xml.XmlNodeType.EndElement
                                q = 0
                        End Select
                    End If
                End While
                Select Case reader.Name
                    Case "Name"
                        reader.Read()
                        ' Searches the drivers from the last entry down to index 1 by name; W ends
                        ' at 0 when none matches. The following fields are then compared against
                        ' Pl(W).
                        W = Eve.Entry
                        While Not (Eve.Pl(W).Name = reader.Value Or W = 0)
                            W -= 1
                        End While
                        If W > 0 Then q += 1

                    Case "CarType"
                        reader.Read()
                        If reader.Value = Eve.Pl(W).CarName Then q += 1

                    Case "TeamName"
                        reader.Read()
                        If reader.Value = Eve.Pl(W).Team Then q += 1

                    Case "CarNumber"
                        reader.Read()
                        If reader.Value = Eve.Pl(W).CarNumber Then q += 1

                    Case "BestLapTime"
                        If q = 5 Then
                            reader.Read()
                            ' The best lap in seconds is scaled by 10000. Example: "92.5" becomes
                            ' 925000.
                            Eve.Pl(W).QualTime = (CDbl(reader.Value) - 0) * 10000
                        End If

                    Case "PenaltyMass"
                        If q = 5 Then
                            reader.Read()
                            Eve.Pl(W).PMassQ = CDbl(reader.Value) - 0
                        End If

                End Select

            Loop
            'XmlReaderを閉じる
            reader.Close()
        End Using

    End Sub

    Private Sub AddRead_Qual_txt(ByVal FileName As String)

        Dim VehicleMatch As Boolean
        Dim VehicleFound As Boolean
        Dim r As Integer

        ' Words and Words2 start with four placeholder items only so that element 0 can be set to
        ' Nothing on a line without "=" before any split has happened.
        Dim Words As String() = {"111", "222", "333", "444"}
        Dim Words2 As String() = {"111", "222", "333", "444"}
        Dim Chars As Char() = {"="c}
        Dim line As String
        Using reader As New StreamReader(FileName)
            r = 0
            Do
                '1行読込
                line = reader.ReadLine
                '単語分離
                If line Is Nothing Then Exit Do
                If line.Contains("=") Then
                    ' Splits at the first "=" only, so a value that itself contains "=" stays
                    ' whole.
                    Words = line.Split(Chars, 2)
                Else
                    Words(0) = Nothing
                End If
                If Words(0) = "Driver" Then
                    r = 1
                    ' Linear search from driver 1; it stops at the last entry even without a
                    ' match, so the name is checked again below.
                    While Not (Words(1) = Eve.Pl(r).Name Or r >= Eve.Entry)
                        r += 1
                    End While
                    If Words(1) = Eve.Pl(r).Name Then

                        ' Reads the rest of the driver's block until a blank line or the end of
                        ' the file. In that block, a Vehicle line matching the driver's full car
                        ' name enables the BestLap line that follows it.
                        While Not (line = "" Or line = Nothing)
                            line = reader.ReadLine
                            If line IsNot Nothing AndAlso line.Contains("=") Then
                                Words2 = line.Split(Chars, 2)
                            Else
                                Words2(0) = Nothing
                            End If

                            If Words2(0) = "Vehicle" And Words2(1) = Eve.Pl(r).CarFullName Then
                                VehicleMatch = True
                            End If
                            If Words2(0) = "BestLap" And VehicleMatch = True Then
                                ' ChangeTime2Sec converts the lap text to seconds; scaling by
                                ' 10000 keeps the same unit as the XML reader.
                                Eve.Pl(r).QualTime = ChangeTime2Sec(Words2(1)) * 10000
                                VehicleFound = True
                            End If
                        End While
                        ' The match is reset per driver block, so one driver's vehicle cannot
                        ' enable another driver's BestLap.
                        VehicleMatch = False
                    End If


                End If


            Loop While Not line Is Nothing
            reader.Close()
        End Using
    End Sub
    '----------------------------------------------
    Private Sub RaceTab_clear()
        ' Blanks the race tab's text boxes and disables its actions, leaving the tab empty until a
        ' log is loaded there again.
        LogFileNameBox.Text = ""
        TypeBox.Text = ""
        TrackBox.Text = ""
        DateBox.Text = ""
        WinnerBox.Text = ""
        PoleBox.Text = ""
        LapsBox.Text = ""
        Q_Check.Enabled = False
        C_Check.Enabled = False
        Posi_Box.Enabled = False
        Posi_graph.Enabled = False
        Time_graph.Enabled = False
        AddQlog.Enabled = False
        QualFileNameBox.Text = ""
        EditLog.Enabled = False
        F_Check.Enabled = False
        Sector_check.Enabled = False
        R_Check.Enabled = False
        ConvertButton.Enabled = False
        ConvertManual.Enabled = False
    End Sub


    '-------------------------------------------


    Private Sub ReplayLink_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplayLink.CheckedChanged
        ' AppConf mirrors the checkbox, and the replay folder controls are usable only while it is
        ' checked.
        AppConf.AddReplayLink = ReplayLink.Checked
        If AppConf.AddReplayLink Then
            ReplayFolder.Enabled = True
            ReplayFolder_setbutton.Enabled = True
        Else
            ReplayFolder.Enabled = False
            ReplayFolder_setbutton.Enabled = False
        End If
    End Sub

    Private Sub ReplayFolder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplayFolder.TextChanged
        ' AppConf.ReplayFolder follows every edit of the box, including the path set by the folder
        ' dialog.
        AppConf.ReplayFolder = ReplayFolder.Text
    End Sub

    Private Sub ReplayFolder_setbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplayFolder_setbutton.Click

        If ReplayFolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ReplayFolder.Text = ReplayFolderDialog.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Returns the path of the replay copied next to E.OutName, or "" when no replay fits. Only the
    ''' rFactor, GTR2, GTL and GT Legends titles are searched; every other title returns "".
    ''' </summary>
    Friend Function RepSearch(ByVal E As RaceEvent) As String
        Dim ReplayFile As String = ""
        Dim ClosestReplayFullName As String = ""
        Dim ClosestReplayName As String
        Dim ReplayDirInfo As DirectoryInfo
        Dim ReplaysInFolder() As FileInfo
        Dim LatestRaceTime As DateTime

        Dim ReplayFilesInTime As List(Of FileInfo)
        Dim ReplayDiffMinutes As Double

        Dim Driver As Person
        Dim ReplayFileInfo As FileInfo
        Dim ReplayDifMin As Double
        Dim ClosestReplayfileInfo As FileInfo

        Select Case E.Title
            Case "rFactor"
                ReplayFilesInTime = New List(Of FileInfo)
                For Each Driver In E.Pl
                    ' The race end is the latest start-plus-race-time among drivers whose Retire
                    ' is "-". With no such driver, LatestRaceTime stays at DateTime's minimum and
                    ' no replay can fall within the window.
                    If Driver.Retire = "-" AndAlso LatestRaceTime < E.StartDate.AddSeconds(Convert.ToDouble(Driver.RaceTime)) Then
                        LatestRaceTime = E.StartDate.AddSeconds(Convert.ToDouble(Driver.RaceTime))
                    End If
                Next
                ReplayDirInfo = New DirectoryInfo(AppConf.ReplayFolder)
                ReplaysInFolder = ReplayDirInfo.GetFiles("*.vcr", SearchOption.AllDirectories)
                If ReplaysInFolder.Length = 0 Then Return ""
                For Each ReplayFileInfo In ReplaysInFolder
                    ReplayDifMin = ReplayFileInfo.LastWriteTime.Subtract(LatestRaceTime).TotalMinutes
                    ' A replay qualifies when it was last written from 0 up to, but not including,
                    ' 10 minutes after the race end.
                    If ReplayDifMin >= 0 And ReplayDifMin < 10 Then
                        ReplayFilesInTime.Add(ReplayFileInfo)
                    End If
                Next
                Select Case ReplayFilesInTime.Count
                    Case 0 : Return ""
                    Case 1 : ClosestReplayFullName = ReplayFilesInTime(0).FullName
                    ' Starting at 20, above the 10-minute window, means any candidate beats the
                    ' start value, and the smallest gap wins. Example: replays at +3 and +7
                    ' minutes give the +3 one.
                    Case Is > 1 : ReplayDifMin = 20
                        For Each ReplayFileInfo In ReplayFilesInTime
                            ReplayDiffMinutes = ReplayFileInfo.LastWriteTime.Subtract(LatestRaceTime).TotalMinutes
                            If ReplayDiffMinutes < ReplayDifMin Then
                                ClosestReplayFullName = ReplayFileInfo.FullName
                                ReplayDifMin = ReplayDiffMinutes
                            End If
                        Next
                End Select

                ClosestReplayfileInfo = New FileInfo(ClosestReplayFullName)
                ' The copy takes E.OutName with the .vcr extension, so the replay lands beside the
                ' race output. An existing copy is overwritten only when its size differs from the
                ' source.
                ClosestReplayName = Path.ChangeExtension(E.OutName, ".vcr")
                ReplayFile = ClosestReplayName
                If File.Exists(ClosestReplayName) Then
                    Dim outvcrFileInfo As New FileInfo(ClosestReplayName)
                    If outvcrFileInfo.Length <> ClosestReplayfileInfo.Length Then
                        File.Copy(ClosestReplayFullName, ClosestReplayName, True)
                    End If
                Else
                    File.Copy(ClosestReplayFullName, ClosestReplayName, True)
                End If

            Case "GTR2", "GTL", "GT Legends"
                ReplayFilesInTime = New List(Of FileInfo)
                For Each Driver In E.Pl
                    If Driver.Retire = "-" AndAlso LatestRaceTime < E.StartDate.AddSeconds(Convert.ToDouble(Driver.RaceTime)) Then
                        LatestRaceTime = E.StartDate.AddSeconds(Convert.ToDouble(Driver.RaceTime))
                    End If
                Next
                ReplayDirInfo = New DirectoryInfo(AppConf.ReplayFolder)
                ReplaysInFolder = ReplayDirInfo.GetFiles("*.vcr", SearchOption.AllDirectories)
                If ReplaysInFolder.Length = 0 Then Return ""
                For Each ReplayFileInfo In ReplaysInFolder
                    ReplayDiffMinutes = ReplayFileInfo.LastWriteTime.Subtract(LatestRaceTime).TotalMinutes
                    If ReplayDiffMinutes >= 0 And ReplayDiffMinutes < 10 Then
                        ReplayFilesInTime.Add(ReplayFileInfo)
                    End If
                Next
                Select Case ReplayFilesInTime.Count
                    Case 0 : Return ""
                    Case 1 : ClosestReplayFullName = ReplayFilesInTime(0).FullName
                    Case Is > 1 : ReplayDifMin = 20
                        For Each ReplayFileInfo In ReplayFilesInTime
                            ReplayDiffMinutes = ReplayFileInfo.LastWriteTime.Subtract(LatestRaceTime).TotalMinutes
                            If ReplayDiffMinutes < ReplayDifMin Then
                                ClosestReplayFullName = ReplayFileInfo.FullName
                                ReplayDifMin = ReplayDiffMinutes
                            End If
                        Next
                End Select

                ClosestReplayfileInfo = New FileInfo(ClosestReplayFullName)
                ClosestReplayName = Path.ChangeExtension(E.OutName, ".vcr")
                ReplayFile = ClosestReplayName
                If File.Exists(ClosestReplayName) Then
                    Dim outvcrFileInfo As New FileInfo(ClosestReplayName)
                    If outvcrFileInfo.Length <> ClosestReplayfileInfo.Length Then
                        File.Copy(ClosestReplayFullName, ClosestReplayName, True)
                    End If
                Else
                    File.Copy(ClosestReplayFullName, ClosestReplayName, True)
                End If

            Case "GTR"

        End Select

        Return ReplayFile
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim BugDirInfo As DirectoryInfo
        Dim BugFileInfo As FileInfo
        Dim n As Integer
        Dim fiarray As FileInfo()
        Dim SearchPatt As String
        ' Looks for exactly one matching race log in the folder tree; zero or several matches stop
        ' the handler with a message.
        BugDirInfo = New DirectoryInfo("C:\Desktop")
        SearchPatt = "JPN-GTR2-bug_*Race.txt"

        fiarray = BugDirInfo.GetFiles(SearchPatt, SearchOption.AllDirectories)

        If fiarray.Length = 0 Then
            MessageBox.Show("該当ファイルなし", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf fiarray.Length > 1 Then
            MessageBox.Show("該当ファイル複数", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            BugFileInfo = fiarray(0)
        End If

        Clear_Event()
        LogFileNameBox.Text = BugFileInfo.FullName
        ' When ReadLog finds no entries, the handler stops before anything is copied or added to
        ' the series.
        ReadLog(False, True, True, False)
        If Eve.Entry = 0 Then Exit Sub
        Dim COPYLOGFILENAME As String
        If MessageBox.Show(BugFileInfo.FullName + CR + Eve.CourseDiscName + " - " + Eve.StartDate, "RLC", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The copy goes into the folder of the last round's log, with "Race" in the file name
        ' replaced by the course name. An existing file of that name stops the handler.
        COPYLOGFILENAME = String.Format("{0}{1}{2}", Path.GetDirectoryName(Se.LogName(Se.Round)), PS, BugFileInfo.Name.Replace("Race", Eve.CourseDiscName))

        If File.Exists(COPYLOGFILENAME) Then
            MessageBox.Show("既に同名ファイルあり", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        File.Copy(BugFileInfo.FullName, COPYLOGFILENAME, True)

        n = Val(PreRound.Text)
        ' Inserts the copy right after the round being shown, in all three lists at the same
        ' index. Example: with round 3 shown it becomes round 4, and with nothing shown (0) it
        ' becomes round 1.
        Se.LogName.Insert(n + 1, COPYLOGFILENAME)
        Se.LogNameQual.Insert(n + 1, "")
        Se.LogPointRule.Insert(n + 1, "")
        Se.Round += 1
        SaveSFile.ForeColor = Color.Red
        TotalRound.Text = Se.Round

        PreRound.Text = (n + 1).ToString

        SearchPatt = "*.vcr"
        BugDirInfo = New DirectoryInfo(BugFileInfo.DirectoryName)
        fiarray = BugDirInfo.GetFiles(SearchPatt, SearchOption.AllDirectories)
        ' Copies the replay only when the log's folder tree holds exactly one .vcr. It goes to a
        ' ReplayData folder under the path in Form5.TextBox3, named from the race date as yyMMdd
        ' and the course name.
        If fiarray.Length = 1 Then
            BugFileInfo = fiarray(0)
            SearchPatt = String.Format("zbug {0:yyMMdd} {1}.vcr", Eve.StartDate, Eve.CourseDiscName)
            COPYLOGFILENAME = String.Format("{0}ReplayData{1}{2}", Form5.TextBox3.Text, PS, SearchPatt)
            File.Copy(BugFileInfo.FullName, COPYLOGFILENAME, True)
        Else

            MessageBox.Show("リプレイファイルが複数ある", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Beep()
    End Sub

    Private Sub AddQlog_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddQlog.EnabledChanged
        ' The qualifying file box and its label follow AddQlog's enabled state.
        If AddQlog.Enabled Then
            QualFileNameBox.Enabled = True
            Label16.Enabled = True
        Else
            QualFileNameBox.Enabled = False
            Label16.Enabled = False
        End If
    End Sub

    Private Sub SaveFileNameBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFileNameBox.TextChanged
        ' An empty name shows the box in the control colour and disables its label.
        If SaveFileNameBox.Text = "" Then
            SaveFileNameBox.BackColor = Color.FromKnownColor(KnownColor.Control)
            Label2.Enabled = False
        Else
            SaveFileNameBox.BackColor = Color.FromKnownColor(KnownColor.Window)
            Label2.Enabled = True
        End If
    End Sub

    '-----------------------------------------
    ''' <summary>
    ''' Opens the series file named in SFileName_box: the XML form that SaveState writes, or the
    ''' text form that starts with "[RLC Series Data" and holds the same names as Key=value lines. A
    ''' name that does not exist yet starts a new, empty series that is saved there later.
    ''' </summary>
    Friend Sub OpenSeriesFile()
        ' Each list gets its placeholder at index 0 before any Event field is read, so
        ' SetSeriesField's round counting starts at 1.
        Clear_Series()
        Se.FileName = SFileName_box.Text
        Se.LogName.Add("")
        Se.LogNameQual.Add("")
        Se.LogPointRule = New List(Of String)
        Se.LogPointRule.Add("")
        If File.Exists(Se.FileName) Then
            Dim Lines() As String = File.ReadAllLines(Se.FileName)
            If Lines.Length > 0 AndAlso Lines(0).StartsWith("<?xml") Then
                Using XR As Xml.XmlReader = Xml.XmlReader.Create(Se.FileName)
                    Do While XR.Read()
                        ' An element's value attribute is read under the element's name.
                        Dim Key As String = XR.Name
                        Do While XR.MoveToNextAttribute()
                            SetSeriesField(If(XR.Name = "value", Key, XR.Name), XR.Value)
                        Loop
                    Loop
                End Using
            Else
                For Each L As String In Lines
                    ' The text form has one Key=value per line, split at the first "=". Lines
                    ' without "=" are ignored.
                    Dim KV() As String = L.Split("=".ToCharArray, 2)
                    If KV.Length = 2 Then SetSeriesField(KV(0), KV(1))
                Next
            End If
        End If
        SeriesTitle_box.Text = Se.Title
        Path_box.Text = Se.OutFolder
        HTML_box.Text = Se.OutFileName
        For Each C As Control In New Control() {Label32, Label33, Label34, SeriesTitle_box, Path_box, HTML_box, Browse_folder, GroupBox3, Button3, FolderAdd}
            C.Enabled = True
        Next
        TotalRound.Text = Se.Round
        ' Blanking PreRound first makes sure TextChanged fires even if the text was already "1".
        ' The new value is 1 when the series has rounds and 0 when it is empty.
        PreRound.Text = ""
        PreRound.Text = Math.Min(1, Se.Round)
        SaveSFile.ForeColor = SystemColors.ControlText
    End Sub

    ''' <summary>
    ''' One field of a series file. Event starts the next round; its qual and rule follow it.
    ''' </summary>
    Private Sub SetSeriesField(ByVal Key As String, ByVal Value As String)
        ' Keys not listed here, such as the root element's version, are ignored.
        Select Case Key
            Case "Title" : Se.Title = Value
            Case "OutputFolder" : Se.OutFolder = Value
            Case "FileNameHead" : Se.OutFileName = Value
            Case "PointRule"
                Dim PR() As String = Value.Split(","c)
                ' Reads the first 18 comma-separated values into Se.Point; Val turns text that is
                ' not a number into 0.
                For i As Integer = 0 To 17
                    Se.Point(i) = Val(PR(i))
                Next
            Case "retire" : Se.PointforRetire = Value
            Case "Event"
                Se.LogName.Add(Value)
                Se.LogNameQual.Add("")
                Se.LogPointRule.Add("")
                Se.Round += 1
            ' qual and rule apply to the most recently added Event. If they come before any Event,
            ' they land on the placeholder at index 0.
            Case "qual" : Se.LogNameQual(Se.Round) = Value
            Case "rule" : Se.LogPointRule(Se.Round) = Value
        End Select
    End Sub

    ''' <summary>
    ''' Writes the series into SFileName_box's file in the XML form that OpenSeriesFile reads.
    ''' </summary>
    Friend Sub SaveState()
        Dim XWset As New Xml.XmlWriterSettings
        XWset.Indent = True
        XWset.IndentChars = "  "
        Using XW As Xml.XmlWriter = Xml.XmlWriter.Create(SFileName_box.Text, XWset)
            XW.WriteStartElement("RLC_series")
            XW.WriteAttributeString("version", "1.0")
            XW.WriteStartElement("Title")
            XW.WriteAttributeString("value", Se.Title)
            XW.WriteEndElement()
            XW.WriteStartElement("OutputFolder")
            XW.WriteAttributeString("value", Se.OutFolder)
            XW.WriteEndElement()
            XW.WriteStartElement("FileNameHead")
            XW.WriteAttributeString("value", Se.OutFileName)
            XW.WriteEndElement()
            XW.WriteStartElement("PointRule")
            ' The points are written comma-joined, the same format SetSeriesField splits on
            ' reading.
            XW.WriteAttributeString("value", String.Join(",", Se.Point))
            XW.WriteAttributeString("retire", Se.PointforRetire)
            XW.WriteEndElement()
            For i As Integer = 1 To Se.Round
                XW.WriteStartElement("Event")
                ' value is written before qual and rule, so on reading the Event round is created
                ' before its qual and rule are assigned to it.
                XW.WriteAttributeString("value", Se.LogName(i))
                XW.WriteAttributeString("qual", Se.LogNameQual(i))
                XW.WriteAttributeString("rule", Se.LogPointRule(i))
                XW.WriteEndElement()
            Next
            XW.WriteEndElement()
        End Using
        ' The plain text colour clears the unsaved-changes marker.
        SaveSFile.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub SaveSFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSFile.Click
        SaveState()
    End Sub

    Private Sub BrowseSFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseSFile.Click
        If OpenSeriesDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SFileName_box.Text = OpenSeriesDialog.FileName
            OpenSeriesFile()
        End If
    End Sub

    Private Sub Browse_folder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Browse_folder.Click
        If OutFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' OutFolder is joined directly to file names, so it ends with the separator.
            Path_box.Text = OutFolder.SelectedPath
            If Path_box.Text.EndsWith(PS) = False Then Path_box.Text += PS
            Se.OutFolder = Path_box.Text
            SaveSFile.ForeColor = Color.Red
        End If
    End Sub

    Private Sub SFileName_box_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SFileName_box.TextChanged
        ' Saving needs a target file name.
        SaveSFile.Enabled = SFileName_box.Text <> ""
    End Sub

    Private Sub SeriesTitle_box_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeriesTitle_box.TextChanged
        ' Every title edit, including the one made while a series file is opened, marks the series
        ' as changed; OpenSeriesFile clears the marker at its end.
        Se.Title = SeriesTitle_box.Text
        SaveSFile.ForeColor = Color.Red
    End Sub

    Private Sub HTML_box_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTML_box.TextChanged
        Se.OutFileName = HTML_box.Text
        SaveSFile.ForeColor = Color.Red
    End Sub

    Private Sub TotalRound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalRound.TextChanged
        ' Sorting, deduplication, series output and the round group are usable only when at least
        ' one round exists.
        Dim Some As Boolean = Val(TotalRound.Text) > 0
        For Each C As Control In New Control() {Series_out, EventSort, RemoveDouble, GroupBox4}
            C.Enabled = Some
        Next
    End Sub

    ''' <summary>
    ''' Shows round n: its logs, and the track, date, winner, laps and entries that ReadLog finds.
    ''' </summary>
    Private Sub PreRound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreRound.TextChanged
        ' Val of a blank or non-numeric text is 0, which clears the fields and disables Prev.
        Dim n As Integer = Val(PreRound.Text)
        PrevB.Enabled = n > 1
        NextB.Enabled = n < Se.Round
        For Each C As Control In New Control() {PreLogFile, PreQualFile, PreTrack, PreDate, PreWinner, PreLap, PreEntry}
            C.Text = ""
        Next
        ' The range test comes before the list access and short-circuits, so a 0 or out-of-range
        ' round never indexes the list. Setting Checked here raises CheckedChanged but not Click,
        ' so the stored rule is left unchanged.
        EventRule_check.Checked = n >= 1 AndAlso n <= Se.Round AndAlso Se.LogPointRule(n) <> ""
        If n < 1 Or n > Se.Round Then Exit Sub
        PreLogFile.Text = Se.LogName(n)
        PreQualFile.Text = Se.LogNameQual(n)
        If File.Exists(Se.LogName(n)) Then
            LogFileNameBox.Text = Se.LogName(n)
            ReadLog(False, False, True, False)
            If Eve.Entry > 0 Then
                ' The qualifying log is read only after ReadLog has filled Eve's entries that its
                ' times are matched against.
                If Se.LogNameQual(n) <> "" Then AddRead_Qual(Se.LogNameQual(n))
                PreTrack.Text = Eve.CourseFullName
                PreDate.Text = Format(Eve.StartDate, "yyyy.MM/dd")
                ' The winner is the driver at finishing position 1 in Eve.PosFinish.
                PreWinner.Text = Eve.Pl(Eve.PosFinish(1)).Name
                PreLap.Text = Eve.Lap
                PreEntry.Text = Eve.Entry
            End If
            ' The series has taken over Eve, so the race tab is cleared as Series_out does.
            RaceTab_clear()
        End If
    End Sub

    Private Sub PrevB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevB.Click
        ' Changing PreRound triggers its TextChanged handler, which loads and shows the new round.
        PreRound.Text = Val(PreRound.Text) - 1
    End Sub

    Private Sub NextB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextB.Click
        PreRound.Text = Val(PreRound.Text) + 1
    End Sub

    Private Sub PreLogFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreLogFile.TextChanged
        ' Removing the round, adding a qualifying log and giving the round its own rule all need a
        ' round to be shown.
        Dim Shown As Boolean = PreLogFile.Text <> ""
        PreRemove.Enabled = Shown
        AddSQLog.Enabled = Shown
        EventRule_check.Enabled = Shown
        PathBoxColor(PreLogFile, Shown)
    End Sub

    Private Sub PreQualFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreQualFile.TextChanged
        ' Only a qualifying log that has been set can be removed.
        RemoveSQLog.Enabled = PreQualFile.Text <> ""
        PathBoxColor(PreQualFile, RemoveSQLog.Enabled)
    End Sub

    ''' <summary>
    ''' Adds a log as the next round, with the qualifying log that ReadLog found. A log in which
    ''' ReadLog finds fewer than 2 entries is refused, as in Form8.
    ''' </summary>
    Private Sub AddRace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRace.Click
        If AddEventDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        LogFileNameBox.Text = AddEventDialog.FileName
        ReadLog(False, False, True, True)
        If Eve.Entry < 2 Then
            MessageBox.Show("このログはイベントとして登録できません" & CR & "[ " & AddEventDialog.FileName & " ]", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The three lists grow together, keeping index i as round i in all of them.
        Se.LogName.Add(AddEventDialog.FileName)
        Se.LogNameQual.Add(Eve.FileNameQual)
        Se.LogPointRule.Add("")
        Se.Round += 1
        TotalRound.Text = Se.Round
        ' The new round becomes the shown one; this text always changes, since the round count
        ' just grew.
        PreRound.Text = Se.Round
        SaveSFile.ForeColor = Color.Red
    End Sub

    Private Sub PreRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreRemove.Click
        Dim n As Integer = Val(PreRound.Text)
        ' Removes round n from all three lists at once, so later rounds move down one index.
        Se.LogName.RemoveAt(n)
        Se.LogNameQual.RemoveAt(n)
        Se.LogPointRule.RemoveAt(n)
        Se.Round -= 1
        TotalRound.Text = Se.Round
        ' Blanking first forces a refresh even when the number is unchanged. Example: removing
        ' round 2 of 5 shows the new round 2, and removing round 3 of 3 shows round 2.
        PreRound.Text = ""
        PreRound.Text = Math.Min(n, Se.Round)
        SaveSFile.ForeColor = Color.Red
    End Sub

    Private Sub AddSQLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSQLog.Click
        If OpenFileDialog3.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The qualifying log is set for the round currently shown in PreRound.
            Se.LogNameQual(Val(PreRound.Text)) = OpenFileDialog3.FileName
            PreQualFile.Text = OpenFileDialog3.FileName
            SaveSFile.ForeColor = Color.Red
        End If
    End Sub

    Private Sub RemoveSQLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSQLog.Click
        ' An empty qualifying name means the round has no qualifying log.
        Se.LogNameQual(Val(PreRound.Text)) = ""
        PreQualFile.Text = ""
        SaveSFile.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Gives the shown round its own rule, starting from the base rule, or takes it away.
    ''' </summary>
    Private Sub EventRule_check_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EventRule_check.Click
        If EventRule_check.Checked Then
            ' The round's own rule starts as a copy of the base points, in the same comma format
            ' used by SaveState.
            Se.LogPointRule(Val(PreRound.Text)) = String.Join(",", Se.Point)
        Else
            Se.LogPointRule(Val(PreRound.Text)) = ""
        End If
        SaveSFile.ForeColor = Color.Red
    End Sub

    Private Sub EventRule_check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EventRule_check.CheckedChanged
        ' The rule editor is usable only while the round has its own rule.
        Set_EventRule.Enabled = EventRule_check.Checked
    End Sub
End Class
