' Builds the HTML fragments of a race report from the shared Eve event data: a summary table, a
' qualifying or starting-grid table, a race results table and a fastest lap table, each returned
' as one string. make_Qualify, make_Final and make_Bestlap each sort Eve.Pl in place with their
' own comparer and then read it by index 1 to Eve.Entry, so row order and what Pl(1) means depend
' on the most recent sort. make_RaceSummary does not sort; it finds its leaders through
' Eve.PosFinish, Eve.PosQual and Eve.PosBestlap. Car and team text goes through HtmlText, times
' through GetTimeString with the game title, and several columns switch on Eve.Title.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " RaceSummary "
    ''' <summary>
    ''' Builds the SUMMARY table. FT_Str fills {0} with the cell content and {1} with an optional
    ''' attribute; passing Nothing for {1} makes String.Format insert an empty string, so the cell
    ''' is a plain &lt;td&gt;.
    ''' </summary>
    Private Function make_RaceSummary() As String
        Dim FT_Str As String = "    <td{1}>{0}</td>" & CR
        Dim FT_Right As String = " class=""right"""
        Dim ST As String
        Dim ST2 As String
        ST = "<table id=""SUMMARY"" summary=""Summary"">" & CR
        ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty string, so
        ' the Mod row is skipped when the name is null and when it is empty.
        If Eve.MODName <> Nothing Then
            ST += "  <tr>" & CR
            ST += "    <td>Mod</td>" & CR
            ST += String.Format("    <td colspan=""4"">{0}</td>", HtmlText(Eve.MODName))
            ST += "  </tr>" & CR
        End If
        ST += "  <tr>" & CR
        ST += "    <td>Track</td>" & CR
        ST += String.Format("    <td colspan=""4"">{0}", HtmlText(Eve.CourseFullName))
        ' The length is shown only when positive; with the #,###,##0 format, 5793 becomes "5,793m
        ' / Lap", with the group separator taken from the current culture.
        If Eve.TrackLength > 0 Then
            ST += String.Format("<br />{0:#,###,##0}m / Lap", Eve.TrackLength)
        End If
        ST += "</td>" & CR
        ST += "  </tr>" & CR
        ' The race settings row exists only for rFactor. A zero tire or fuel rate prints "None",
        ' and any other value prints as a multiplier, so RateTire 2 gives "x2". Damage prints as a
        ' percentage instead.
        If Eve.Title = "rFactor" Then
            ST2 = "    <td colspan=""4"">Tire wear: "
            If Eve.RateTire = 0 Then
                ST2 += "None"
            Else
                ST2 += "x" & CStr(Eve.RateTire)
            End If
            ST2 += ", Fuel use: "
            If Eve.RateFuel = 0 Then
                ST2 += "None"
            Else
                ST2 += "x" & CStr(Eve.RateFuel)
            End If
            ST2 += "<br />Damage Rate: "
            If Eve.RateDamage = 0 Then
                ST2 += "None"
            Else
                ST2 += CStr(Eve.RateDamage) & "%"
            End If
            ST2 += ", Mechanical Fail: " & Eve.RateMechFail_s
            ST2 += "</td>" & CR
            ST += "  <tr>" & CR
            ST += "    <td>Race Setting</td>" & CR
            ST += ST2
            ST += "  </tr>" & CR
        End If
        ST += "  <tr>" & CR
        ST += "    <td>Race Start</td>" & CR
        ST += String.Format("    <td colspan=""4"">{0:yyyy.MM/dd %-HH:mm}</td>", Eve.StartDate) & CR
        ST += "  </tr>" & CR
        ' The race leader row reads the entry that Eve.PosFinish(1) points to, not whatever is
        ' first in the list after an earlier sort.
        With Eve.Pl(Eve.PosFinish(1))
            ST += "  <tr>" & CR
            ST += String.Format(FT_Str, "Race Leader", Nothing)
            ST += String.Format(FT_Str, .NameSafe, Nothing)
            ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
            ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
            ST += String.Format(FT_Str, GetTimeString(.RaceTime, Eve.Title), FT_Right)
            ST += "  </tr>" & CR
        End With
        ' The qualify leader row appears only when the event had a qualifying session.
        If Eve.Qual Then
            With Eve.Pl(Eve.PosQual(1))
                ST += "  <tr>" & CR
                ST += String.Format(FT_Str, "Qualify Leader", Nothing)
                If Eve.Qual Then
                    ST += String.Format(FT_Str, .NameSafe, Nothing)
                    ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
                    ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
                    ' With FakeQual the leader's name is shown but the time cell is a centred
                    ' dash.
                    If Eve.FakeQual Then
                        ST += "    <td class=""center"">-</td>" & CR
                    Else
                        ' QualTime is divided by 10000 before it goes to GetTimeString, the same
                        ' scaling make_Qualify applies. RaceTime and BestTime are passed as they
                        ' are.
                        ST += String.Format(FT_Str, GetTimeString(CDec(.QualTime / 10000), Eve.Title), FT_Right)
                    End If
                Else
                    ST += "    <td colspan=""4"" class=""center"">-</td>" & CR
                End If
                ST += "  </tr>" & CR
            End With
        End If
        With Eve.Pl(Eve.PosBestlap(1))
            ST += "  <tr>" & CR
            ST += String.Format(FT_Str, "Fastest Lap", Nothing)
            ST += String.Format(FT_Str, .NameSafe, Nothing)
            ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
            ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
            ST += String.Format(FT_Str, GetTimeString(.BestTime, Eve.Title), FT_Right)
            ST += "  </tr>" & CR
        End With
        ' For rFactor, three similar scans look over every lap of every entry for the fastest time
        ' in each sector.
        If Eve.Title = "rFactor" Then
            Dim i As UInteger
            Dim j As UInteger
            Dim b As UInteger
            Dim ti As Double
            ' ti starts at a very large value so the first real time beats it, and b = 0 means
            ' that no entry has been chosen yet.
            ti = 999999999999.0
            b = 0
            For i = 1 To Eve.Entry
                With Eve.Pl(i)
                    If .Run > 0 Then
                        For j = 1 To .Run
                            ' Zero sector times and laps flagged as Shortcut are skipped. Because
                            ' the comparison is strict, on a tie the entry with the lower index
                            ' keeps the record.
                            If .TimeS1(j) < ti And .TimeS1(j) <> 0 And Not .Shortcut(j) Then
                                b = i
                                ti = .TimeS1(j)
                            End If
                        Next j
                    End If
                End With
            Next i
            ' A row is written only if some lap had a usable sector 1 time; otherwise the row is
            ' left out.
            If b > 0 And ti < 999999999999.0 Then
                With Eve.Pl(b)
                    ST += "  <tr>" & CR
                    ST += String.Format(FT_Str, "&nbsp;Sector1 Fastest", Nothing)
                    ST += String.Format(FT_Str, .NameSafe, Nothing)
                    ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
                    ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
                    ST += String.Format(FT_Str, GetTimeString(CDec(ti), Eve.Title), FT_Right)
                    ST += "  </tr>" & CR
                End With
            End If
            ' Resetting ti and b is needed here; without it, sector 2 times would be compared
            ' against the sector 1 minimum, and a stale b could still point to the sector 1
            ' holder.
            ti = 999999999999.0
            b = 0
            For i = 1 To Eve.Entry
                With Eve.Pl(i)
                    If .Run > 0 Then
                        For j = 1 To .Run
                            If .TimeS2(j) < ti And .TimeS2(j) <> 0 And Not .Shortcut(j) Then
                                b = i
                                ti = .TimeS2(j)
                            End If
                        Next j
                    End If
                End With
            Next i
            If b > 0 And ti < 999999999999.0 Then
                With Eve.Pl(b)
                    ST += "  <tr>" & CR
                    ST += String.Format(FT_Str, "&nbsp;Sector2 Fastest", Nothing)
                    ST += String.Format(FT_Str, .NameSafe, Nothing)
                    ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
                    ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
                    ST += String.Format(FT_Str, GetTimeString(CDec(ti), Eve.Title), FT_Right)
                    ST += "  </tr>" & CR
                End With
            End If
            ' Resets ti and b again before the sector 3 scan, for the same reason.
            ti = 999999999999.0
            b = 0
            For i = 1 To Eve.Entry
                With Eve.Pl(i)
                    If .Run > 0 Then
                        For j = 1 To .Run
                            If .TimeS3(j) < ti And .TimeS3(j) <> 0 And Not .Shortcut(j) Then
                                b = i
                                ti = .TimeS3(j)
                            End If
                        Next j
                    End If
                End With
            Next i
            If b > 0 And ti < 999999999999.0 Then
                With Eve.Pl(b)
                    ST += "  <tr>" & CR
                    ST += String.Format(FT_Str, "&nbsp;Sector3 Fastest", Nothing)
                    ST += String.Format(FT_Str, .NameSafe, Nothing)
                    ST += String.Format(FT_Str, HtmlText(.CarName), Nothing)
                    ST += String.Format(FT_Str, HtmlText(.Team), Nothing)
                    ST += String.Format(FT_Str, GetTimeString(CDec(ti), Eve.Title), FT_Right)
                    ST += "  </tr>" & CR
                End With
            End If
        End If
        ST += "</table>" & CR & CR
        Return ST
    End Function
#End Region


    ''' <summary>
    ''' Builds the QUALIFYING block. With a qualifying session, entries are sorted by qualify order.
    ''' Without one, rFactor events sort by grid position and other titles by ID.
    ''' </summary>
    Private Function make_Qualify() As String
        Dim i As Integer
        Dim isGrid As Boolean = False

        If Eve.Qual Then
            Eve.Pl.Sort(AddressOf ComparePlQualID)
        Else
            If Eve.Title = "rFactor" Then
                Eve.Pl.Sort(AddressOf ComparePlGridPosID)
                ' isGrid becomes true if any entry has a positive PMass, and that adds the Weight
                ' column to both the header and the rows.
                For i = 1 To Eve.Entry
                    If Eve.Pl(i).PMass > 0 Then isGrid = True
                Next i
            Else
                Eve.Pl.Sort(AddressOf ComparePlID)
            End If
        End If
        Dim Cont As String = ""
        Dim str As String
        Cont += "<div id=""QUALIFYING"">" & CR
        ' rFactor without qualifying gets the "Starting Grid" heading. Every other case is titled
        ' as qualifying results.
        If Eve.Title = "rFactor" And Not Eve.Qual Then
            Cont += "<h2>Starting Grid</h2>" & CR
        Else
            Cont += "<h2>Qualifying Results</h2>" & CR
        End If
        ' The table background image comes from the first entry after the sort. It is used only
        ' when Advance is checked and getCarPath returns a non-empty path.
        If Advance.Checked Then
            str = getCarPath(Eve.Title, Eve.Pl(1).CarFullName, Eve.Pl(1).Team)
        Else
            str = ""
        End If
        If str <> "" Then
            str = String.Format(" style=""background-image:url('{0}')""", str)
        End If
        Cont += String.Format("<table summary=""Qualifying""{0}>", str) & CR
        Cont += "  <thead>" & CR
        ' With qualifying, the header has two rows, and Gap spans two sub-columns, Sec and %.
        ' Without it, the header is a single row.
        If Eve.Qual Then
            Cont += "    <tr class=""t_head"">" & CR
            Cont += "      <td rowspan=""2"">Pos</td>" & CR
            Cont += "      <td rowspan=""2"">Driver</td>" & CR
            Cont += "      <td rowspan=""2"">Car</td>" & CR
            ' GT Legends drops the Team column. The body makes the same check, so the cells stay
            ' aligned with the header.
            If Eve.Title <> "GT Legends" Then
                Cont += "      <td rowspan=""2"">Team</td>" & CR
            End If
            Cont += "      <td rowspan=""2"" class=""center"">Time</td>" & CR
            Cont += "      <td colspan=""2"" class=""center"">Gap</td>" & CR
            Cont += "    </tr>" & CR
            Cont += "    <tr class=""t_head"">" & CR
            Cont += "      <td class=""center"">Sec</td>" & CR
            Cont += "      <td class=""center"">%</td>" & CR
            Cont += "    </tr>" & CR
        Else
            Cont += "    <tr class=""t_head"">" & CR
            Cont += "      <td>Pos</td>" & CR
            Cont += "      <td>Driver</td>" & CR
            Cont += "      <td>Car</td>" & CR
            If Eve.Title <> "GT Legends" Then
                Cont += "      <td>Team</td>" & CR
            End If
            If isGrid = True Then
                Cont += "      <td>Weight</td>" & CR
            End If
            Cont += "    </tr>" & CR
        End If
        Cont += "  </thead>" & CR
        Cont += "  <tbody>" & CR
        With Eve
            For i = 1 To .Entry
                With .Pl(i)
                    str = String.Format("    <tr class=""{0}"">", oe(i)) & CR

                    'num or grid
                    If Eve.Qual Or Eve.Title = "rFactor" Then
                        str += String.Format("      <td class=""center"">{0}</td>", i) & CR
                    Else
                        str += "      <td class=""center"">" & "-" & "</td>" & CR
                    End If

                    'name
                    If .PMassQ > 0 And Eve.Qual Then
                        ' The {1:0kg} format prints k and g as literal text, so a PMassQ of 30
                        ' gives "(+30kg)".
                        str += String.Format("      <td>{0} (+{1:0kg})</td>", .NameSafe, .PMassQ) & CR
                    Else
                        str += String.Format("      <td>{0}</td>", .NameSafe) & CR
                    End If

                    'car
                    str += String.Format("      <td>{0}</td>", HtmlText(.CarName)) & CR

                    'team
                    If Eve.Title <> "GT Legends" Then
                        str += String.Format("      <td>{0}</td>", HtmlText(.Team)) & CR
                    End If

                    If Eve.Qual Then
                        'qualifying time
                        If .QualTime = 2000000000 Then
                            str += "      <td colspan=""3"" class=""center"">No time</td>" & CR
                        Else
                            str += String.Format("      <td class=""right"">{0}</td>", GetTimeString(CDec(.QualTime / 10000), Eve.Title)) & CR
                            ' The gap is measured against Pl(1), the first entry after the qualify
                            ' sort, and uses the same 10000 scaling as the time cell.
                            str += String.Format("      <td class=""right"">+{0}</td>", GetTimeString(CDec((.QualTime - Eve.Pl(1).QualTime) / 10000), Eve.Title)) & CR
                            ' The Pl(1).QualTime > 0 check guards the division. The 0.0% format
                            ' multiplies by 100, so 92.0 against 90.0 gives a ratio of 1.0222 and
                            ' prints "102.2%".
                            If (.QualTime < 2000000000 Or Eve.Pl(Eve.PosQual(1)).QualTime = 2000000000) And Eve.Pl(1).QualTime > 0 Then
                                str += String.Format("      <td>{0:0.0%}</td>{1}", .QualTime / Eve.Pl(1).QualTime, CR)
                            Else
                                str += String.Format("      <td class=""center"">-</td>{0}", CR)
                            End If
                        End If
                    Else
                        'qualifying weight
                        If isGrid = True Then
                            ' A zero PMass leaves an empty cell. Otherwise the weight prints
                            ' through Math.Abs with a plus sign, so -20 and 20 both show as
                            ' "+20kg".
                            If .PMass = 0 Then
                                str += "      <td></td>" & CR
                            Else
                                str += String.Format("      <td class=""center"">+{0:0}kg</td>{1}", Math.Abs(.PMass), CR)
                            End If
                        End If
                    End If
                    str += "    </tr>" & CR
                    Cont += str
                End With
            Next
        End With
        Cont += "  </tbody>" & CR
        Cont += "</table>" & CR
        Cont += "</div>" & CR & CR
        Return Cont
    End Function

    ''' <summary>
    ''' Builds the RACE_RESULTS block after sorting the entries by finishing order. Each row carries
    ''' both the finish and the start position.
    ''' </summary>
    Private Function make_Final() As String
        Eve.Pl.Sort(AddressOf ComparePlFinishID)
        Dim bsCar As Boolean
        Dim i As Integer
        'sameCar
        If Eve.Title = "GTR2" Or Eve.Title = "rFactor" Then
            bsCar = True
            i = 2
            Do While i <= Eve.Entry
                If bsCar = False Then Exit Do
                If Eve.Pl(1).CarName <> Eve.Pl(i).CarName Then bsCar = False
                i += 1
            Loop
        Else
            bsCar = False
        End If

        Dim Cont As String = ""
        Dim str As String
        Dim str2 As String
        Dim CL As String
        Dim STrq As String
        Cont += "<div id=""RACE_RESULTS"">" & CR
        Cont += "<h2>Race Results</h2>" & CR
        If Advance.Checked Then
            str = getCarPath(Eve.Title, Eve.Pl(1).CarFullName, Eve.Pl(1).Team)
        Else
            str = ""
        End If
        If str <> "" Then
            str = String.Format(" style=""background-image:url('{0}')""", str)
        End If
        Cont += String.Format("<table summary=""Race results""{0}>", str) & CR
        Cont += "  <thead>" & CR
        Cont += "    <tr class=""t_head"">" & CR
        Cont += "      <td colspan=""2"" class=""center"">Position</td>" & CR
        Cont += "      <td rowspan=""2"">Driver</td>" & CR
        If Not bsCar Then
            Cont += "      <td rowspan=""2"">Car</td>" & CR
        End If
        If Eve.Title = "rFactor" Or bsCar Then
            Cont += "      <td rowspan=""2"">Team</td>" & CR
        End If
        Cont += "      <td rowspan=""2"" class=""center"">Finish time<br>/ Status</td>" & CR
        Cont += "      <td rowspan=""2"">Laps</td>" & CR
        Cont += "      <td rowspan=""2"" colspan=""2"" class=""center"">Gap</td>" & CR
        Cont += "      <td rowspan=""2"" class=""center"">Best Lap</td>" & CR
        If Eve.Title = "rFactor" Then
            Cont += "      <td rowspan=""2"" class=""center"">Penalty</td>" & CR
        End If
        Cont += "    </tr>" & CR
        Cont += "    <tr class=""t_head"">" & CR
        Cont += "      <td>Finish</td>" & CR
        Cont += "      <td>Start</td>" & CR
        Cont += "    </tr>" & CR
        Cont += "  </thead>" & CR
        ' The replacement runs before any body row is appended, so it changes only the "<br>" in
        ' the header. The body already writes "<br />".
        If Not Inc_Style.Checked And HT = 11 Then
            Cont = Cont.Replace("<br>", "<br />")
        End If
        ' CL sets the alignment of the finish time cell. It becomes "left" for non-rFactor titles
        ' when any entry has a penalty, and stays "right" otherwise.
        CL = "right"
        If Eve.Title <> "rFactor" Then
            For i = 1 To Eve.Entry
                If Eve.Pl(i).Penalty > 0 Then CL = "left"
            Next i
        End If

        Cont += "  <tbody>" & CR
        With Eve
            For i = 1 To .Entry
                With .Pl(i)
                    str = String.Format("    <tr class=""{0}"">", oe(i)) & CR
                    str += String.Format("      <td class=""center"">{0}</td>", i) & CR
                    ' Without qualifying, non-rFactor events show a dash for the start position
                    ' instead of PosStart.
                    If Not Eve.Qual And Not Eve.Title = "rFactor" Then
                        STrq = "-"
                    Else
                        STrq = .PosStart.ToString
                    End If
                    str += String.Format("      <td class=""center"">{0}</td>", STrq) & CR
                    If .PMass > 0 Then
                        str += String.Format("      <td>{0} (+{1:0}kg)</td>", .NameSafe, .PMass) & CR
                    Else
                        str += String.Format("      <td>{0}</td>", .NameSafe) & CR
                    End If
                    If Not bsCar Then str += String.Format("      <td>{0}</td>", HtmlText(.CarName)) & CR
                    If Eve.Title = "rFactor" Or bsCar Then str += String.Format("      <td>{0}</td>", HtmlText(.Team)) & CR
                    ' A Retire value of "-" is treated as a finisher and gets a time. Any other
                    ' value is printed as the status text.
                    If .Retire = "-" Then
                        If Eve.Title = "GTR2" And .Penalty > 0 Then
                            ' For GTR2 the penalty is shown apart from the time: a RaceTime of
                            ' 3605.2 with Penalty 5 prints the time for 3600.2 followed by "+5s".
                            str += String.Format("      <td class=""{0}"">{1} +{2}s</td>", CL, GetTimeString(.RaceTime - CDec(.Penalty), Eve.Title), .Penalty) & CR
                        Else
                            str += String.Format("      <td class=""{0}"">{1}</td>", CL, GetTimeString(.RaceTime, Eve.Title)) & CR
                        End If
                    Else
                        ' When Debug_out is checked, a retired entry also shows TimeTable(Run + 1)
                        ' minus Eve.Difference. This happens only if both values are positive.
                        If Debug_out.Checked And Eve.Difference > 0 And .TimeTable(.Run + 1) > 0 Then
                            str += String.Format("      <td>{0}<br />({1})</td>", .Retire, GetTimeString(.TimeTable(.Run + 1) - Eve.Difference, Eve.Title)) & CR
                        Else
                            str += String.Format("      <td class=""center"">{0}</td>", .Retire) & CR
                        End If
                    End If
                    str += String.Format("      <td class=""center"">{0}</td>", .Run) & CR

                    'gap
                    If i = 1 Then
                        str += "      <td class=""center"">" & "-" & "</td>" & CR
                    Else
                        If .Run < Eve.Lap Or .RaceTime = 99999 Or .Retire = "DQ" Then
                            str2 = CStr(Eve.Lap - .Run) & "Lap"
                            If Eve.Lap - .Run > 1 Then str2 += "s"
                            str += String.Format("      <td class=""right"">+{0}</td>", str2) & CR
                        Else
                            ' Entries on the lead lap show their time behind Pl(1), the race
                            ' winner after the finish sort.
                            str2 = GetTimeString(CDec(.RaceTime - Eve.Pl(1).RaceTime), Eve.Title)
                            str += String.Format("      <td class=""right"">+{0}</td>", str2) & CR
                        End If
                    End If
                    ' The second gap column compares each entry with the one directly above it. A
                    ' lap difference prints as laps. On the same lap, a dash is printed if either
                    ' time is above 90000; otherwise the absolute time difference is printed.
                    If i > 1 Then
                        If .Retire = "DQ" Then
                            str += "      <td class=""center"">-</td>" & CR
                        Else
                            If Eve.Pl(i - 1).Run - .Run > 0 Then
                                str2 = CStr(Eve.Pl(i - 1).Run - .Run) & "Lap"
                                If Eve.Pl(i - 1).Run - .Run > 1 Then str2 += "s"
                                str += String.Format("      <td class=""right"">+{0}</td>", str2) & CR
                            Else
                                If .RaceTime > 90000 Or Eve.Pl(i - 1).RaceTime > 90000 Then
                                    str += "      <td class=""center"">-</td>" & CR
                                Else
                                    str2 = GetTimeString(Math.Abs(.RaceTime - Eve.Pl(i - 1).RaceTime), Eve.Title)
                                    str += String.Format("      <td class=""right"">+{0}</td>", str2) & CR
                                End If
                            End If
                        End If
                    Else
                        str += "      <td class=""center"">-</td>" & CR
                    End If
                    ' A BestTime below 999990 counts as a real lap. The entry whose PosBestlap is
                    ' 1 gets the "fastest" span.
                    If .BestTime < 999990 Then
                        If .PosBestlap = 1 Then
                            str += String.Format("      <td class=""right""><span class=""fastest"">{0}</span></td>", GetTimeString(.BestTime, Eve.Title)) & CR
                        Else
                            str += String.Format("      <td class=""right"">{0}</td>", GetTimeString(.BestTime, Eve.Title)) & CR
                        End If
                    Else
                        str += "      <td class=""center"">-</td>" & CR
                    End If
                    If Eve.Title = "rFactor" Then
                        str += String.Format("      <td class=""center"">{0}</td>", .Penalty) & CR
                    End If
                    str += "    </tr>" & CR
                    Cont += str
                End With
            Next
        End With
        Cont += "  </tbody>" & CR
        Cont += "</table>" & CR
        Cont += "</div>" & CR & CR

        Return Cont
    End Function

    ''' <summary>
    ''' Builds the FASTEST block after sorting the entries by best lap, so Pl(1) becomes the
    ''' reference for both gap columns.
    ''' </summary>
    Private Function make_Bestlap() As String
        Eve.Pl.Sort(AddressOf ComparePlBestID)
        Dim Cont As String = ""
        Cont += "<div id=""FASTEST"">" & CR
        Cont += "<h2>Fastest Lap</h2>" & CR

        'table
        Cont += "<table summary=""Fastest lap"""

        'background
        Dim cpTmp As String = ""
        ' Uses the same background rule as the other tables, based on the first entry after this
        ' sort.
        If Advance.Checked Then
            cpTmp = getCarPath(Eve.Title, Eve.Pl(1).CarFullName, Eve.Pl(1).Team)
        End If
        If cpTmp <> "" Then
            Cont += " style=""background-image:url('" & cpTmp & "')"""
        End If

        Cont += ">" & CR
        Cont += "  <thead>" & CR
        Cont += "    <tr class=""t_head"">" & CR
        Cont += "      <td rowspan=""2"">Pos</td>" & CR
        Cont += "      <td rowspan=""2"">Driver</td>" & CR
        Cont += "      <td rowspan=""2"">Car</td>" & CR
        If Eve.Title <> "GT Legends" Then
            Cont += "    <td rowspan=""2"">Team</td>" & CR
        End If
        Cont += "      <td rowspan=""2"" class=""center"">Time</td>" & CR
        Cont += "      <td rowspan=""2"" class=""center"">Lap</td>" & CR
        Cont += "      <td colspan=""2"" class=""center"">Gap</td>" & CR
        Cont += "    </tr>" & CR
        Cont += "    <tr class=""t_head"">" & CR
        Cont += "      <td class=""center"">Sec</td>" & CR
        Cont += "      <td class=""center"">%</td>" & CR
        Cont += "    </tr>" & CR
        Cont += "  </thead>" & CR
        Cont += "  <tbody>" & CR

        For i As Integer = 1 To Eve.Entry
            With Eve.Pl(i)
                'row
                cpTmp = String.Format("    <tr class=""{0}"">", oe(i)) & CR

                'rank
                cpTmp += String.Format("      <td class=""center"">{0}</td>", i) & CR

                'name
                If .PMass > 0 Then
                    cpTmp += String.Format("      <td>{0} (+{1:0kg})</td>", .NameSafe, .PMass) & CR
                Else
                    cpTmp += String.Format("      <td>{0}</td>", .NameSafe) & CR
                End If

                'car
                cpTmp += String.Format("      <td>{0}</td>", HtmlText(.CarName)) & CR

                'team
                If Eve.Title <> "GT Legends" Then
                    cpTmp += String.Format("      <td>{0}</td>", HtmlText(.Team)) & CR
                End If

                ' With no valid best lap, one dash spans the four cells for time, lap number, gap
                ' in seconds and gap percentage.
                If .BestTime > 999990 Then
                    cpTmp += "      <td colspan=""4"" class=""center"">-</td>" & CR
                Else
                    'bestlap time
                    cpTmp += String.Format("      <td class=""right"">{0}</td>", GetTimeString(.BestTime, Eve.Title)) & CR

                    'bestlap num
                    cpTmp += String.Format("      <td class=""center"">{0}</td>", .BestLapNum) & CR

                    'bestlap sec
                    cpTmp += String.Format("      <td class=""right"">+{0}</td>", GetTimeString(.BestTime - Eve.Pl(1).BestTime, Eve.Title)) & CR

                    'bestlap %
                    cpTmp += String.Format("      <td class=""right"">{0:0.0%}</td>", (.BestTime / Eve.Pl(1).BestTime).ToString("0.0%")) & CR
                End If

                cpTmp += "    </tr>" & CR
                Cont += cpTmp
            End With
        Next i
        Cont += "  </tbody>" & CR
        Cont += "</table>" & CR
        Cont += "</div>" & CR & CR
        Return Cont
    End Function

    ''' <summary>
    ''' Encodes characters such as &lt;, &gt;, &amp; and quotes with
    ''' System.Net.WebUtility.HtmlEncode, so car and team text cannot break the surrounding table
    ''' markup.
    ''' </summary>
    Private Shared Function HtmlText(ByVal s As String) As String
        Return System.Net.WebUtility.HtmlEncode(s)
    End Function
End Class
