' Builds a multi-round series from the race logs listed in Se and writes HTML output for it: a
' driver points standings page, and optionally an event list and one results page per round.
' Series_out_Click drives the whole run. It checks that every log exists, reads each log into
' Se.Race (index 0 is a placeholder, so round i sits at index i) and collects the distinct driver
' names, then calls SeriesPoint_calc before make_DriversPoint. That order matters because
' SeriesPoint_calc finds drivers by position in Se.PlayerList, and make_DriversPoint later sorts
' Se.Player so those positions no longer line up. Set_EventRule_Click is separate and lets one
' round's point rule be edited in a dialog.
Imports System.Text
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Set_EventRule_Click _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Set_EventRule.Click

        ' Val turns non-numeric text into 0, so an empty round box selects round 0.
        Dim NowRound As Integer
        NowRound = Val(PreRound.Text)

        Dim tl As Point
        tl = Me.Location
        ' Places the dialog 80 px right of and 50 px below this form's top-left corner.
        tl.X = tl.X + 80
        tl.Y = tl.Y + 50

        Dim PR_backup As String
        ' Kept so the rule string can be compared once the dialog has closed.
        PR_backup = Se.LogPointRule(NowRound)

        ' Form6_1 の取得
        Dim form As Form6_1 = My.Forms.Form6_1

        form.Location = tl
        form.TextBox1.Text = Se.LogName(NowRound)
        form.TextBox2.Text = PreTrack.Text
        form.TextBox3.Text = PreDate.Text

        Dim Poin As String()
        ' The rule string must hold at least 18 comma-separated fields, or the indexing below
        ' throws. Field 0 is the pole value, fields 1 to 16 are finishing places and field 17 is
        ' the fastest-lap value.
        Poin = Se.LogPointRule(NowRound).Split(",".ToCharArray)

        form.Poin1.Text = Poin(1)
        form.Poin2.Text = Poin(2)
        form.Poin3.Text = Poin(3)
        form.Poin4.Text = Poin(4)
        form.Poin5.Text = Poin(5)
        form.Poin6.Text = Poin(6)
        form.Poin7.Text = Poin(7)
        form.Poin8.Text = Poin(8)
        form.Poin9.Text = Poin(9)
        form.Poin10.Text = Poin(10)
        form.Poin11.Text = Poin(11)
        form.Poin12.Text = Poin(12)
        form.Poin13.Text = Poin(13)
        form.Poin14.Text = Poin(14)
        form.Poin15.Text = Poin(15)
        form.Poin16.Text = Poin(16)
        form.PoinF.Text = Poin(17)

        form.PoinP.Text = Poin(0)

        form.Button1.Select()
        form.ShowDialog()
        form = Nothing

        ' Any change to this round's rule string made while the dialog was open turns the
        ' SaveSFile control red to flag it.
        If PR_backup <> Se.LogPointRule(NowRound) Then
            SaveSFile.ForeColor = Color.Red
        End If

    End Sub

