' Renders the race held in Eve (drivers Pl(1..Entry), Lap laps) as HTML fragments for lap times,
' sector times, running order and a time table. make_LapListData builds a driver-by-lap grid of
' cell strings, each still holding an open {0} for cell attributes. make_LapList and
' Make_laplist_rf turn that grid into tables, filling {0} with nothing or with a three-column
' span. Make_laplist_rf rewrites grid cells past each driver's Run in place, so whatever reads the
' same array afterwards sees those rewritten cells. Above 11 drivers, the lap, sector and order
' charts split the drivers into two tables.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " HTML/Text export "

    ''' <summary>
    ''' Returns a String(,) typed as Object, so callers cast it before passing it to make_LapList or
    ''' Make_laplist_rf. Row i (1..Eve.Entry) is a driver, column 0 holds the name cell and columns
    ''' 1..Eve.Lap hold the lap cells. Each cell is itself a String.Format template whose {0} is
    ''' still open inside the td tag, so the table builders choose the cell attributes later.
    ''' </summary>
    Private Function make_LapListData() As Object
        Dim i As Integer                ' General Index
        Dim ii As Integer               ' Lap Index
        Dim TimeString As String
        Dim CellCSS As String
        Dim NestedSpan0 As String
        Dim NestedSpan1 As String
        Dim LapString As String
        Dim LS(,) As String

        ' Sized so that driver indices 1..Entry and lap columns 0..Lap are all valid; row 0 is not
        ' filled here.
        ReDim LS(Eve.Entry + 1, Eve.Lap)

        ' The doubled braces survive this first Format as a literal "{0}", while {1} to {3} and
        ' the inner {0} take the class, the spans and the text now. Example: a lap with text T, no
        ' pit and no span is stored as "      <td{0}>T</td>", and a later Format with "" yields a
        ' bare td.
        LapString = "      <td{{0}}{1}>{2}{0}{3}</td>" + CR


        ' Lap Time List
        For i = 1 To Eve.Entry
            With Eve.Pl(i)

                ' Name
                LS(i, 0) = String.Format(LapString, New Object() {module1.Name_change(.NameSafe), "", "", ""})

                For ii = 1 To Eve.Lap
                    ' Laps the driver did not run still get a cell carrying {0}, so the table
                    ' loops can format every column the same way.
                    If ii > .Run Then
                        LS(i, ii) = "      <td{0}></td>" + CR
                    Else
                        TimeString = CStr(GetTimeString(.LapTime(ii), Eve.Title))
                        NestedSpan0 = ""
                        ' The pit class goes on the td itself, independent of the span chosen
                        ' below, so a pit lap can also be fastest, cut or slow.
                        If .PitStop(ii) = True Then
                            CellCSS = " class=""pit"""
                        Else
                            CellCSS = ""
                        End If
                        ' Span priority is shortcut first, then fastest lap, then slow lap; at
                        ' most one span applies per cell.
                        If .Shortcut(ii) = True Then
                            NestedSpan0 = "<span class=""cut"">"
                            NestedSpan1 = "</span>"
                            ' A shortcut lap with zero time, or a gray-flagged time while
                            ' Debug_out is unchecked, shows "cut" instead of a time; with
                            ' Debug_out checked, gray times stay visible.
                            If CBool((.LapTime(ii) = 0) Or (.GrayTime(ii) And Debug_out.Checked = False)) Then
                                TimeString = "cut&nbsp;"    ' Gray parts
                            End If
                        ' BestLapNum holds a lap index and is compared with ii.
                        ElseIf .BestLapNum = ii Then
                            NestedSpan0 = "<span class=""fastest"">"
                            NestedSpan1 = "</span>"
                        ' Slow means strictly more than 20 over BestTime in LapTime's units: with
                        ' BestTime 90, a lap of 111 is marked and a lap of 110 is not.
                        ElseIf .LapTime(ii) > (.BestTime + 20) Then
                            NestedSpan0 = "<span class=""slowlap"">"
                            NestedSpan1 = "</span>"
                        Else
                            ' NestedSpan0 was already cleared above, so only the closing part
                            ' needs resetting here.
                            NestedSpan1 = ""
                        End If         ' Shortcut()=True

                        LS(i, ii) = String.Format(LapString, TimeString, CellCSS, NestedSpan0, NestedSpan1)
                    End If     ' ii > .Run
                Next           ' ii
            End With           ' Eve.Pl(i)
        Next i             ' i

        make_LapListData = LS
    End Function

    ''' <summary>
    ''' Builds the lap chart div from the grid made by make_LapListData, formatting every stored
    ''' cell with "" so its open {0} becomes no attribute at all.
    ''' </summary>
    Private Function make_LapList(ByVal LS(,) As String) As String
        Dim s As String     ' String Temp
        Dim i As Integer    ' General Index
        Dim ii As Integer   ' Lap Index
        Dim divider As Integer  ' For pagenate
        Dim loop_to_end As Integer

        make_LapList = "<div id=""LAP_CHART"">" + CR

        make_LapList = make_LapList + "<h2>Lap Time List</h2>" + CR
        ' Lap Time List
        If Eve.Entry > 11 Then divider = CInt(Int(Eve.Entry / 2 + 0.5)) Else divider = Eve.Entry
        ' Up to 11 drivers fit one table; above that, the first table takes the larger half,
        ' Int(Entry / 2 + 0.5): 13 drivers split 7 and 6, and 12 split 6 and 6.
        make_LapList = make_LapList + "<table summary=""Lap chart"">" + CR

        s = "  <colgroup>" + CR
        s = s & "    <col class=""lapnum"" />" + CR
        ' The laptime col spans exactly the number of driver columns in this table.
        s = s & String.Format("    <col class=""laptime"" span=""{0}"" />", divider) + CR
        s = s & "  </colgroup>" + CR
        make_LapList = make_LapList & s

        s = "  <thead>" + CR
        s = s & "    <tr class=""t_head"">" + CR
        s = s & "      <td>Lap</td>" + CR
        ' The header row uses the name cells from column 0 of the grid.
        For i = 1 To divider
            s = s & String.Format(LS(i, 0), "")
        Next i
        s = s & "    </tr>" + CR
        s = s & "  </thead>" + CR
        make_LapList = make_LapList & s

        ' A repeated name row at the bottom is added only for races longer than 24 laps.
        If Eve.Lap > 24 Then
            s = "  <tfoot>" + CR
            s = s & "    <tr class=""t_head"">" + CR
            s = s & "      <td></td>" + CR
            For i = 1 To divider
                s = s & String.Format(LS(i, 0), "")
            Next i
            s = s & "    </tr>" + CR
            s = s & "  </tfoot>" + CR
            make_LapList = make_LapList & s
        End If

        make_LapList = make_LapList + "  <tbody>" + CR
        For ii = 1 To Eve.Lap
            ' oe(ii) supplies the row class from the lap number.
            s = String.Format("    <tr class=""{0}"">", oe(ii)) + CR
            s = s & String.Format("      <td class=""center"">{0:0}</td>", ii) + CR
            For i = 1 To divider
                s = s & String.Format(LS(i, ii), "")
            Next i
            s = s & "    </tr>" + CR
            make_LapList = make_LapList & s
        Next ii
        make_LapList = make_LapList + "  </tbody>" + CR
        make_LapList = make_LapList + "</table>" + CR

        ' The second table holds drivers divider + 1 to Entry, and divider is moved onto the first
        ' of them.
        If divider < Eve.Entry Then
            'Make 2nd Page
            divider += 1
            loop_to_end = 0
            ' loop_to_end becomes the longest Run in the second group, stopping early once a
            ' driver has the full Eve.Lap.
            For i = divider To Eve.Entry
                If Eve.Pl(i).Run = Eve.Lap Then
                    loop_to_end = Eve.Lap
                    Exit For
                ElseIf Eve.Pl(i).Run > loop_to_end Then
                    loop_to_end = Eve.Pl(i).Run
                End If
            Next i
            ' One extra row follows the longest run unless that run already reaches Eve.Lap. With
            ' Lap 25 and a longest Run of 20, rows 1..21 are drawn and row 21 is blank for every
            ' driver, since that lap is beyond each Run.
            If loop_to_end < Eve.Lap Then loop_to_end += 1

            Dim lap_2nd As String

            lap_2nd = CR & "<table summary=""Lap chart"">" + CR

            s = "  <colgroup>" + CR
            s = s & "    <col class=""lapnum"" />" + CR
            ' Entry - divider + 1 counts the second group because divider now points at its first
            ' driver: 13 drivers give 13 - 8 + 1 = 6.
            s = s & String.Format("    <col class=""laptime"" span=""{0}"" />", Eve.Entry - divider + 1) + CR
            s = s & "  </colgroup>" + CR
            lap_2nd = lap_2nd & s

            s = "  <thead>" + CR
            s = s & "    <tr class=""t_head"">" + CR
            s = s & "      <td>Lap</td>" + CR
            For i = divider To Eve.Entry
                s = s & String.Format(LS(i, 0), "")
            Next i
            s = s & "    </tr>" + CR
            s = s & "  </thead>" + CR
            lap_2nd = lap_2nd & s

            ' The footer test uses this table's own row count rather than Eve.Lap.
            If loop_to_end > 24 Then
                s = "  <tfoot>" + CR
                s = s & "    <tr class=""t_head"">" + CR
                s = s & "      <td></td>" + CR
                For i = divider To Eve.Entry
                    s = s & String.Format(LS(i, 0), "")
                Next i
                s = s & "    </tr>" + CR
                s = s & "  </tfoot>" + CR
                lap_2nd = lap_2nd & s
            End If

            lap_2nd = lap_2nd + "  <tbody>" + CR
            For ii = 1 To loop_to_end
                s = String.Format("    <tr class=""{0}"">", oe(ii)) + CR
                s = s & String.Format("      <td class=""center"">{0}</td>", ii) + CR
                For i = divider To Eve.Entry
                    s = s & String.Format(LS(i, ii), "")
                Next i
                s = s & "    </tr>" + CR
                lap_2nd = lap_2nd & s
            Next ii
            lap_2nd = lap_2nd + "  </tbody>" + CR
            lap_2nd = lap_2nd + "</table>" + CR

            make_LapList = make_LapList & lap_2nd
        End If

        ' Legend table; its third entry is pit-in for rFactor titles and slow lap otherwise,
        ' although make_LapListData applies both classes whatever the title.
        s = CR & "<table class=""exp"" summary=""exp"">" + CR
        s = s & "  <tr class=""eve"">" + CR
        s = s & "    <td><span class=""fastest"">Fastest lap</span></td>" + CR
        s = s & "    <td><span class=""cut"">Shortcut lap</span></td>" + CR

        If Eve.Title = "rFactor" Then
            s = s & "    <td class=""pit"">Pit in</td>" + CR
        Else
            s = s & "    <td><span class=""slowlap"">Slow Lap</span></td>" + CR
        End If

        s = s & "  </tr>" + CR
        s = s & "</table>" + CR
        s = s & "</div>" + CR + CR
        make_LapList = make_LapList & s

        ' With Inc_Style checked or HT = 4, the self-closing " />" of the col tags becomes a plain
        ' ">".
        If Me.Inc_Style.Checked = True Or HT = 4 Then
            make_LapList = make_LapList.Replace(" />", ">")
        End If
    End Function

    ''' <summary>
    ''' Builds a chart with two rows per lap: the first row carries the grid's lap cell spanning
    ''' three columns, and the second row carries the three sector times.
    ''' </summary>
    Private Function Make_laplist_rf(ByVal LS(,) As String) As String
        Dim i As Integer                ' General Index
        Dim ii As Integer               ' Lap Index
        Dim divider As Integer          ' Pagenate index
        Dim loop_to_end As Integer
        Dim tt As Integer
        Dim s As String                 ' Swap String
        Dim state1 As String
        Dim NestedSpan0 As String
        Dim NestedSpan1 As String
        Dim LapString As String
        Dim SecString As String(,,)

        ' The third index 0..2 holds sectors 1..3.
        ReDim SecString(Eve.Entry + 1, Eve.Lap, 2)

        ' Unlike the grid template, this one has no escaped placeholder, so sector cells are final
        ' HTML when stored.
        LapString = "<td{1}>{2}{0}{3}</td>"

        For i = 1 To Eve.Entry
            With Eve.Pl(i)
                For ii = 1 To Eve.Lap
                    If ii > .Run Then
                        ' This writes into the caller's grid, because an array passed ByVal still
                        ' shares its elements. The new cell has no {0}, so the later Format leaves
                        ' it as is, and its rowspan covers both rows of the lap, which is why the
                        ' three sector strings stay empty.
                        LS(i, ii) = "      <td colspan=""3"" rowspan=""2""></td>" + CR
                        SecString(i, ii, 0) = ""
                        SecString(i, ii, 1) = ""
                        SecString(i, ii, 2) = ""
                    Else
                        ' The pit class applies to all three sector cells of the lap.
                        If .PitStop(ii) Then
                            state1 = " class=""pit"""
                        Else
                            state1 = ""
                        End If
                        ' A zero sector time shows "-" and never gets the fastest mark.
                        If .TimeS1(ii) = 0 Then
                            s = "-"
                            NestedSpan0 = ""
                            NestedSpan1 = ""
                        Else
                            s = .TimeS1(ii).ToString("0.00")
                            ' BestS1 stores a lap index; the sector cell on that lap gets the
                            ' fastest span, and BestS2 and BestS3 work the same way below.
                            If ii = .BestS1 Then
                                NestedSpan0 = "<span class=""fastest"">"
                                NestedSpan1 = "</span>"
                            Else
                                NestedSpan0 = ""
                                NestedSpan1 = ""
                            End If
                        End If
                        ' Sector 1 carries the row indentation and sector 3 the line break, so
                        ' each driver's three cells print on one line.
                        SecString(i, ii, 0) = "      " & String.Format(LapString, New Object() {s, state1, NestedSpan0, NestedSpan1})

                        If .TimeS2(ii) = 0 Then
                            s = "-"
                            NestedSpan0 = ""
                            NestedSpan1 = ""
                        Else
                            s = .TimeS2(ii).ToString("0.00")
                            If ii = .BestS2 Then
                                NestedSpan0 = "<span class=""fastest"">"
                                NestedSpan1 = "</span>"
                            Else
                                NestedSpan0 = ""
                                NestedSpan1 = ""
                            End If
                        End If
                        SecString(i, ii, 1) = String.Format(LapString, New Object() {s, state1, NestedSpan0, NestedSpan1})

                        If .TimeS3(ii) = 0 Then
                            s = "-"
                            NestedSpan0 = ""
                            NestedSpan1 = ""
                        Else
                            s = .TimeS3(ii).ToString("0.00")
                            If ii = .BestS3 Then
                                NestedSpan0 = "<span class=""fastest"">"
                                NestedSpan1 = "</span>"
                            Else
                                NestedSpan0 = ""
                                NestedSpan1 = ""
                            End If
                        End If
                        SecString(i, ii, 2) = String.Format(LapString, New Object() {s, state1, NestedSpan0, NestedSpan1}) + CR
                    End If
                Next ii
            End With
        Next i

        ' add lap and sector
        make_Laplist_rf = "<div id=""SECTOR_CHART"">" + CR
        make_Laplist_rf = make_Laplist_rf + "<h2>Lap and Sector Time List</h2>" + CR
        ' Lap Time List
        If Eve.Entry > 11 Then divider = CInt(Int(Eve.Entry / 2 + 0.5)) Else divider = Eve.Entry
        make_Laplist_rf = make_Laplist_rf + "<table summary=""sector chart"">" + CR

        s = "  <colgroup>" + CR
        s = s + "    <col class=""lapnum"" />" + CR
        ' Three sector columns per driver.
        s = s + String.Format("    <col class=""sec_tim"" span=""{0}"" />", divider * 3) + CR
        s = s + "  </colgroup>" + CR

        make_Laplist_rf = make_Laplist_rf & s

        s = "  <thead>" + CR
        s = s + "    <tr class=""t_head"">" + CR
        s = s + "      <td>Lap</td>" + CR
        For i = 1 To divider
            ' colspan 3 makes the name and lap cells cover the driver's three sector columns.
            s = s + String.Format(LS(i, 0), " colspan=""3""")
        Next i
        s = s + "    </tr>" + CR
        s = s + "  </thead>" + CR
        make_Laplist_rf = make_Laplist_rf & s

        If Eve.Lap > 24 Then
            s = "  <tfoot>" + CR
            s = s & "    <tr class=""t_head"">" + CR
            s = s & "      <td></td>" + CR
            For i = 1 To divider
                s = s + String.Format(LS(i, 0), " colspan=""3""")
            Next i
            s = s & "    </tr>" + CR
            s = s & "  </tfoot>" + CR
            make_Laplist_rf = make_Laplist_rf & s
        End If

        make_Laplist_rf = make_Laplist_rf + "  <tbody>" + CR
        For ii = 1 To Eve.Lap
            s = String.Format("    <tr class=""{0}"">", oe(ii)) + CR
            ' The lap number spans both rows of its lap.
            s = s & String.Format("      <td class=""center"" rowspan=""2"">{0:0}</td>", ii) & CR
            For i = 1 To divider
                s = s + String.Format(LS(i, ii), " colspan=""3""")
            Next i
            s = s + "    </tr>" + CR

            ' The second row repeats the lap's class, so both rows of a lap share styling.
            s = s & String.Format("    <tr class=""{0}"">", oe(ii)) + CR
            For i = 1 To divider
                For tt = 0 To 2
                    s = s & SecString(i, ii, tt)
                Next tt
            Next i
            s = s & "    </tr>" + CR

            make_Laplist_rf = make_Laplist_rf & s
        Next ii
        make_Laplist_rf = make_Laplist_rf + "  </tbody>" + CR
        make_Laplist_rf = make_Laplist_rf + "</table>" + CR

        ' Uses the same split and the same trailing-row rule as make_LapList.
        If divider < Eve.Entry Then
            ' Make 2nd page
            divider += 1
            loop_to_end = 0
            For i = divider To Eve.Entry
                If Eve.Pl(i).Run = Eve.Lap Then
                    loop_to_end = Eve.Lap
                    Exit For
                ElseIf Eve.Pl(i).Run > loop_to_end Then
                    loop_to_end = Eve.Pl(i).Run
                End If
            Next i
            If loop_to_end < Eve.Lap Then loop_to_end += 1

            Dim sector_2nd As String
            sector_2nd = CR & "<table summary=""sector chart"">" + CR
            s = "  <colgroup>" + CR
            s = s & "    <col class=""lapnum"" />" + CR
            ' The second group's driver count times three columns.
            s = s & String.Format("    <col class=""sec_tim"" span=""{0}"" />", (Eve.Entry - divider + 1) * 3) + CR
            s = s & "  </colgroup>" + CR

            sector_2nd = sector_2nd + s

            s = "  <thead>" + CR
            s = s & "    <tr class=""t_head"">" + CR
            s = s & "      <td>Lap</td>" + CR
            For i = divider To Eve.Entry
                s = s & String.Format(LS(i, 0), " colspan=""3""")
            Next i
            s = s & "    </tr>" + CR
            s = s & "  </thead>" + CR
            sector_2nd = sector_2nd & s

            If loop_to_end > 24 Then
                s = "  <tfoot>" + CR
                s = s & "    <tr class=""t_head"">" + CR
                s = s & "      <td></td>" + CR
                For i = divider To Eve.Entry
                    s = s & String.Format(LS(i, 0), " colspan=""3""")
                Next i
                s = s & "    </tr>" + CR
                s = s & "  </tfoot>" + CR
                sector_2nd = sector_2nd & s
            End If

            sector_2nd = sector_2nd + "  <tbody>" + CR
            For ii = 1 To loop_to_end
                s = String.Format("    <tr class=""{0}"">", oe(ii)) + CR
                s = s & String.Format("      <td class=""center"" rowspan=""2"">{0}</td>", ii) + CR
                For i = divider To Eve.Entry
                    s = s & String.Format(LS(i, ii), " colspan=""3""")
                Next i
                s = s & "    </tr>" + CR

                s = s & String.Format("    <tr class=""{0}"">", oe(ii)) + CR
                For i = divider To Eve.Entry
                    For tt = 0 To 2
                        s = s & SecString(i, ii, tt)
                    Next tt
                Next i
                s = s & "    </tr>" + CR

                sector_2nd = sector_2nd & s
            Next ii
            sector_2nd = sector_2nd + "  </tbody>" + CR
            sector_2nd = sector_2nd + "</table>" + CR
            make_Laplist_rf = make_Laplist_rf & sector_2nd
        End If

        ' Unlike make_LapList, no legend table is appended here.
        make_Laplist_rf = make_Laplist_rf + "</div>" + CR + CR

        If Me.Inc_Style.Checked = True Or HT = 4 Then
            make_Laplist_rf = make_Laplist_rf.Replace(" />", ">")
        End If
    End Function

    ''' <summary>
    ''' Rows run from 1 to Eve.Lap + 1. Each cell shows a value from OL or, on the row right after a
    ''' driver's last lap (Run = ii - 1), that driver's own index i.
    ''' </summary>
    Private Function make_OrderList() As String
        Dim i As Integer        ' General Index
        Dim ii As Integer       ' Lap Index
        Dim divider As Integer  ' For pagenate
        Dim loop_to_end As Integer
        Dim OL(,) As Integer
        Dim s As String     ' Temp Swap

        ' OrderCalc returns Object, which is cast to an Integer(,) indexed by driver and row.
        OL = CType(OrderCalc(), Integer(,))
        s = ""

        ' H3
        s = s + "<div id=""ORDER_CHART"">" + CR
        s = s + "<h2>Lap Order List</h2>" + CR
        ' Lap Time List
        If Eve.Entry > 11 Then divider = CInt(Int(Eve.Entry / 2 + 0.5)) Else divider = Eve.Entry

        s = s + "<table summary=""Order chart"">" + CR
        s = s + "  <colgroup>" + CR
        s = s + "    <col class=""lapnum"" />" + CR
        s = s + String.Format("    <col class=""order"" span=""{0}"" />", divider) + CR
        s = s + "  </colgroup>" + CR
        s = s + "  <thead>" + CR
        s = s + "    <tr class=""t_head"">" + CR
        s = s + "      <td>Lap</td>" + CR
        For i = 1 To divider
            s = s & "      <td>" & Name_change(Eve.Pl(i).NameSafe) & "</td>" & CR
        Next i
        s = s + "    </tr>" + CR
        s = s + "  </thead>" + CR

        s = s + "  <tbody>" + CR
        ' Rows go to Eve.Lap + 1, so a driver who ran the full distance reaches the row where Run
        ' = ii - 1.
        For ii = 1 To Eve.Lap + 1
            s = s & String.Format("    <tr class=""{0}"">", oe(ii)) & CR
            s = s & String.Format("      <td>{0}</td>", ii) & CR
            For i = 1 To divider
                ' The checks run in order: row 1 without Qual shows "-", rows past Run + 1 are
                ' blank, row Run + 1 shows i, and any other row reads OL.
                If ii = 1 And Eve.Qual = False Then
                    s = s & "      <td>-</td>" & CR
                ElseIf Eve.Pl(i).Run < (ii - 1) Then
                    s = s & "      <td></td>" & CR
                ElseIf Eve.Pl(i).Run = (ii - 1) Then
                    s = s & String.Format("      <td>{0}</td>", i) & CR
                Else
                    ' Calculate order from lap 1
                    If Eve.Pl(i).TimeTable(ii) >= 99900 Then
                        s = s & "      <td><span class=""cut"">cut</span></td>" & CR
                    ElseIf Eve.Pl(i).Shortcut(ii) = False Then
                        s = s & String.Format("      <td>{0}</td>", OL(i, ii)) & CR
                    Else
                        s = s & String.Format("      <td><span class=""cut"">{0}</span></td>", OL(i, ii)) & CR
                    End If
                End If
            Next i
            s = s & "    </tr>" + CR
        Next ii
        s = s + "  </tbody>" & CR
        s = s + "</table>" & CR

        ' The second table covers drivers divider + 1 to Entry and, like the first order table,
        ' has no footer row.
        If divider < Eve.Entry Then
            'Make 2nd Page
            divider += 1

            s = s & CR & "<table summary=""Order chart"">" + CR

            s = s & "  <colgroup>" + CR
            s = s & "    <col class=""lapnum"" />" + CR
            s = s & String.Format("    <col class=""order"" span=""{0}"" />", Eve.Entry - divider + 1) + CR
            s = s & "  </colgroup>" + CR

            s = s & "  <thead>" + CR
            s = s & "    <tr class=""t_head"">" + CR
            s = s & "      <td>Lap</td>" + CR
            For i = divider To Eve.Entry
                s = s & "      <td>" & Name_change(Eve.Pl(i).NameSafe) & "</td>" & CR
            Next i
            s = s & "    </tr>" + CR
            s = s & "  </thead>" + CR

            s = s + "  <tbody>" & CR
            ' Starts at 1 and has no early exit. With the step below, the second table runs one row
            ' past its longest Run, so a full-distance driver gets row Eve.Lap + 1 as in the first.
            loop_to_end = 1
            For i = divider To Eve.Entry
                If Eve.Pl(i).Run > loop_to_end Then
                    loop_to_end = Eve.Pl(i).Run
                End If
            Next i

            ' For example, a longest Run of 20 out of 25 laps gives rows 1..21, so row 21 holds
            ' that driver's index i.
            If loop_to_end <= Eve.Lap Then loop_to_end += 1

            For ii = 1 To loop_to_end
                s = s & String.Format("    <tr class=""{0}"">", oe(ii)) & CR
                s = s & "      <td>" & ii & "</td>" & CR
                For i = divider To Eve.Entry
                    If ii = 1 And Eve.Qual = False Then
                        s = s + "      <td>-</td>" + CR
                    ElseIf Eve.Pl(i).Run < (ii - 1) Then
                        s = s + "      <td></td>" + CR
                    ElseIf Eve.Pl(i).Run = (ii - 1) Then
                        s = s & "      <td>" & i & "</td>" + CR
                    Else
                        ' Calculate order from lap 1
                        If Eve.Pl(i).TimeTable(ii) >= 99900 Then
                            ' In this table the cut class sits on the td itself rather than on a
                            ' span.
                            s = s + "      <td class=""cut"">cut</td>" + CR
                        ElseIf Eve.Pl(i).Shortcut(ii) = False Then
                            s = s & String.Format("      <td>{0}</td>", OL(i, ii)) & CR
                        Else
                            s = s & String.Format("      <td class=""cut"">{0}</td>", OL(i, ii)) & CR
                        End If
                    End If
                Next i
                s = s + "    </tr>" + CR
            Next ii

            s = s + "  </tbody>" & CR
            s = s + "</table>" & CR
        End If

        s = s + "</div>" + CR + CR

        If Me.Inc_Style.Checked = True Or HT = 4 Then
            s = s.Replace(" />", ">")
        End If
        make_OrderList = s
    End Function


    ''' <summary>
    ''' Lists every driver in one table with no split and no thead. Each driver fills rows 1..Run +
    ''' 1 with TimeTable values written to three decimals.
    ''' </summary>
    Private Function make_TimeTable() As String
        Dim i As Integer
        Dim ii As Integer
        Dim s As String         ' Single Swap
        Dim TimeString As String
        Dim TiT As String

        TiT = ""

        TiT = TiT & "<div id=""TIME_TABLE"">" + CR
        TiT = TiT & "<h2>Time Table</h2>" + CR
        TiT = TiT & "<table summary=""Time Table"">" + CR

        TiT = TiT & "  <tr class=""t_head"">" + CR
        TiT = TiT & "    <td>Lap</td>" + CR
        For i = 1 To Eve.Entry
            TiT = TiT & "    <td>" & Name_change(Eve.Pl(i).NameSafe) & "</td>" + CR
        Next
        TiT = TiT & "  </tr>" + CR

        For ii = 1 To Eve.Lap + 1
            s = String.Format("  <tr class={0}>", oe(ii)) + CR
            s = s & String.Format("    <td class=""center"">{0}</td>", ii) + CR
            For i = 1 To Eve.Entry
                With Eve.Pl(i)
                    TimeString = ""
                    ' Run > ii - 2 means ii <= Run + 1: with Run 10, rows 1..11 show a value and
                    ' rows from 12 onward are blank.
                    If .Run > (ii - 2) Then
                        TimeString = .TimeTable(ii).ToString("0.000")
                        ' The cut span applies only on rows up to Run, so row Run + 1 is never
                        ' marked even when its Shortcut flag is set.
                        If .Shortcut(ii) And (.Run + 1) > ii Then
                            TimeString = String.Format("<span class=""cut"">{0}</span>", TimeString)
                        End If
                        s = s & String.Format("    <td class=""right"">{0}</td>", TimeString) + CR
                    Else
                        ' An empty cell keeps every row at the same column count.
                        s = String.Format("{0}    <td></td>", s) & CR
                    End If
                End With
            Next i
            s = s + "  </tr>" & CR
            TiT = TiT & s
        Next ii

        TiT = TiT + "</table>" & CR
        TiT = TiT + "</div>" & CR & CR
        make_TimeTable = TiT
    End Function

#End Region

End Class
