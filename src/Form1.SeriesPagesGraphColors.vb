' Writes the series top page (event list plus optional driver and car tables) as HTML, and handles
' the form's graph-colour and vertical-mode settings. make_EventList first drops support files (a
' bar GIF picked by the first race's title, and tablesort.js) only if they are missing, then
' writes the page and appends the strings returned by make_DriverResult and make_CarSelect when
' their options are checked. The builders share two values: CR, which make_EventList sets from the
' writer's NewLine before calling them, and HT, where 4 means HTML 4.01 and makes each builder
' rewrite " />" to ">". The colour buttons store the picked colour as an "&H" hex string in
' GColor, and Draw_GraphSample paints the six sample rows from GColor. The TG radios write
' AppConf.TDG_VMode, with TG5 storing the negated number typed in TG5tx.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes OutFolder &amp; OutFileName &amp; "_000.html", listing Se.Race(1) to
    ''' Se.Race(Se.Round); index 1 is the first race, and its Title and CSSName also drive the GIF
    ''' choice and the stylesheet link.
    ''' </summary>
    Private Sub make_EventList()
        Dim s As String

        'CSS使用の場合GIFも出力
        If (Se.Race(1).Title = "GTR") And (Not File.Exists(Se.OutFolder & "pixel_gtr.gif")) Then
            ' Each GIF is written only when the first race's title matches and the file is absent.
            ' make_CarSelect maps the same titles to the same file names and draws bars only if
            ' the file exists, so a name changed here must change there too.
            My.Resources.pixel_GTR.Save(Se.OutFolder & "pixel_gtr.gif", Imaging.ImageFormat.Gif)
        ElseIf (Se.Race(1).Title = "GTR2") And (Not File.Exists(Se.OutFolder & "pixel_gtr2.gif")) Then
            My.Resources.pixel_GTR2.Save(Se.OutFolder & "pixel_gtr2.gif", Imaging.ImageFormat.Gif)
        ElseIf (Se.Race(1).Title = "GT Legends") And (Not File.Exists(Se.OutFolder & "pixel_gtl.gif")) Then
            My.Resources.pixel_GTL.Save(Se.OutFolder & "pixel_gtl.gif", Imaging.ImageFormat.Gif)
        ElseIf (Se.Race(1).Title = "rFactor") And (Not File.Exists(Se.OutFolder & "pixel_rf.gif")) Then
            My.Resources.pixel_rFactor.Save(Se.OutFolder & "pixel_rf.gif", Imaging.ImageFormat.Gif)
        End If

        'ソートコード用javascriptコードの出力
        Dim js As String
        js = Se.OutFolder & "tablesort.js"
        ' An existing tablesort.js is never overwritten, so a changed resource does not reach
        ' folders that already have the file. Every ST(...) call in the table headers relies on
        ' this script.
        If Not File.Exists(js) Then
            Using srjs As New StreamWriter(js)
                srjs.Write(My.Resources.tablesort)
                srjs.Close()
            End Using
        End If

        'トップページの作成

        Dim fn As String
        fn = Se.OutFolder & Se.OutFileName & "_000.html"

        ' StreamWriter(path) overwrites any earlier page and writes UTF-8 by default, which
        ' matches the charset declared in the HTML 4 header.
        Using sr As New StreamWriter(fn)

            ' CR is a form-level value that make_DriverResult and make_CarSelect also use, so they
            ' must run after this assignment.
            CR = sr.NewLine
            ProgBar.Increment(10)

            Dim FH, colg, Row As String

            FH = ""
            ' HT = 4 picks the HTML 4.01 Strict prolog; any other value gives the XHTML 1.1 prolog
            ' with an XML declaration.
            If HT = 4 Then
                FH = FH & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">" & CR
                FH = FH & "<html lang=""ja"">" & CR & CR
                FH = FH & "<head>" & CR
                FH = FH & "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & CR
                FH = FH & "<meta http-equiv=""Content-Language"" content=""en"">" & CR
                FH = FH & "<meta http-equiv=""Content-Style-Type"" content=""text/css"">" & CR
                FH = FH & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"">" & CR
            Else
                FH = FH & "<?xml version=""1.0"" encoding=""UTF-8""?>" & CR
                FH = FH & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & CR
                FH = FH & "<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""ja"">" & CR & CR
                FH = FH & "<head>" & CR
                FH = FH & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"" />" & CR
            End If

            Dim title As String
            title = Se.Title
            ' A title element cannot hold markup, so each <...> run is cut out and a "<" left
            ' without its ">" is written as &lt;. Example: "Cup <b>R1</b> <" becomes "Cup R1 &lt;".
            ' The h1 below keeps Se.Title unchanged.
            title = System.Text.RegularExpressions.Regex.Replace(title, "<[^>]*>", "").Replace("<", "&lt;")
            FH = FH & "<title>" & title & "</title>" & CR
            ' The stylesheet name comes from the first race only and is inserted without encoding.
            FH = FH & String.Format("<link rel=""stylesheet"" type=""text/css"" href=""{0}"" />", Se.Race(1).CSSName) & CR
            FH = FH & String.Format("<script type=""text/javascript"" src=""tablesort.js""></script>") & CR
            FH = FH & "</head>" & CR & CR
            FH = FH & "<body id=""SERIES"">" & CR
            FH = FH & "<h1>" & Se.Title & "</h1>" & CR

            ' Fragments are built in XHTML form and converted for HTML 4 afterwards: "<br />"
            ' becomes "<br>". Only a space followed by "/>" is matched, so a self-closing tag
            ' written without the space would stay as it is.
            If HT = 4 Then
                FH = FH.Replace(" />", ">")
            End If
            sr.Write(FH)

            If SO_Point.Checked Then
                ' With points on, the page links to <OutFileName>.html as the standings page.
                sr.WriteLine("<p><a href=""{0}.html"">-&gt;Driver Standings</a></p>", Se.OutFileName)
            End If

            Row = "<p>表のヘッダーをクリックするとその項目で表を並べ替えます。<br />表が大きいときはちょっと時間が掛かります。（JavaScriptを使用）</p>"
            If HT = 4 Then
                Row = Row.Replace(" />", ">")
            End If
            sr.WriteLine(Row)

            sr.WriteLine("<h2>Event List</h2>")
            sr.WriteLine("<table summary=""Event list"" id=""EVENT_LIST"">")

            Dim i As Integer

            'ROW定義
            If HT = 4 Then
                ' Row here is a col template with {0} as the class. The same variable is reused
                ' later for paragraph and table-row markup.
                Row = "    <col class=""{0}"">" & CR

            Else
                Row = "    <col class=""{0}"" />" & CR
            End If
            ' {0} appears twice, so the same ST call serves both click and key press. The second
            ' ST argument is the column index and must match the cell's position, 0 to 8 here; 's'
            ' or 'n' picks the sort type.
            Dim Thf As String = "      <td class=""link_sort"" onclick=""{0}"" onkeypress=""{0}"">{1}</td>" & CR
            colg = "  <colgroup>" & CR
            colg = colg & String.Format(Row, "col_id")
            colg = colg & String.Format(Row, "col_date")
            colg = colg & String.Format(Row, "col_time")
            colg = colg & String.Format(Row, "col_track")
            colg = colg & String.Format(Row, "col_time")
            colg = colg & String.Format(Row, "col_lap")
            colg = colg & String.Format(Row, "col_entry")
            colg = colg & String.Format(Row, "col_name")
            colg = colg & String.Format(Row, "col_car")
            colg = colg & "  </colgroup>" & CR

            colg = colg & "  <thead>" & CR
            colg = colg & "    <tr class=""t_head"">" & CR
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 0, 's', 3)", "ID")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 1, 's', 3)", "Date")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 2, 's', 3)", "Start")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 3, 's', 3)", "Track")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 4, 's', 3)", "Time")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 5, 'n', 1)", "Laps")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 6, 'n', 1)", "Entry")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 7, 's', 3)", "Winner")
            colg = colg & String.Format(Thf, "ST('EVENT_LIST', 8, 's', 3)", "Car")
            colg = colg & "    </tr>" & CR
            colg = colg & "  </thead>" & CR
            colg = colg & "  <tbody>" & CR
            sr.Write(colg)

            'イベント数だけ繰り返し
            Dim RaceNo As Integer
            Dim step1 As Integer
            ' With SO_ListSort checked, races are listed newest first. For Se.Round = 3, RaceNo
            ' goes 3, 2, 1 while i goes 1, 2, 3, so oe(i) stripes by display row, not by race
            ' number.
            If SO_ListSort.Checked Then
                RaceNo = Se.Round
                step1 = -1
            Else
                RaceNo = 1
                step1 = 1
            End If
            For i = 1 To Se.Round
                With Se.Race(RaceNo)   'レース場所番号
                    'ファイル名の作成
                    Dim fn2 As String = .CourseDiscName.Trim(" "c)
                    fn2 = fn2.Replace(".", "")
                    fn2 = fn2.Replace(" ", "_")
                    fn2 = Se.OutFileName & "_" & RaceNo.ToString("000") & "_" & fn2 & ".html"

                    Dim raceno2 As String
                    ' The href is HTML-encoded; {1:000} pads the race number, so 7 shows as "007".
                    raceno2 = String.Format("<a href=""{0}"">{1:000}</a>", System.Net.WebUtility.HtmlEncode(fn2), RaceNo)

                    Row = ""
                    Row = Row & String.Format("    <tr class=""{0}"">", oe(i)) & CR
                    Row = Row & String.Format("      <td>{0}</td>", raceno2) & CR
                    ' The same StartDate fills two cells: "M/dd" for the date (3/07) and, on the
                    ' next line, "H:mm" for the start time (9:05).
                    Row = Row & String.Format("      <td>{0:M/dd}</td>", .StartDate) & CR
                    Row = Row & String.Format("      <td>{0:H:mm}</td>", .StartDate) & CR
                    Row = Row & String.Format("      <td class=""left"">{0}</td>", System.Net.WebUtility.HtmlEncode(.CourseFullName)) & CR
                    ' The winner is Pl(PosFinish(1)). RaceTime / 60 is rounded by "{0:0}": 2730 s
                    ' gives 45.5, shown as "46min".
                    Row = Row & String.Format("      <td>{0:0}min</td>", .Pl(.PosFinish(1)).RaceTime / 60) & CR
                    Row = Row & String.Format("      <td>{0}</td>", .Lap) & CR
                    Row = Row & String.Format("      <td>{0}</td>", .Entry) & CR
                    Row = Row & String.Format("      <td class=""left"">{0}</td>", .Pl(.PosFinish(1)).NameSafe) & CR
                    Row = Row & String.Format("      <td class=""left"">{0}</td>", System.Net.WebUtility.HtmlEncode(.Pl(.PosFinish(1)).CarName)) & CR
                    Row = Row & "    </tr>" & CR
                    sr.Write(Row)

                    ' RaceNo moves by step1 at the end of each pass. The loop count comes from i,
                    ' so exactly Se.Round rows are written in either direction.
                    RaceNo = RaceNo + step1
                End With
            Next

            Row = "  </tbody>" & CR
            Row = Row & "</table>" & CR
            Row = Row & "<p>通番の部分をクリックするとそのレースの詳細を表示します</p>" & CR & CR
            sr.Write(Row)
            ProgBar.Increment(10)

            ' The driver table comes before the car table, and both are placed after the event
            ' table's closing paragraph.
            If SO_Player.Checked Then
                sr.WriteLine(make_DriverResult)
            End If

            If SO_CarSel.Checked Then
                sr.WriteLine(make_CarSelect)
            End If

            ' The extra script include is added only when the output path starts with this
            ' network-share prefix; its src is relative, two folders up.
            If fn.StartsWith("\\results-server.example\share\http\RaceResult") Then
                s = "<script type=""text/javascript"" src=""../../acc10.js""></script>" & CR
            Else
                s = ""
            End If

            ' The footer comment carries the running assembly's Major.Minor.Build.
            With My.Application.Info.Version
                s = s & "<!-- this HTML generated by RaceLog Converter version." _
                    & .Major & "." & .Minor & "." & .Build & " -->" & CR
            End With
            s = s & "</body>" & CR
            s = s & "</html>" & CR
            sr.Write(s)
            sr.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Returns an h2 and a table of per-player statistics. Se.Player is sorted in place with
    ''' CompareRunLap first, so the three-digit row ID is the rank in that order, and the list stays
    ''' sorted for any later user.
    ''' </summary>
    Private Function make_DriverResult()
        Dim D, D2, Row As String
        Dim i As Integer
        Dim CSP As String = "      <td>{0}</td>"
        Dim CPO As String = "      <td>{0:0.0}</td>"

        Dim pos0 As Integer
        Dim opos As Boolean
        ' pos0 is the number of optional point columns (pole, win, podium, fastest, points). It
        ' shifts the indexes of the later columns: with points off, laps, lap % and distance are
        ' columns 10, 11 and 12; with points on they are 15, 16 and 17.
        If SO_Point.Checked Then
            pos0 = 5
            opos = True
        Else
            pos0 = 0
            opos = False
        End If

        Se.Player.Sort(AddressOf CompareRunLap)

        ProgBar.Increment(10)

        D = ""
        D = D & "  <colgroup>" & CR
        D = D & "    <col class=""col_id"" />" & CR
        D = D & "    <col class=""col_name"" />" & CR
        D = D & "    <col class=""col_dat2"" span=""2"" />" & CR
        D = D & "    <col class=""col_dat3"" />" & CR
        D = D & "    <col class=""col_dat2"" span=""5"" />" & CR
        ' Colgroup widths add up to 13 + pos0 columns: id, name, two dat2, one dat3, five dat2,
        ' then 2 + pos0 dat3 covering the optional columns plus the two lap columns, then the
        ' distance column.
        D = D & String.Format("    <col class=""col_dat3"" span=""{0}"" />", 2 + pos0) & CR
        D = D & "    <col class=""col_dat4"" />" & CR
        D = D & "  </colgroup>" & CR

        D = D & "  <thead>" & CR
        D = D & "    <tr class=""t_head"">" & CR
        ' The header spans three rows, and each ST index is the data column's position, not the
        ' header cell's order. For example, the second row's two 最高 cells sort columns 5 and 7,
        ' and the third row's cells sort 8, 9, 10 + pos0 and 11 + pos0.
        D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 0, 's', 3)"" onkeypress=""ST('PLAYER_RESULT', 0, 's', 3)"">ID</td>" & CR
        D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 1, 's', 3)"" onkeypress=""ST('PLAYER_RESULT', 1, 's', 3)"">エントリー名</td>" & CR
        D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 2, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 2, 'n', 1)"">参加<br />回数</td>" & CR
        D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 3, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 3, 'n', 1)"">完走<br />回数</td>" & CR
        D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 4, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 4, 'n', 1)"">完走率<br />%</td>" & CR
        D = D & "      <td colspan=""2"">予選順位</td>" & CR
        D = D & "      <td colspan=""3"">決勝順位</td>" & CR
        If opos = True Then
            D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 10, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 10, 'n', 1)"">ポール<br />回数</td>" & CR
            D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 11, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 11, 'n', 1)"">優勝<br />回数</td>" & CR
            D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 12, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 12, 'n', 1)"">表彰台<br />回数</td>" & CR
            D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 13, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 13, 'n', 1)"">Fastest<br />回数</td>" & CR
            D = D & "      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 14, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', 14, 'n', 1)"">獲得<br />Point</td>" & CR
        End If
        D = D & "      <td rowspan=""2"" colspan=""2"">参加時の<br />周回消化</td>" & CR

        D = D & String.Format("      <td rowspan=""3"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', {0}, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', {0}, 'n', 1)"">走行距離<br />km<br />（参考）</td>", 12 + pos0) & CR
        D = D & "    </tr>" & CR
        D = D & "    <tr class=""t_head"">" & CR
        D = D & "      <td rowspan=""2"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 5, 'n', 3)"" onkeypress=""ST('PLAYER_RESULT', 5, 'n', 3)"">最高</td>" & CR
        D = D & "      <td rowspan=""2"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 6, 'n', 3)"" onkeypress=""ST('PLAYER_RESULT', 6, 'n', 3)"">平均</td>" & CR
        D = D & "      <td rowspan=""2"" class=""link_sort"" onclick=""ST('PLAYER_RESULT', 7, 'n', 3)"" onkeypress=""ST('PLAYER_RESULT', 7, 'n', 3)"">最高</td>" & CR
        D = D & "      <td colspan=""2"">平均</td>" & CR
        D = D & "    </tr>" & CR
        D = D & "    <tr class=""t_head"">" & CR
        D = D & "      <td class=""link_sort"" onclick=""ST('PLAYER_RESULT', 8, 'n', 3)"" onkeypress=""ST('PLAYER_RESULT', 8, 'n', 3)"">参加</td>" & CR
        D = D & "      <td class=""link_sort"" onclick=""ST('PLAYER_RESULT', 9, 'n', 3)"" onkeypress=""ST('PLAYER_RESULT', 9, 'n', 3)"">完走</td>" & CR
        D = D & String.Format("      <td class=""link_sort"" onclick=""ST('PLAYER_RESULT', {0}, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', {0}, 'n', 1)"">周回数</td>", 10 + pos0) & CR
        D = D & String.Format("      <td class=""link_sort"" onclick=""ST('PLAYER_RESULT', {0}, 'n', 1)"" onkeypress=""ST('PLAYER_RESULT', {0}, 'n', 1)"">%</td>", 11 + pos0) & CR
        D = D & "    </tr>" & CR
        D = D & "  </thead>" & CR
        D = D & "  <tbody>" & CR

        If HT = 4 Then
            D = D.Replace(" />", ">")
        End If

        D2 = "<h2>Player Results</h2>" & CR
        D2 = D2 & "<table id=""PLAYER_RESULT"" summary=""Player List"">" & CR
        D2 = D2 & D

        For i = 0 To Se.Player.Count - 1
            With Se.Player(i)
                Row = String.Format("    <tr class=""{0}"">", oe(i + 1)) & CR
                Row = Row & String.Format("      <td>{0:000}</td>", i + 1) & CR
                Row = Row & String.Format("      <td class=""left"">{0}</td>", .NameSafe) & CR  'プレーヤー名

                Row = Row & String.Format(CSP, .Num_Part) & CR  '参加回数
                Row = Row & String.Format(CSP, .Num_Finish) & CR  '完走回数
                ' "/" gives a Double, so 3 finishes in 4 starts shows as "75.0".
                Row = Row & String.Format(CPO, .Num_Finish / .Num_Part * 100) & CR  '完走率

                Row = Row & String.Format(CSP, .Qual_High) & CR  '予選最高
                Row = Row & String.Format(CPO, .Qual_Total / .Num_Part) & CR  '予選平均

                Row = Row & String.Format(CSP, .Race_High) & CR  '決勝最高
                Row = Row & String.Format(CPO, .Race_Total / .Num_Part) & CR  '決勝平均

                ' The finished-only average divides by Num_Finish, so a player with no finish gets
                ' "-" instead.
                If .Num_Finish > 0 Then
                    Row = Row & String.Format(CPO, .Race_Total_Noretire / .Num_Finish) & CR
                Else
                    Row = Row & "      <td>-</td>" & CR
                End If

                ' pos0 is an Integer used as a condition: 5 is true and 0 is false. This keeps the
                ' row cells in step with the header cells added under opos.
                If pos0 Then

                    Row = Row & String.Format(CSP, .AG_Pole) & CR
                    Row = Row & String.Format(CSP, .AG_Win) & CR
                    Row = Row & String.Format(CSP, .AG_Top3) & CR
                    Row = Row & String.Format(CSP, .AG_Fastest) & CR
                    Row = Row & String.Format(CSP, .Point(0)) & CR
                End If

                Row = Row & String.Format(CSP, .Num_Lap) & CR  '参加時消化 周回数
                ' Share of full race laps run while entered: 45 of 50 gives "90.0".
                Row = Row & String.Format(CPO, .Num_Lap / .Num_FullLap * 100) & CR

                ' Dividing by 1000 gives the km in the header, rounded to whole units: 123456
                ' gives "123", followed by a non-breaking space.
                Row = Row & String.Format("      <td class=""right"">{0:0}&nbsp;</td>", .RunLength / 1000) & CR  '走行距離

                Row = Row & "    </tr>" & CR
                D2 = D2 & Row
            End With
        Next

        D2 = D2 & "  </tbody>" & CR
        D2 = D2 & "</table>" & CR

        If HT = 4 Then
            D2 = D2.Replace(" />", ">")
        End If

        ProgBar.Increment(30)

        Return D2

    End Function

    ''' <summary>
    ''' Returns an h2 and a car table ordered by Num_Select, largest first. Se.Car(0) is not listed;
    ''' its Num_Select is the divisor for every percentage.
    ''' </summary>
    Private Function make_CarSelect()

        Dim D As String
        '配列変数定義 車種別

        Dim ni, i, j As Integer
        Dim x, y As Integer
        ni = Se.Car.Count - 1
        ' The sort array has indexes 0 to ni; slot 0 stays 0 and is never read, because the ranks
        ' run from 1.
        Dim sort(ni) As Integer
        For j = 1 To ni 'カーNo 1から
            sort(j) = j
        Next

        '入れ替えソート
        For i = 1 To ni
            ' Exchange sort: any later car with more selections is swapped into slot i. For counts
            ' car1=2, car2=5, car3=3, the result is cars 2, 3, 1 (5, 3, 2). Equal counts are not
            ' swapped.
            For j = i To ni
                x = sort(i)
                y = sort(j)
                If Se.Car(x).Num_Select < Se.Car(y).Num_Select Then
                    sort(i) = y
                    sort(j) = x
                End If
            Next
        Next

        ProgBar.Increment(10)

        Dim CSG_FN As String
        ' Uses the same title-to-GIF mapping as make_EventList. Other titles fall back to
        ' "pixel.gif", which this code never writes, so bars appear only if that file is already
        ' in the folder.
        Select Case Se.Race(1).Title
            Case "GTR" : CSG_FN = "pixel_gtr.gif"
            Case "GTR2" : CSG_FN = "pixel_gtr2.gif"
            Case "GT Legends" : CSG_FN = "pixel_gtl.gif"
            Case "rFactor" : CSG_FN = "pixel_rf.gif"
            Case Else : CSG_FN = "pixel.gif"
        End Select
        Dim CAR_GN As Integer
        ' CAR_GN = 1 adds a bar cell to each row, and the header gets colspan 2 to cover it.
        If File.Exists(Se.OutFolder & CSG_FN) Then
            CAR_GN = 1
        Else
            CAR_GN = 0
        End If

        D = "<h2>Car Type Standings</h2>" & CR
        D = D & "<table id=""CAR_STANDINGS"" summary=""Car Selected"">" & CR
        D = D & "  <tr class=""t_head"">" & CR
        D = D & "    <td>ID</td>" & CR
        D = D & "    <td>車種名</td>" & CR

        If SO_Point.Checked Then
            D = D & "    <td>総獲得<br />ポイント</td>" & CR
        End If

        D = D & "    <td>参加台数</td>" & CR
        If CAR_GN = 1 Then
            D = D & "    <td colspan=""2"">参加台数（%）</td>" & CR
        Else
            D = D & "    <td>%</td>" & CR
        End If
        D = D & "  </tr>" & CR

        If HT = 4 Then
            D = D.Replace(" />", ">")
        End If

        For i = 1 To (Se.Car.Count - 1)
            With Se.Car(sort(i))
                ' j is an Integer holding the percentage times 100. For 5 of 16, the percentage is
                ' 31.25, so j is 3125; the row shows "31.25" and a bar width of 31.25 * 3.5 =
                ' 109.375, rendered as "109".
                j = .Num_Select / Se.Car(0).Num_Select * 100 * 100
                D = D & String.Format("  <tr class=""{0}"">", oe(i)) & CR
                D = D & String.Format("    <td>{0:00}</td>", i) & CR
                D = D & String.Format("    <td class=""left"">{0}</td>", System.Net.WebUtility.HtmlEncode(.Name)) & CR

                If SO_Point.Checked Then
                    D = D & String.Format("    <td>{0}</td>", .Num_GetPoint) & CR
                End If

                D = D & String.Format("    <td>{0}</td>", .Num_Select) & CR
                D = D & String.Format("    <td>{0:0.00}</td>", j / 100) & CR
                If CAR_GN = 1 Then
                    ' The bar is 3.5 px per percent, so 100% draws 350 px wide at a fixed height
                    ' of 10 px.
                    D = D & String.Format("    <td class=""left""><img src=""{0}"" width=""{1:0}"" height=""10"" alt="""" /></td>", CSG_FN, j / 100 * 3.5) & CR
                End If
                D = D & "  </tr>" & CR

                If HT = 4 Then
                    D = D.Replace(" />", ">")
                End If

            End With
        Next

        D = D & "</table>" & CR

        ProgBar.Increment(10)
        Return D

    End Function

    ''' <summary>
    ''' Only Enabled changes: the three sub-options keep their Checked state while greyed out.
    ''' </summary>
    Private Sub SO_List_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SO_List.CheckedChanged
        If SO_List.Checked = True Then
            SO_ListSort.Enabled = True
            SO_Player.Enabled = True
            SO_CarSel.Enabled = True
        Else
            SO_ListSort.Enabled = False
            SO_Player.Enabled = False
            SO_CarSel.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shows Form6 modally, offset 80, 50 px from this form. refe runs before the dialog opens, and
    ''' Button2 is selected so it has focus.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim locfm2 As Point
        locfm2 = Me.Location
        With locfm2
            .X = .X + 80
            .Y = .Y + 50
        End With
        Form6.Location = locfm2
        Form6.refe()          '内容反映
        Form6.Button2.Select() 'デフォルトボタン宣言
        Form6.ShowDialog()

    End Sub

    ''' <summary>
    ''' One handler serves twelve buttons named ChRC. R (0 to 5) becomes d1, the sample row; C = 0
    ''' sets d0 = 1, the text colour, and C = 1 sets d0 = 0, the fill colour, matching how
    ''' Draw_GraphSample reads GColor.
    ''' </summary>
    Private Sub change_ColorSet(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Ch00.Click, Ch01.Click, Ch10.Click, Ch11.Click, _
    Ch20.Click, Ch21.Click, Ch30.Click, Ch31.Click, _
    Ch40.Click, Ch41.Click, Ch50.Click, Ch51.Click

        ' Cancelling the colour dialog leaves GColor unchanged. An unknown sender name skips
        ' straight to jump without storing anything.
        If C_Dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim d1 As Integer
            Dim d0 As Integer
            Dim objs As Object
            objs = sender.name

            If objs = "Ch00" Then
                d1 = 0 : d0 = 1
            ElseIf objs = "Ch01" Then
                d1 = 0 : d0 = 0
            ElseIf objs = "Ch10" Then
                d1 = 1 : d0 = 1
            ElseIf objs = "Ch11" Then
                d1 = 1 : d0 = 0
            ElseIf objs = "Ch20" Then
                d1 = 2 : d0 = 1
            ElseIf objs = "Ch21" Then
                d1 = 2 : d0 = 0
            ElseIf objs = "Ch30" Then
                d1 = 3 : d0 = 1
            ElseIf objs = "Ch31" Then
                d1 = 3 : d0 = 0
            ElseIf objs = "Ch40" Then
                d1 = 4 : d0 = 1
            ElseIf objs = "Ch41" Then
                d1 = 4 : d0 = 0
            ElseIf objs = "Ch50" Then
                d1 = 5 : d0 = 1
            ElseIf objs = "Ch51" Then
                d1 = 5 : d0 = 0
            Else
                GoTo jump
            End If
            ' Stored as "&H" plus RRGGBB: R=255, G=128, B=0 gives "&HFF8000".
            GColor(d1, d0) = "&H" & C_Dialog.Color.R.ToString("X2") & _
                C_Dialog.Color.G.ToString("X2") & C_Dialog.Color.B.ToString("X2")

            Draw_GraphSample()
        End If
jump:

    End Sub

    ''' <summary>
    ''' Draws on a Graphics from CreateGraphics, so nothing is kept: the Paint handler must call it
    ''' again after every repaint. Six rows sit 27 px apart from y = 20, each a 65×23 fill at x =
    ''' 216 with sample text offset 6, 4.
    ''' </summary>
    Private Sub Draw_GraphSample()
        Dim g As Graphics
        g = GraphColorSetGroup.CreateGraphics

        'Windows XP 使用時にクリアタイプ有効にし文字を綺麗に
        If AppConf.XP Then
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Else
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        End If

        Dim b As New SolidBrush(Color.Red)
        Dim FF As New Font("Arial", 13, GraphicsUnit.Pixel)
        Dim i As Integer
        For i = 0 To 5
            ' The hex string is converted to a number, and adding &HFF000000 (the Integer
            ' -16777216) makes the colour opaque. &HFF8000 = 16744448 becomes -32768, that is
            ' FFFF8000.
            b.Color = System.Drawing.Color.FromArgb(GColor(i, 0) + &HFF000000)
            g.FillRectangle(b, 216, 20 + 27 * i, 65, 23)
            b.Color = System.Drawing.Color.FromArgb(GColor(i, 1) + &HFF000000)
            g.DrawString("DDS250", FF, b, 222, 24 + 27 * i)
        Next

        ' Font, brush and Graphics were all created here, so they are disposed here.
        FF.Dispose()
        b.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws the samples whenever the group box repaints, because CreateGraphics output is lost.
    ''' </summary>
    Private Sub GraphColorSetGroup_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GraphColorSetGroup.Paint
        Draw_GraphSample()
    End Sub

    ''' <summary>
    ''' GraphColor_reset refills GColor, then the samples are redrawn.
    ''' </summary>
    Private Sub RESET_B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RESET_B.Click
        GraphColor_reset() '初期値設定
        Draw_GraphSample()
    End Sub

    ''' <summary>
    ''' Each of the five radios raises this handler both when it is checked and when it is
    ''' unchecked. TG1 to TG4 map to modes 0 to 3; TG5 stores a negative count.
    ''' </summary>
    Private Sub TG_verticalsetup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TG1.CheckedChanged, TG2.CheckedChanged, TG3.CheckedChanged, TG4.CheckedChanged, TG5.CheckedChanged

        'ラジオ 1～4
        If TG1.Checked Then
            AppConf.TDG_VMode = 0
        ElseIf TG2.Checked Then
            AppConf.TDG_VMode = 1
        ElseIf TG3.Checked Then
            AppConf.TDG_VMode = 2
        ElseIf TG4.Checked Then
            AppConf.TDG_VMode = 3
        End If

        If TG5.Checked Then 'ラジオ5
            TG5tx.Enabled = True
            ' Val reads the leading number, so "12abc" gives -12, and empty text gives 0.
            AppConf.TDG_VMode = 0 - Val(TG5tx.Text)

        Else
            TG5tx.Enabled = False
        End If

    End Sub

    Private Sub TG5tx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TG5tx.TextChanged
        If TG5.Checked Then
            ' Int truncates, so "2.7" stores -2 and the box is rewritten to "2". Zero, negative or
            ' non-numeric text resets the box to "0" and the mode to 0, the same value TG1 gives.
            If Int(Val(TG5tx.Text)) > 0 Then
                AppConf.TDG_VMode = 0 - Int(Val(TG5tx.Text))
                TG5tx.Text = 0 - AppConf.TDG_VMode
            Else
                TG5tx.Text = "0"
                AppConf.TDG_VMode = "0"
            End If
        End If

    End Sub

End Class