#Region "SubRoutine"
    Private Sub Series_out_Click _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Series_out.Click

        ' Start time, used for the elapsed-seconds figure in the final message.
        Dim tb As DateTime = Now
        Dim i As Integer
        Dim j As Integer

        Dim NowName As String
        Dim Message As String

        '全てが未選択ならば中止
        If SO_Event.Checked = False And SO_Point.Checked = False And _
           SO_List.Checked = False Then
            Message = "出力する項目を1つ以上選択してください"
            MessageBox.Show(Message, "RLC", MessageBoxButtons.OK)
            Exit Sub
        End If

        '進捗バー表示リセット
        ProgBar.Value = 0
        ProgBar.Maximum = 100

        '残りタスク数カウント
        i = 0
        ' Counts work units, each of which becomes 10 progress steps. Reading costs one unit per
        ' round, SeriesPoint_calc costs 7 (10+30+10+20 steps), each round page costs 3 (10+20) and
        ' make_DriversPoint costs 3. For example, 4 rounds with only points selected gives 4+7+3 =
        ' 14, so the maximum is 140.
        i = i + Se.Round
        If SO_List.Checked = True Or SO_Point.Checked = True Then
            i = i + 7
        End If
        If SO_Event.Checked = True Then
            i = i + Se.Round * 3
        End If
        If SO_Point.Checked = True Then
            i = i + 3
        End If

        'シリーズリスト作成では結果リストを作らかどうかで、と分ける
        If SO_List.Checked = True Then
            i = i + 2
            If SO_Player.Checked = True Then
                i = i + 4
            End If
            If SO_CarSel.Checked = True Then
                i = i + 2
            End If
        End If

        '進捗表示バー再設定
        ProgBar.Maximum = i * 10

        '読み込むログの確認
        For i = 1 To Se.Round
            ' Every log is checked before any state is cleared, so a missing file stops the run
            ' without discarding earlier series data.
            If File.Exists(Se.LogName(i)) = False Then
                Message = "登録されているレースログが見つかりません" + Chr(13) + _
                          "[ " & Se.LogName(i) & " ]" + Chr(13) + Chr(13) + "処理を中断します"
                MessageBox.Show(Message, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Next

        '変数・配列クリア
        Se.Title = SeriesTitle_box.Text
        Se.OutFileName = HTML_box.Text
        Se.Race = New List(Of RaceEvent)
        ' Placeholder at index 0, so that Se.Race(i) is round i throughout this file.
        Se.Race.Add(New RaceEvent)
        Se.Player = New List(Of SeriesPlayer)
        Se.PlayerList = New List(Of String)
        ' Pl_num tracks Se.Player.Count, and Se.Player is kept in the same order as Se.PlayerList.
        Se.Pl_num = 0

        'レースログ毎の読み込みと参加者リスト作成
        For i = 1 To Se.Round
            LogFileNameBox.Text = Se.LogName(i)
            ' The round's results are read into Eve, and the qualifying log is added only when one
            ' is registered for that round.
            ReadLog(False, False, True, False)
            If Se.LogNameQual(i) <> "" Then
                AddRead_Qual(Se.LogNameQual(i))
            End If
            Se.Race.Add(Eve)
            ProgBar.Increment(5)

            For j = 1 To Eve.Entry
                NowName = Eve.Pl(j).Name
                ' A driver who appears in several rounds is added only once, in order of first
                ' appearance.
                If Se.PlayerList.Contains(NowName) = False Then
                    Se.PlayerList.Add(NowName)
                    Se.Pl_num += 1
                    Se.Player.Add(New SeriesPlayer)
                    Se.Player(Se.Pl_num - 1).Name = NowName
                End If
            Next
            ProgBar.Increment(5)
        Next
        Me.Update()

        'ポイントが必要ならば計算プロシージャ呼び出す
        If SO_List.Checked = True Or SO_Point.Checked = True Then
            ' Totals and statistics are needed by both the standings page and the event list.
            SeriesPoint_calc()
        End If

        If SO_Point.Checked = True Then
            i = 0
            ' If all 18 point values sum to zero, there is no rule to rank by, so the standings
            ' page is skipped.
            For Each j In Se.Point
                i = i + j
            Next
            If i = 0 Then
                MessageBox.Show("ポイントルールが設定されていないのでポイントリザルトは出力できません", _
                                "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                make_DriversPoint() 'ドライバーポイントファイル生成
                ' When the marker file index-point.txt exists in the output folder, the standings
                ' page is also copied to index.html, overwriting any existing copy.
                If File.Exists(Se.OutFolder & "index-point.txt") = True Then
                    File.Copy(Se.OutFolder & Se.OutFileName & ".html", Se.OutFolder & "index.html", True)
                End If
            End If
            Me.Update()
        End If

        If SO_List.Checked = True Then
            make_EventList()    'リザルトリストファイル生成
            ' This runs after the standings copy, so when both marker files exist, index.html ends
            ' up as the event list.
            If File.Exists(Se.OutFolder & "index-event.txt") = True Then
                File.Copy(Se.OutFolder & Se.OutFileName & "_000.html", Se.OutFolder & "index.html", True)
            End If
            Me.Update()
        End If

        If SO_Event.Checked = True Then
            Dim Cd As String

            ' The flag stays set only while the per-round pages are generated, and is cleared
            ' after the loop.
            AppConf.InSeriesTitle = True

            For i = 1 To Se.Round
                ' Eve is pointed at each stored round, because AutoResultCheck and Make_HTML take
                ' no argument naming the race.
                Eve = Se.Race(i)
                Cd = Eve.CourseDiscName
                Cd = Cd.Trim(" "c)
                Cd = Cd.Replace(".", "")
                Cd = Cd.Replace(" ", "_")
                ' The name is built from the course name with outer spaces trimmed, dots removed
                ' and inner spaces turned into underscores. For example, OutFileName "gp", round 3
                ' and course " Lake Ring Int. " give "gp_003_Lake_Ring_Int.html" in the output
                ' folder. make_DriversPoint builds the same name for its date links.
                Eve.OutName = String.Format("{0}{1}_{2:000}_{3}.html", _
                       Se.OutFolder, Se.OutFileName, i, Cd)
                ProgBar.Increment(10)
                AutoResultCheck()
                Make_HTML(True, False)
                ProgBar.Increment(20)
                Me.Update()
            Next

            AppConf.InSeriesTitle = False

        End If

        RaceTab_clear()

        Dim nts As TimeSpan = Now.Subtract(tb)

        '後始末
        Message = String.Format("[ {0} ]{1}にファイルを出力しました (処理時間 {2:0.00}秒)", _
                                Se.OutFolder, Chr(13), nts.TotalSeconds)
        MessageBox.Show(Message, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ProgBar.Value = 0

    End Sub

    ''' <summary>
    ''' Computes per-round and total points, and when the options are checked, also driver
    ''' statistics, award counts and car usage. The results are written into Se.Player and Se.Car
    ''' for the page writers.
    ''' </summary>
    Private Sub SeriesPoint_calc()

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim PlIdx As Integer

        Dim PointRule As String = ""
        ' Saves the base rule as an 18-field comma string, so it can be restored after any round
        ' that has its own rule.
        For i = 0 To 16
            PointRule = PointRule & Se.Point(i).ToString & ","
        Next
        PointRule = PointRule & Se.Point(17).ToString

        If SO_Point.Checked = True Then
            For j = 0 To Se.Pl_num - 1
                With Se.Player(j)
                    .Point = New List(Of Integer)
                    .Win = New List(Of Boolean)
                    ' Each list gets Round+1 entries: index 0 holds the series total and index i
                    ' holds round i.
                    For k = 0 To Se.Round
                        .Point.Add(0)
                        .Win.Add(False)
                    Next
                End With
            Next
        End If

        Se.Car = New List(Of CarSelect)
        Se.Car.Add(New CarSelect)

        Se.CarName = New List(Of String)
        ' Slot 0 in both lists is reserved for the all-cars total, so a car's index in CarName
        ' matches its index in Car.
        Se.CarName.Add("-")

        ProgBar.Increment(10)

        Dim ProgCount As Double = 0.0F
        Dim NowPProg As Integer = 0

        For i = 1 To Se.Round

            '参加者ループ
            Dim Rank As Integer = 0

            '独自ルール採用時には順次適用
            If Se.LogPointRule(i) <> "" Then
                ' A round-specific rule temporarily overwrites Se.Point, and UseSpecialPoint makes
                ' the standings page label its scale as basic.
                Se.UseSpecialPoint = True
                Dim NPR As String()
                NPR = Se.LogPointRule(i).Split(",".ToCharArray)
                For j = 0 To 17
                    Se.Point(j) = Val(NPR(j))
                Next
            End If

            ' Walks the entries in finishing order, because PosFinish(j) gives the index in Pl of
            ' the j-th finisher.
            For j = 1 To Se.Race(i).Entry

                With Se.Race(i).Pl(Se.Race(i).PosFinish(j))

                    ' IndexOf works here because Se.Player has not been sorted yet and still
                    ' matches Se.PlayerList position for position.
                    PlIdx = Se.PlayerList.IndexOf(.Name)

                    Se.Player(PlIdx).Num_Part += 1

                    If SO_Point.Checked = True Then
                        '決勝ポイント
                        If Se.PointforRetire = True And .Retire <> "-" Then
                            Se.Player(PlIdx).Point(i) = Se.Point(16)
                        Else
                            Rank += 1
                            ' 16th place and every place below it share Point(16).
                            If Rank > 16 Then Rank = 16
                            Se.Player(PlIdx).Point(i) = Se.Point(Rank)
                        End If

                        'ポールポイント
                        If Se.Race(i).Qual = True And _
                           .PosQual = 1 Then
                            Se.Player(PlIdx).Point(i) += Se.Point(0)
                        End If

                        'ファステストラップポイント
                        If .PosBestlap = 1 Then
                            Se.Player(PlIdx).Point(i) += Se.Point(17)
                        End If

                        'Win登録
                        If .PosFinish = 1 Then
                            Se.Player(PlIdx).Win(i) = True
                        End If

                        'トータルポイント登録
                        Se.Player(PlIdx).Point(0) += Se.Player(PlIdx).Point(i)

                    End If

                    If SO_List.Checked = True Then
                        If SO_Player.Checked = True Then
                            Se.Player(PlIdx).Num_Lap += .Run
                            Se.Player(PlIdx).Num_FullLap += Se.Race(i).Lap
                            ' A value of 0 means "not set yet", so the first round's qualifying
                            ' position is always taken.
                            If Se.Player(PlIdx).Qual_High = 0 Or _
                               Se.Player(PlIdx).Qual_High > .PosQual Then
                                Se.Player(PlIdx).Qual_High = .PosQual
                            End If
                            Se.Player(PlIdx).Qual_Total += .PosQual
                            If Se.Player(PlIdx).Race_High = 0 Or _
                               Se.Player(PlIdx).Race_High > .PosFinish Then
                                Se.Player(PlIdx).Race_High = .PosFinish
                            End If
                            Se.Player(PlIdx).Race_Total += .PosFinish
                            If .Retire = "-" Then
                                Se.Player(PlIdx).Race_Total_Noretire += .PosFinish
                                Se.Player(PlIdx).Num_Finish += 1
                            End If
                            ' Distance is the track length multiplied by the laps the driver
                            ' actually ran.
                            Se.Player(PlIdx).RunLength += Se.Race(i).TrackLength * .Run
                        End If

                        '各賞回数
                        If SO_Point.Checked = True Then
                            'AutoGran賞
                            If .PosQual = 1 And Se.Race(i).Qual = True Then
                                Se.Player(PlIdx).AG_Pole += 1
                            End If
                            If .PosFinish = 1 Then
                                Se.Player(PlIdx).AG_Win += 1
                            End If
                            ' Positions 1 to 3 count as a podium.
                            If .PosFinish < 4 Then
                                Se.Player(PlIdx).AG_Top3 += 1
                            End If
                            If .PosBestlap = 1 Then
                                Se.Player(PlIdx).AG_Fastest += 1
                            End If
                        End If

                        '車種利用統計
                        If SO_CarSel.Checked = True Then
                            If Se.CarName.Contains(.CarName) = False Then
                                Se.CarName.Add(.CarName)
                                Se.Car.Add(New CarSelect)
                                Se.Car(Se.Car.Count - 1).Name = .CarName
                            End If
                            ' Each use counts toward both the car's own slot and the overall slot
                            ' 0, and the driver's round points are credited the same way.
                            k = Se.CarName.IndexOf(.CarName)
                            Se.Car(k).Num_Select += 1
                            Se.Car(0).Num_Select += 1   '総合
                            If SO_Point.Checked = True Then
                                Se.Car(k).Num_GetPoint += Se.Player(PlIdx).Point(i)
                                Se.Car(0).Num_GetPoint += Se.Player(PlIdx).Point(i)
                            End If
                        End If

                    End If

                End With

            Next

            'ポイントルール回復
            If Se.LogPointRule(i) <> "" Then
                Dim NPR As String()
                ' Restores the base rule, so the next round without its own rule scores with the
                ' series defaults.
                NPR = PointRule.Split(",".ToCharArray)
                For j = 0 To 17
                    Se.Point(j) = Val(NPR(j))
                Next
            End If

            ' Adds 30/Round to the progress counter, and the bar moves at most one step per round
            ' when the whole-number part grows.
            ProgCount = ProgCount + 30 / Se.Round
            If NowPProg < Int(ProgCount) Then
                ProgBar.Increment(1)
                NowPProg = ProgCount
            End If

        Next

        ProgBar.Increment(10)

        ProgBar.Increment(20)

    End Sub

    ''' <summary>
    ''' Writes the standings page: a header, a points table with one row per scoring driver and one
    ''' cell per round, a point-scale table and a footer. A trailing placeholder race is appended to
    ''' Se.Race so that code comparing each round with the next one has an element to read after the
    ''' last round.
    ''' </summary>
    Private Sub make_DriversPoint()

        '決勝ポイント順に並べ替え
        Se.Player.Sort(AddressOf Module2.CompareDriversRank)
        Dim Namelist As New List(Of String)
        ' Race 0 needs a NameList because the cell test further down uses Or, which is not
        ' short-circuited, so Se.Race(0).NameList is read even when k is 0.
        Se.Race(0).NameList = Namelist

        Dim BufRace As RaceEvent

        Dim tsp As TimeSpan
        Dim Isp As String

        Dim sheet As New StringBuilder(2048)
        Dim temp As String
        Dim InSmallerSpan As Integer
        Dim HeatFlag As Boolean
        Dim NowHeat As Integer

        Dim OutSeriesFile As String
        Dim buf As String
        Dim RaceSession As String

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim Rank As Integer

        Dim NowWrite As String
        Dim NowPoint As String

        'シリーズHTMLファイル
        OutSeriesFile = Se.OutFolder & Se.OutFileName & ".html"

        '出力ファイル作成用オブジェクト生成
        Using sw As New IO.StreamWriter(OutSeriesFile)

            ' CR is set to the writer's newline and used by every string built below.
            CR = sw.NewLine
            Dim NowWrites As String = ""

            If HT = 4 Then
                NowWrites = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">" & CR
                NowWrites = NowWrites & "<html lang=""ja"">" & CR & CR

                NowWrites = NowWrites & "<head>" & CR
                NowWrites = NowWrites & "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & CR
                NowWrites = NowWrites & "<meta http-equiv=""Content-Language"" content=""en"">" & CR
                NowWrites = NowWrites & "<meta http-equiv=""Content-Style-Type"" content=""text/css"">" & CR
                NowWrites = NowWrites & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"">" & CR
            Else
                NowWrites = NowWrites & "<?xml version=""1.0"" encoding=""UTF-8""?>" & CR
                NowWrites = NowWrites & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & CR
                NowWrites = NowWrites & "<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""ja"">" & CR & CR

                NowWrites = NowWrites & "<head>" & CR
                NowWrites = NowWrites & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"" />" & CR
            End If
            Dim TmpTitle = Se.Title
            ' Tags are removed for the title element only, while h1 keeps the markup. A "<"
            ' without a ">" after it is written as &lt;.
            TmpTitle = RegularExpressions.Regex.Replace(TmpTitle, "<[^>]*>", "").Replace("<", "&lt;")
            NowWrites = NowWrites & String.Format("<title>{0}</title>", TmpTitle) & CR
            NowWrites = NowWrites & String.Format("<link rel=""stylesheet"" type=""text/css"" href=""{0}"" />", Se.Race(1).CSSName) & CR

            NowWrites = NowWrites & "</head>" & CR & CR

            NowWrites = NowWrites & "<body id=""SERIES"">" & CR
            NowWrites = NowWrites & String.Format("<h1>{0}</h1>", Se.Title) & CR & CR

            If HT = 4 Then
                ' When HT is 4, XHTML self-closing " />" endings are rewritten as ">".
                NowWrites = NowWrites.Replace(" />", ">")
            End If

            sw.Write(NowWrites)

            If SO_List.Checked = True Then
                sw.WriteLine("<p><a href=""{0}_000.html"">-&gt;Event List</a></p>", Se.OutFileName)
            End If

            NowWrites = "<h2>Driver Standings</h2>" & CR
            NowWrites = NowWrites & "<table summary=""Drivers Point Standings"" id=""POINT_RESULTS"">" & CR
            NowWrites = NowWrites & "  <colgroup>" & CR
            NowWrites = NowWrites & "    <col class=""col_posi"" />" & CR
            NowWrites = NowWrites & "    <col class=""col_name"" />" & CR
            NowWrites = NowWrites & "    <col class=""col_tota"" />" & CR
            NowWrites = NowWrites & "    <col class=""col_poin"" span=""" & Se.Round.ToString & """ />" & CR
            NowWrites = NowWrites & "  </colgroup>" & CR
            NowWrites = NowWrites & "  <thead>" & CR
            NowWrites = NowWrites & "    <tr class=""t_head"">" & CR
            NowWrites = NowWrites & "      <td rowspan=""2"">Pos</td>" & CR
            NowWrites = NowWrites & "      <td rowspan=""2"">Driver Name</td>" & CR
            NowWrites = NowWrites & "      <td rowspan=""2"">Total<br />Point</td>" & CR

            If HT = 4 Then
                NowWrites = NowWrites.Replace(" />", ">")
            End If

            sw.Write(NowWrites)

            'ヘッダー部作成

            temp = ""

            InSmallerSpan = 1

            '出力コース名設定
            BufRace = New RaceEvent
            ' Gives Se.Race(Round + 1) an element, because the course and date comparisons with
            ' the next race read it even on the last round.
            Se.Race.Add(BufRace)

            ProgBar.Increment(10)

            For i = 1 To Se.Round
                temp = "      <td"

                'レース名作成
                If Se.Race(i).CourseDiscName = Se.Race(i + 1).CourseDiscName And i < Se.Round Then
                    InSmallerSpan += 1
                Else
                    If InSmallerSpan = 1 Then
                        temp = temp & ">"
                    Else
                        temp = temp & String.Format(" colspan=""{0}"">", InSmallerSpan)
                    End If

                    NowPoint = Se.Race(i).CourseDiscName
                    ' Only this course name is changed, to mixed case, for display.
                    NowPoint = NowPoint.Replace("ANDERSTORP", "Anderstorp")
                    temp = temp & NowPoint & "</td>"
                    sw.WriteLine(temp)
                    InSmallerSpan = 1
                End If

            Next

            sw.WriteLine("    </tr>")
            sw.WriteLine("    <tr class=""t_head"">")

            temp = ""
            NowHeat = 0
            HeatFlag = False
            sheet.Clear()


            'ラウンド数分ループ
            For i = 1 To Se.Round
                temp = String.Format("{0:M/d}", Se.Race(i).StartDate)

                'Heatナンバリングの為、同日のレースかどうかを認識する＊訂正
                '次のレースとの時間差(5hr未満だったら)
                tsp = Se.Race(i + 1).StartDate.Subtract(Se.Race(i).StartDate)
                ' HeatFlag is set while the next round starts under 5 hours later at the same
                ' course. NowHeat keeps counting until the run ends. For example, three same-day
                ' sessions at one course are labeled Heat1, Heat2 and Heat3, and the counter then
                ' resets.
                If tsp.TotalHours < 5 And i < Se.Round Then
                    If Se.Race(i).CourseDiscName = Se.Race(i + 1).CourseDiscName Then '同じサーキットだったら
                        HeatFlag = True
                    End If
                End If
                If HeatFlag = True Then
                    NowHeat += 1
                End If
                If tsp.TotalHours < 5 And Se.Race(i).CourseDiscName = Se.Race(i + 1).CourseDiscName Then
                Else
                    HeatFlag = False
                End If


                '次のラウンドの計測開始日時と5時間以下＆同サーキットなら HeatN 追加
                If NowHeat > 0 Then
                    temp = String.Format("{0:M/d}<br />Heat{1}", Se.Race(i).StartDate, NowHeat)
                End If

                If HeatFlag = False Then
                    NowHeat = 0
                End If

                'イベント名用バッファ作成
                Isp = Se.Race(i).CourseDiscName
                Isp = Isp.Trim(" "c)
                Isp = Isp.Replace(".", "")
                Isp = Isp.Replace(" ", "_")
                ' Rebuilds the same per-round file name that Series_out_Click uses, without the
                ' folder, so each date cell links to that round's page.
                Isp = String.Format("{0}_{1:000}_{2}.html", Se.OutFileName, i, Isp)

                '日付タグ作成
                temp = String.Format("<a href=""{0}"">{1}</a>", Isp, temp)

                ' The date row is kept in sheet so it can be repeated in the table footer.
                sheet.Append(String.Format("      <td>{0}</td>", temp) & CR)

            Next

            sheet.Append("    </tr>" & CR)


            NowWrites = sheet.ToString
            If HT = 4 Then
                NowWrites = NowWrites.Replace(" />", ">")
            End If
            sw.Write(NowWrites)

            sw.WriteLine("  </thead>")

            '表示するドライバーポイントのインデックス
            k = Se.Player.Count - 1
            ' Finds the last entry in Se.Player with a positive total. Entries after it are not
            ' written, and k ends at -1 when nobody has scored.
            While k >= 0
                If Se.Player(k).Point(0) > 0 Then Exit While
                k -= 1
            End While

            '　　ラウンドが長いときはfootを設定
            If k > 29 Then
                RaceSession = "  <tfoot>" & CR
                RaceSession = RaceSession & "    <tr class=""t_head"">" & CR
                RaceSession = RaceSession & "      <td colspan=""3""></td>" & CR
                RaceSession = RaceSession & sheet.ToString
                RaceSession = RaceSession & "  </tfoot>" & CR
                sw.Write(RaceSession)
            End If

            ProgBar.Increment(10)

            '　　テーブルボディ
            sw.WriteLine("  <tbody>")

            ' The upper bound k is read once when the loop starts, so reusing k as the inner loop
            ' variable below does not change the row count.
            For j = 0 To k

                With Se.Player(j)

                    RaceSession = ""
                    ' Tied totals share the rank of the first driver with that total. For example,
                    ' totals 50, 40, 40, 30 are shown as 1, 2, 2, 4.
                    Rank = j
                    'ランクタイ処理
                    If j > 1 Then
                        Do Until .Point(0) <> Se.Player(Rank - 1).Point(0) Or Rank = 2
                            Rank = Rank - 1
                        Loop
                    End If
                    If Rank = 2 And .Point(0) = Se.Player(1).Point(0) Then
                        Rank = 1
                    End If

                    'ドライバー1行
                    RaceSession = RaceSession & String.Format("    <tr class=""{0}"">", module1.oe(j + 1)) & CR
                    RaceSession = RaceSession & String.Format("      <td>{0}</td>", Rank + 1) & CR
                    RaceSession = RaceSession & String.Format("      <td class=""left"">{0}</td>", .NameSafe) & CR

                    'レース別ポイントセル
                    For k = 0 To Se.Round
                        NowWrite = ""
                        NowPoint = ""
                        ' A round win is marked with the "top" class.
                        If k > 0 And .Win(k) = True Then
                            NowWrite = " class=""top"""
                        End If
                        ' A round cell stays blank when the driver's name is not in that race's
                        ' NameList. The total cell (k = 0) is always filled.
                        If k = 0 Or Se.Race(k).NameList.Contains(.Name) = True Then
                            NowPoint = .Point(k).ToString("0")
                        End If

                        RaceSession = RaceSession & String.Format("      <td{0}>{1}</td>", NowWrite, NowPoint) & CR

                    Next
                    RaceSession = RaceSession & "    </tr>" & CR

                    sw.Write(RaceSession)

                End With
            Next

            sw.WriteLine("  </tbody>")
            NowWrites = "</table>" & CR
            NowWrites = NowWrites & "<p>When the date part is clicked, details of the race are displayed.</p>"

            If Se.UseSpecialPoint = True Then
                NowPoint = CR & "<h2>Point scale(basic)</h2>" & CR
            Else
                NowPoint = CR & "<h2>Point scale</h2>" & CR
            End If
            NowPoint = NowPoint & "<table summary=""Point scale"">" & CR
            NowPoint = NowPoint & "  <thead>" & CR
            NowPoint = NowPoint & "    <tr class=""head"">" & CR
            NowPoint = NowPoint & "      <td>Condition</td>" & CR
            NowPoint = NowPoint & "      <td>Point awarded</td>" & CR
            NowPoint = NowPoint & "    </tr>" & CR
            NowPoint = NowPoint & "  </thead>" & CR
            NowPoint = NowPoint & "  <tbody>" & CR

            Dim EndPlaceFinish As Integer

            EndPlaceFinish = 16
            ' Walks up from place 15 while each place pays the same as Point(16), to find where
            ' the "other" value starts. For example, with 10,8,6,5,4,3,2,1 for places 1 to 8 and 0
            ' from place 9 on, EndPlaceFinish becomes 9, so places 1 to 8 get their own rows.
            For i = 15 To 1 Step -1
                If Se.Point(16) = Se.Point(i) AndAlso _
                   EndPlaceFinish = (i + 1) Then EndPlaceFinish = i
            Next

            k = 0
            For i = 1 To EndPlaceFinish - 1
                If Se.Point(i) <> 0 OrElse Se.Point(16) <> 0 Then
                    k += 1
                    ' Row labels come from the count of rows written so far, and that same count
                    ' drives the alternating row class.
                    Select Case k
                        Case 1
                            buf = "Race leader"
                        Case 2
                            buf = "Finish 2nd"
                        Case 3
                            buf = "Finish 3rd"
                        Case Else
                            buf = String.Format("Finish {0}th", k)
                    End Select
                    NowPoint += (String.Format("    <tr class=""{1}"">{0}", CR, module1.oe(k)))
                    NowPoint += (String.Format("      <td>{1}</td>{0}", CR, buf))
                    NowPoint += (String.Format("      <td>{1}</td>{0}", CR, Se.Point(i)))
                    NowPoint = NowPoint & "    </tr>" & CR
                End If
            Next

            ' Places from EndPlaceFinish onward are shown as one "Finish other" row, but only when
            ' that value is positive.
            If Se.Point(16) > 0 Then
                k += 1
                NowPoint += (String.Format("    <tr class=""{1}"">{0}", CR, module1.oe(k)))
                NowPoint += (String.Format("      <td>Finish other</td>{0}", CR))
                NowPoint += (String.Format("      <td>{1}</td>{0}", CR, Se.Point(16)))
                NowPoint = NowPoint & "    </tr>" & CR
            End If

            If Se.Point(0) > 0 Then
                k += 1
                NowPoint += (String.Format("    <tr class=""{1}"">{0}", CR, module1.oe(k)))
                NowPoint += (String.Format("      <td>Pole Position</td>{0}", CR))
                NowPoint += (String.Format("      <td>{1}</td>{0}", CR, Se.Point(0)))
                NowPoint = NowPoint & "    </tr>" & CR
            End If

            If Se.Point(17) > 0 Then
                k += 1
                NowPoint += (String.Format("    <tr class=""{1}"">{0}", CR, module1.oe(k)))
                NowPoint += (String.Format("      <td>Fastest Lap</td>{0}", CR))
                NowPoint += (String.Format("      <td>{1}</td>{0}", CR, Se.Point(17)))
                NowPoint = NowPoint & "    </tr>" & CR
            End If

            NowPoint = NowPoint & "  </tbody>" & CR
            NowPoint = NowPoint & "</table>" & CR

            If OutSeriesFile.StartsWith("\\fileserver.example\share\http\RaceResult") Then
                NowPoint = NowPoint & "<script type=""text/javascript"" src=""../../acc10.js""></script>" & CR
            End If

            Dim RV As System.Version = My.Application.Info.Version
            ' The application's major.minor.build version goes into an HTML comment in the page
            ' footer.
            NowPoint = NowPoint & "<!-- this HTML generated by RaceLog Converter version." & _
                       CStr(RV.Major) & "." & CStr(RV.Minor) & "." & CStr(RV.Build) & " -->" & CR

            NowPoint = NowPoint & "</body>" & CR
            NowPoint = NowPoint & "</html>" & CR

            NowWrites = NowWrites & NowPoint

            If HT = 4 Then
                temp = temp.Replace(" />", ">")
            End If
            sw.Write(NowWrites)
            sw.Close()

        End Using

        ProgBar.Increment(10)

    End Sub


#End Region

End Class
