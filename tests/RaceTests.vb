''' <summary>The Race tab and the settings, each job from the program's own start.</summary>
Public Class RaceTests
    ''' <summary>
    ''' Each test begins with Start, which shows a new main window over a rewritten or kept settings
    ''' file, and usually with Logs, which gives a fresh temporary copy of the test logs. The test
    ''' then drives the window's controls, answers dialogs through Browse and Answer, and checks the
    ''' boxes, the fields and the files that the program writes. Settings, track-name and car-image
    ''' files all live in the program folder and carry over between tests, which is why tests run
    ''' one at a time. Tests that leave older-format files there delete them in Finally, so that a
    ''' later start does not convert them again. Conversion waits on WaitFor until ConvertButton is
    ''' enabled, because the button is enabled only after the log has been read.
    ''' </summary>
    Private ReadOnly PS As Char = Path.DirectorySeparatorChar

    <Fact>
    Public Sub StartReadsTheSettingsFile()
        ' Under its former name, which the start renames.
        File.Delete(ProgPath & "RLC_ini.xml")
        ' The x-axis value -15 should come back as TG5 checked with 15 in its text box, so a
        ' negative TDG_VMode stands for a fixed scale whose size is held in TG5tx.
        File.WriteAllText(ProgPath & "RLC_setthing.xml", "<RLC_setup version=""1.0""><FileNameFormat value=""%GAME_%DATE"" /><OutFormat value=""HTML4.01S"" />" &
                      "<TimeGraph AutoOut=""False"" x-axis=""-15"" /><GraphColor game=""GTR2"" text=""112233"" background=""445566"" />" &
                      "<GameInstallPath game=""GTR2"" path=""/games/gtr2/"" /></RLC_setup>")
        ' Nothing keeps the settings file just written, so the start itself must find and rename
        ' it.
        Dim F = Start(Nothing)
        Assert.False(File.Exists(ProgPath & "RLC_setthing.xml"))
        Assert.Equal("%GAME_%DATE", F.OutFormat.Text)
        Assert.True(F.OutHT4.Checked)
        Assert.True(F.TG5.Checked)
        Assert.Equal("15", F.TG5tx.Text)
        Assert.Equal(-15, F.AppConf.TDG_VMode)
        Assert.False(F.AutoTG.Checked)
        ' GColor(game, 0) holds the background colour and GColor(game, 1) the text colour, as read
        ' from the GraphColor attributes.
        Assert.Equal(&H112233, F.GColor(1, 1))
        Assert.Equal(&H445566, F.GColor(1, 0))
        Assert.Equal("/games/gtr2/", F.AppConf.GamePath_GTR2)
        Assert.Equal("Browse", F.OpenButton.Text)
        Dim Tracks = Xml.Linq.XDocument.Load(ProgPath & "RLC_trackname.xml")
        ' The track-name file gives one game element per game, in this order.
        Assert.Equal({"GTR", "GT Legends", "GTR2", "Race", "RACE 07", "rFactor"}, Tracks.Root.Elements("game").Select(Function(G) G.Attribute("name").Value))
    End Sub

    <Fact>
    Public Sub StartConvertsTheOldSettingsAndCarImageFiles()
        ' With no new-format settings or track file, the start has to build both from RLC.ini.
        For Each Old In {"RLC_ini.xml", "RLC_trackname.xml"}
            File.Delete(ProgPath & Old)
        Next
        File.WriteAllLines(ProgPath & "RLC.ini", {"[General]", "FileFormat=""%GAME_%LOGFILE""", "GraphColor2=102030,405060", "TimeGraph_Xaxis=2",
                                                  "[GTR2_TrackName]", """2003_Monza"",""Monza Circuit""", "[END]"})
        File.WriteAllLines(ProgPath & "RLC_image.ini", {"[GTR2_Carimage]", """Ferrari 550 Maranello@Team A"",""img/ferrari.jpg""", """Lister Storm"",""img/lister.jpg""", "[END]"})
        Try
            Dim F As Form1 = Nothing
            ' Two message boxes are expected during the start, first for the car-image file and
            ' then for the track-name file. The form is caught in the lambda because Start runs
            ' inside Answer.
            Dim Said = Answer(Sub() F = Start(Nothing), "OK", "OK")
            Assert.Contains("RLC_image.xml", Said(0))
            Assert.Contains("RLC_trackname.xml", Said(1))
            Assert.Equal("%GAME_%LOGFILE", F.OutFormat.Text)
            ' GraphColor2 lists the background first and the text second, and TimeGraph_Xaxis=2 is
            ' taken over directly as TDG_VMode.
            Assert.Equal({&H102030, &H405060, 2}, {F.GColor(1, 0), F.GColor(1, 1), F.AppConf.TDG_VMode})
            ' Advance can only be enabled once car images have been converted, and checking it
            ' makes the page use them as table backgrounds.
            Assert.True(F.Advance.Enabled)
            F.Advance.Checked = True
            Dim D = Logs()
            Browse(F, D & "gtr2_race.txt")
            ' The converted track section maps the log's track path to its full name.
            Assert.Equal("Monza Circuit", F.TrackBox.Text)
            WaitFor(Function() F.ConvertButton.Enabled)
            F.ConvertButton.PerformClick()
            Dim Page = File.ReadAllText(D & "GTR2_gtr2_race.html")
            ' The race table uses the entry keyed on car name plus team after @, while the
            ' qualifying table uses the entry keyed on the car name alone.
            Assert.Contains("<table summary=""Race results"" style=""background-image:url('img/ferrari.jpg')"">", Page)
            Assert.Contains("<table summary=""Qualifying"" style=""background-image:url('img/lister.jpg')"">", Page)
            ' On closing, the settings are written in the new format with one message naming the
            ' file, and only then is the old RLC.ini gone.
            Assert.Contains("RLC_ini.xml", Answer(Sub() F.Close(), "OK").Single)
            Assert.False(File.Exists(ProgPath & "RLC.ini"))
            Assert.Contains("<FileNameFormat value=""%GAME_%LOGFILE"" />", File.ReadAllText(ProgPath & "RLC_ini.xml"))
        Finally
            ' These files are removed even when an assert fails, since a later start would
            ' otherwise convert them again.
            For Each Old In {"RLC.ini", "RLC_image.ini", "RLC_image.xml"}
                File.Delete(ProgPath & Old)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OldFilesWithAnEmptySectionOrNoEndLineConvert()
        ' An empty settings file means that the image file and the track-name file are the only
        ' conversions left.
        File.WriteAllText(ProgPath & "RLC_ini.xml", "<RLC_setup version=""1.0"" />")
        File.Delete(ProgPath & "RLC_image.xml")
        File.WriteAllLines(ProgPath & "RLC.ini", {"[GTR2_TrackName]", """2003_Monza"",""Monza Circuit"""})
        ' The empty section is kept as its own game element, and the file has no end line, so the
        ' last entry must still be read.
        File.WriteAllLines(ProgPath & "RLC_image.ini", {"[GTR_Carimage]", "[GTR2_Carimage]", """Lister Storm"",""img/lister.jpg"""})
        Try
            Dim Said = Answer(Sub() Start(Nothing), "OK", "OK")
            Assert.Contains("RLC_image.xml", Said(0))
            Assert.Contains("RLC_trackname.xml", Said(1))
            Dim Images = Xml.Linq.XDocument.Load(ProgPath & "RLC_image.xml").Root.Elements("game")
            Assert.Equal({"GTR", "GTR2"}, Images.Select(Function(G) G.Attribute("name").Value))
            Assert.Equal("img/lister.jpg", Images(1).Element("CarType").Element("Path").Value)
            Assert.Equal("Monza Circuit", Xml.Linq.XDocument.Load(ProgPath & "RLC_trackname.xml").Root.Element("game").Element("Track").Attribute("name").Value)
            ' The second start has an old general section only and no image or track section, so
            ' no message may appear. Answer reports any unanswered dialog as UNEXPECTED, so an
            ' empty list proves that none opened.
            File.Delete(ProgPath & "RLC_ini.xml")
            File.WriteAllLines(ProgPath & "RLC.ini", {"[General]", "FileFormat=""%GAME_%LOGFILE"""})
            Dim F As Form1 = Nothing
            Assert.Empty(Answer(Sub() F = Start(Nothing)))
            Assert.Equal("%GAME_%LOGFILE", F.OutFormat.Text)
        Finally
            For Each Old In {"RLC.ini", "RLC_image.ini", "RLC_image.xml", "RLC_trackname.xml"}
                File.Delete(ProgPath & Old)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TextLogGivesPreviewAndOutputName()
        Dim F = Start()
        Dim D = Logs()
        ' An empty result means the text log opened without any dialog, and the output name is the
        ' log name with .html in the same folder.
        Assert.Empty(Browse(F, D & "gtr2_race.txt"))
        Assert.Equal({"GTR2", "2026.08/01", "2003_Monza", "5", "Alice", "Bob"}, {F.TypeBox.Text, F.DateBox.Text, F.TrackBox.Text, F.LapsBox.Text, F.WinnerBox.Text, F.PoleBox.Text})
        Assert.Equal(D & "gtr2_race.html", F.SaveFileNameBox.Text)
        WaitFor(Function() F.ConvertButton.Enabled)
        Assert.True(F.ConvertButton.Enabled)
    End Sub

    <Fact>
    Public Sub XmlLogFindsItsQualifyingFile()
        Dim F = Start()
        Dim D = Logs()
        ' The XML race log finds its qualifying log by file name on its own, because Load_rfq is
        ' checked by default, and reports it in one message.
        Dim Said = Browse(F, D & "2026_08_01_20_00_00-99R1.xml", "OK")
        Assert.Contains("2026_08_01_19_30_00-99Q.xml", Said.Single)
        Assert.Equal(D & "2026_08_01_19_30_00-99Q.xml", F.QualFileNameBox.Text)
        Assert.Equal({"rFactor", "Mills Short", "3", "Kimi", "Lena"}, {F.TypeBox.Text, F.TrackBox.Text, F.LapsBox.Text, F.WinnerBox.Text, F.PoleBox.Text})
    End Sub

    <Fact>
    Public Sub QualifyingLogAddedAndRemoved()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "race07_race.txt")
        Assert.Equal("", F.PoleBox.Text)
        ' The file dialog takes the first answer and the message box takes OK. Only message texts
        ' are returned, so Single holds.
        Dim Said = Answer(Sub() F.AddQlog.PerformClick(), D & "race07_qual.txt", "OK")
        Assert.Equal("予選データを正常に読み込めました", Said.Single)
        Assert.Equal("Gina", F.PoleBox.Text)
        Assert.Equal(D & "race07_qual.txt", F.QualFileNameBox.Text)
        Assert.True(F.EditLog.Enabled)
        ' Removing the qualifying log opens no dialog and clears both the file name and the pole.
        Assert.Empty(Answer(Sub() F.RemoveQLog_Race.PerformClick()))
        Assert.Equal("", F.QualFileNameBox.Text)
        Assert.Equal("", F.PoleBox.Text)

        ' With automatic loading off, the XML log leaves the pole empty, and adding its qualifying
        ' log by hand gives a message text different from the text-log case.
        F.Load_rfq.Checked = False
        Browse(F, D & "2026_08_01_20_00_00-99R1.xml")
        Assert.Equal("", F.PoleBox.Text)
        Said = Answer(Sub() F.AddQlog.PerformClick(), D & "2026_08_01_19_30_00-99Q.xml", "OK")
        Assert.Equal("たぶん予選データを正常に読み込みました", Said.Single)
        Assert.Equal("Lena", F.PoleBox.Text)
    End Sub

    <Fact>
    Public Sub TextLogReadToItsLastLineUnderACommaCulture()
        Dim F = Start()
        Dim D = Logs()
        ' Trimming the end means the log's last line has no line break after it.
        File.WriteAllText(D & "gtr2_race.txt", File.ReadAllText(D & "gtr2_race.txt").TrimEnd())
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        ' A comma-decimal culture checks that the dot-decimal times in the log are still parsed.
        ' The culture is put back in Finally because later tests run on the same thread.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Empty(Browse(F, D & "gtr2_race.txt"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
        ' Pl(Entry) is the last entry read, so finding that driver there shows the final line was
        ' not lost.
        Assert.Equal("Dave", F.Eve.Pl(F.Eve.Entry).Name)
        Assert.Equal(980000UI, F.Eve.Pl(1).QualTime)
        Assert.Equal({99D, 100.5D}, {F.Eve.Pl(1).LapTime(2), F.Eve.Pl(1).TimeTable(2)})
    End Sub

    <Fact>
    Public Sub XmlLogOfMoreThan300Laps()
        Dim F = Start()
        Dim D = Logs()
        Dim Log = Xml.Linq.XDocument.Load(D & "2026_08_01_20_00_00-99R1.xml")
        ' Only the first two drivers are extended. Lap N starts at 95*N-95, so lap 4 starts at 285
        ' and lap 310 at 29355, and each finish time becomes 95*310 = 29450.
        For Each Car In Log.Descendants("Driver").Take(2)
            Car.Element("Laps").Value = "310"
            For N = 4 To 310
                Car.Element("FinishTime").AddBeforeSelf(New Xml.Linq.XElement("Lap", New Xml.Linq.XAttribute("num", N), New Xml.Linq.XAttribute("et", 95 * N - 95), "95.0000"))
            Next
            Car.Element("FinishTime").Value = CStr(95 * 310)
        Next
        Log.Save(D & "long.xml")
        Browse(F, D & "long.xml")
        Assert.Equal("310", F.LapsBox.Text)
    End Sub

    <Fact>
    Public Sub QualifyingOfADriverNotInTheRaceIsNotTaken()
        Dim F = Start()
        Dim D = Logs()
        ' 51 slots: the reader keeps 50 entries, so the last slot matches none of them.
        Dim Race = File.ReadAllText(D & "race07_race.txt")
        ' The text from the last slot to the end is copied 48 times with a new driver name each
        ' time.
        Dim Gina = Race.Substring(Race.IndexOf("[Slot002]"))
        For N = 1 To 48
            Race &= Gina.Replace("Driver=Gina", "Driver=Extra" & N)
        Next
        File.WriteAllText(D & "race07_race.txt", Race)
        Browse(F, D & "race07_race.txt")
        ' The qualifying log adds a driver who is not in the race, plus one repeated block, yet
        ' the pole stays with the race's own qualifier.
        Answer(Sub() F.AddQlog.PerformClick(), QualWithAStranger(D), "OK")
        Assert.Equal("Gina", F.PoleBox.Text)
        ' EditLog writes a _fix copy of the race log and names it in a single message, and the
        ' copy still holds the last added driver.
        Assert.Contains(D & "race07_race_fix.txt", Answer(Sub() F.EditLog.PerformClick(), "OK").Single)
        Assert.Contains("Driver=Extra48", File.ReadAllLines(D & "race07_race_fix.txt"))
    End Sub

    <Fact>
    Public Sub QualifyingLogOfAnotherEventIsRefused()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "race07_race.txt")
        ' A qualifying log from another event is refused with one message and is not kept.
        Dim Said = Answer(Sub() F.AddQlog.PerformClick(), D & "gtr2_race.txt", "OK")
        Assert.Equal("レースログと同じイベントの予選ログを指定してください", Said.Single)
        Assert.Equal("", F.QualFileNameBox.Text)
    End Sub

    <Fact>
    Public Sub FixedLogReadAgainKeepsTheQualifyingOrder()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "race07_race.txt")
        Answer(Sub() F.AddQlog.PerformClick(), D & "race07_qual.txt", "OK")
        Assert.Contains(D & "race07_race_fix.txt", Answer(Sub() F.EditLog.PerformClick(), "OK").Single)
        ' The fix file writes each driver's qualifying time into the race log itself.
        Assert.Contains("QualTime=1:30.100", File.ReadAllLines(D & "race07_race_fix.txt"))
        Assert.Empty(Browse(F, D & "race07_race_fix.txt"))
        ' Read again without a qualifying log, PosQual(P) gives the entry at qualifying position
        ' P, and the order matches the qualifying log added before.
        Assert.Equal({"Gina", "Erik", "Frank"}, {1, 2, 3}.Select(Function(P) F.Eve.Pl(F.Eve.PosQual(P)).Name))
    End Sub

    <Fact>
    Public Sub MakeHtmlWithEverySection()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "2026_08_01_20_00_00-99R1.xml", "OK")
        WaitFor(Function() F.ConvertButton.Enabled)
        F.Posi_Box.Checked = True
        ' The default output is XML with a link to the XML log's stylesheet. Checking Posi_Box
        ' adds the order list, so every section appears and no dialog opens.
        Assert.Empty(Answer(Sub() F.ConvertButton.PerformClick()))
        Dim Page = File.ReadAllText(D & "2026_08_01_20_00_00-99R1.html")
        Assert.StartsWith("<?xml", Page)
        Assert.Contains("href=""result_rf.css""", Page)
        For Each Section In {"Qualifying Results", "Race Results", "Fastest Lap", "Lap Time List", "Lap Order List", "Chart", "Lap and Sector Time List"}
            Assert.Contains("<h2>" & Section & "</h2>", Page)
        Next
        WaitFor(Function() F.ConvertButton.Enabled)
        Assert.True(F.ConvertManual.Enabled)

        File.WriteAllText(D & "own.css", "body { color: red; }")
        F.OutHT4.Checked = True
        F.Inc_Style.Checked = True
        Assert.True(F.StyleButton.Enabled)
        F.StyleFile.Text = D & "own.css"
        ' Converting again over the same page asks whether to overwrite, and Yes lets the HTML
        ' 4.01 page with the inline stylesheet replace it.
        Assert.Contains("同名のファイル", Answer(Sub() F.ConvertButton.PerformClick(), "Yes").Single)
        Page = File.ReadAllText(D & "2026_08_01_20_00_00-99R1.html")
        Assert.StartsWith("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN""", Page)
        Assert.Contains("<style>", Page)
        Assert.Contains("body { color: red; }", Page)
    End Sub

    <Fact>
    Public Sub SaveAsAnotherName()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "gtr2_race.txt")
        WaitFor(Function() F.ConvertManual.Enabled)
        ' ConvertManual_Click is called through reflection. Its file dialog takes a name with a
        ' space, which the img tag writes as %20, and the default page name is never written.
        Assert.Empty(Answer(Sub() Raise(F, "ConvertManual_Click"), D & "saved as.html"))
        Assert.Contains("<img src=""saved%20as.png""", File.ReadAllText(D & "saved as.html"))
        Assert.True(File.Exists(D & "saved as.png"))
        Assert.False(File.Exists(D & "gtr2_race.html"))
    End Sub

    <Fact>
    Public Sub CsvBesideThePage()
        Dim F = Start()
        Dim D = Logs()
        F.CSVout = True
        Browse(F, D & "gtr2_race.txt")
        WaitFor(Function() F.ConvertButton.Enabled)
        F.ConvertButton.PerformClick()
        Dim Rows = File.ReadAllLines(D & "gtr2_race.csv")
        ' With CSVout set, the results are also written as CSV: one header row and then one row
        ' per finisher, four rows in all.
        Assert.Equal("""Finish"",""Start"",""Driver"",""Car"",""Finish time / Status"",""Laps"",""Gap"",""Gap"",""Best Lap""", Rows(0))
        Assert.StartsWith("""1"",""2"",""Alice"",""Ferrari 550 Maranello"",""8:15.500"",""5""", Rows(1))
        Assert.Contains("""+1Lap""", Rows(3))
        ' The retired driver's row gives the finish status instead of a time, with two laps.
        Assert.StartsWith("""4"",""3"",""Dave"",""Viper GTS-R"",""Accident"",""2""", Rows(4))
        Assert.Equal(5, Rows.Length)
    End Sub

    <Fact>
    Public Sub QuickModeConvertsTheLogsAndCloses()
        Dim App = Logs()
        ' The program and the System libraries it loads are copied beside the logs, so the quick
        ' mode runs in a folder of its own with its own settings file.
        For Each Part In Directory.GetFiles(ProgPath, "WindowsApplication1.exe*").Concat(Directory.GetFiles(ProgPath, "System.*.dll"))
            File.Copy(Part, App & Path.GetFileName(Part))
        Next
        File.WriteAllText(App & "RLC_ini.xml", "<RLC_setup version=""1.0"" />")
        ' The switches ask for CSV and an HTML 4.01 page from the log given on the command line,
        ' without the main window.
        Dim Run = Process.Start(New ProcessStartInfo("mono", "WindowsApplication1.exe /CSV /HT4 """ & App & "gtr2_race.txt""") With {.WorkingDirectory = App, .UseShellExecute = False})
        ' xdotool ends with an X error when a window closes while it searches; it then searches again.
        Dim Found As Process
        ' The search is repeated for up to 60 seconds because a failed search ends with a non-zero
        ' exit code.
        Dim Until As Date = Now.AddSeconds(60)
        Do
            Found = Process.Start(New ProcessStartInfo("xdotool", "search --sync --name ""RLC Quick Mode""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Assert.True(Found.WaitForExit(60000))
        Loop Until Found.ExitCode = 0 Or Now > Until
        ' Return closes the quick-mode window, and the process must then end within 30 seconds.
        Process.Start("xdotool", "key Return").WaitForExit()
        Assert.True(Run.WaitForExit(30000))
        Dim Page = File.ReadAllText(App & "gtr2_race.html")
        Assert.StartsWith("<!DOCTYPE HTML PUBLIC", Page)
        Assert.Matches(" Version\d+\.\d+\.\d+ -->", Page)
        Assert.True(File.Exists(App & "gtr2_race.csv"))
        ' The quick mode leaves its output name rule, the log file name, in the settings file.
        Assert.Contains("<FileNameFormat value=""%LOGFILE"" />", File.ReadAllText(App & "RLC_ini.xml"))
    End Sub

    <Fact>
    Public Sub OutputNameRuleAndFolder()
        Dim F = Start()
        Dim D = Logs()
        Browse(F, D & "gtr2_race.txt")
        ' Each % token expands from the log's game, date, time, track and file name, so the folder
        ' part stays the log's own.
        F.OutFormat.Text = "%GAME-%DATE-%TIME-%TRACK-%F1-%YEAR.%MONTH.%DAY.%HOUR.%MIN-%LOGFILE"
        Assert.Equal(D & "GTR2-20260801-2015-2003_Monza-gtr2-2026.08.01.20.15-gtr2_race.html", F.SaveFileNameBox.Text)
        Dim Out = D & "out" & PS
        Directory.CreateDirectory(Out)
        F.ChangeOutFolder.Checked = True
        Assert.True(F.set_OutF.Enabled)
        ' The folder dialog starts on this path, and OK keeps it as the output folder, which then
        ' leads the save name.
        F.LogOutFolder.SelectedPath = Out.TrimEnd(PS)
        Answer(Sub() F.set_OutF.PerformClick(), "OK")
        Assert.Equal(Out.TrimEnd(PS), F.OutF_box.Text)
        Assert.Equal(Out & "GTR2-20260801-2015-2003_Monza-gtr2-2026.08.01.20.15-gtr2_race.html", F.SaveFileNameBox.Text)
        WaitFor(Function() F.ConvertButton.Enabled)
        ' Writing to another folder asks whether to copy the log too, and Yes puts the log beside
        ' the page.
        Assert.Contains("ログファイルもコピーしますか", Answer(Sub() F.ConvertButton.PerformClick(), "Yes").Single)
        Assert.True(File.Exists(Out & "gtr2_race.txt"))
        F.help1.PerformClick()
        Assert.True(WindowsApplication1.My.MyProject.Forms.Form3.Visible)
    End Sub

    <Fact>
    Public Sub ReplayLinkCopiesTheReplayBesideThePage()
        Dim F = Start()
        Dim D = Logs()
        Directory.CreateDirectory(D & "replays")
        File.WriteAllText(D & "replays" & PS & "monza.vcr", "replay")
        ' The race started at 20:15:30 and its last finisher took 499.3 s.
        File.SetLastWriteTime(D & "replays" & PS & "monza.vcr", #8/1/2026 8:25:00 PM#)
        ' The replay in the chosen folder is copied next to the page under the page's name, linked
        ' from the page and listed in the last CSV row.
        F.ReplayLink.Checked = True
        F.ReplayFolder.Text = D & "replays"
        F.CSVout = True
        Browse(F, D & "gtr2_race.txt")
        WaitFor(Function() F.ConvertButton.Enabled)
        Assert.Empty(Answer(Sub() F.ConvertButton.PerformClick()))
        Assert.Contains("<a href=""gtr2_race.vcr"">", File.ReadAllText(D & "gtr2_race.html"))
        Assert.Equal("replay", File.ReadAllText(D & "gtr2_race.vcr"))
        Assert.Equal("""Replay"",""gtr2_race.vcr""", File.ReadLines(D & "gtr2_race.csv").Last)
    End Sub

    <Fact>
    Public Sub UnknownTrackRecorded()
        Dim F = Start()
        Dim D = Logs()
        F.Input_trackname.Checked = True
        ' The track-name window is not a message box, so it is answered by an Action that fills in
        ' its TrackName box and clicks the add-to-settings button.
        Dim Name As Action(Of Form) = Sub(W)
                                          W.Controls.Find("TrackName", True)(0).Text = "Autodromo di Monza"
                                          Click(W, "設定ファイルに追加")
                                      End Sub
        Assert.Empty(Browse(F, D & "gtr2_race.txt", Name))
        Assert.Equal("Autodromo di Monza", F.TrackBox.Text)
        ' The added name is stored under the log's track path. The second Browse then takes the
        ' name from the file without opening the window again.
        Assert.Contains("<Track path=""2003_Monza"" name=""Autodromo di Monza"" />", File.ReadAllText(ProgPath & "RLC_trackname.xml"))
        Assert.Empty(Browse(F, D & "gtr2_race.txt"))
        Assert.Equal("Autodromo di Monza", F.TrackBox.Text)
    End Sub

    <Fact>
    Public Sub TrackNameReadFromTheGameFolder()
        Dim F = Start()
        Dim D = Logs()
        F.Input_trackname.Checked = True
        ' Form5's TextBox3 holds the game folder, and the track's VenueName line in a .gdb file
        ' under GameData/Locations supplies the name.
        WindowsApplication1.My.MyProject.Forms.Form5.TextBox3.Text = D
        Directory.CreateDirectory(D & "GameData/Locations/Monza")
        File.WriteAllText(D & "GameData/Locations/Monza/2003_Monza.gdb", "  VenueName = Monza Circuit" & vbLf)
        Assert.Empty(Browse(F, D & "gtr2_race.txt"))
        Assert.Equal("Monza Circuit", F.TrackBox.Text)
        Assert.Contains("<Track path=""2003_Monza"" name=""Monza Circuit"" />", File.ReadAllText(ProgPath & "RLC_trackname.xml"))
    End Sub

    <Fact>
    Public Sub SettingsWrittenAtCloseAndReadBack()
        Dim F = Start()
        F.Tab1.SelectTab("ConfigTab1")
        ' RESET_B sets the colour back to its default. Ch41 opens a dialog answered with OK that
        ' leaves 0, and that value must survive the close.
        F.GColor(4, 0) = &HABCDEF
        F.RESET_B.PerformClick()
        Assert.Equal(&HDDDDDD, F.GColor(4, 0))
        Answer(Sub() F.Ch41.PerformClick(), "OK")
        Assert.Equal(0, F.GColor(4, 0))
        ' TG3 appears as TDG_VMode 2 after the restart.
        F.TG3.Checked = True
        F.OutHT4.Checked = True
        F.Load_rfq.Checked = False
        F.CSS_Check.Checked = False
        F.AutoOrder.Checked = False
        F.SaveOutFolder.Checked = True
        F.ChangeOutFolder.Checked = True
        F.OutF_box.Text = "/out"
        F.ReplayLink.Checked = True
        F.ReplayFolder.Text = "/replays"
        F.OutFormat.Text = "%DATE"
        WindowsApplication1.My.MyProject.Forms.Form5.TextBox1.Text = "/games/gtr/"
        F.Close()
        ' Nothing keeps the file written by Close, so every value below comes from it.
        F = Start(Nothing)
        Assert.Equal(0, F.GColor(4, 0))
        Assert.Equal(2, F.AppConf.TDG_VMode)
        Assert.True(F.TG3.Checked And F.OutHT4.Checked And F.SaveOutFolder.Checked And F.ChangeOutFolder.Checked And F.ReplayLink.Checked)
        Assert.False(F.Load_rfq.Checked Or F.CSS_Check.Checked Or F.AutoOrder.Checked)
        Assert.Equal({"/out", "/replays", "%DATE", "/games/gtr/"}, {F.OutF_box.Text, F.ReplayFolder.Text, F.OutFormat.Text, F.AppConf.GamePath_GTR})
    End Sub

    <Fact>
    Public Sub DebugInsertCopiesABugLogIntoTheSeries()
        Dim F = Start()
        Dim D = Logs()
        Dim Here = Environment.CurrentDirectory
        Try
            ' The current folder is changed so that the Windows path is resolved inside the
            ' temporary folder. It is restored in Finally for the tests that follow.
            Environment.CurrentDirectory = D
            ' "C:\Desktop" is read as a folder named C: below the current one.
            Directory.CreateDirectory(D & "C:/Desktop/bug")
            File.Copy(D & "gtr2_race.txt", D & "C:/Desktop/bug/JPN-GTR2-bug_01_Race.txt")
            File.WriteAllText(D & "C:/Desktop/bug/bug.vcr", "replay")
            Directory.CreateDirectory(D & "ReplayData")
            WindowsApplication1.My.MyProject.Forms.Form5.TextBox3.Text = D
            F.SFileName_box.Text = D & "cup.txt"
            F.OpenSeriesFile()
            F.Tab1.SelectTab("SeriesTab")
            Answer(Sub() F.AddRace.PerformClick(), D & "race07_race.txt")
            ' Button1 is made visible before the click, and its single message follows the copy of
            ' the log into the series.
            F.Button1.Visible = True
            Assert.Single(Answer(Sub() F.Button1.PerformClick(), "OK"))
            ' The copied log takes the track path in place of the word Race in its name, and it
            ' becomes the second race, so TotalRound reads 2.
            Assert.Equal(D & "JPN-GTR2-bug_01_2003_Monza.txt", F.Se.LogName(2))
            Assert.Equal("2", F.TotalRound.Text)
            ' The replay beside the log is copied into ReplayData under a name built from the
            ' log's date and track.
            Assert.Equal("replay", File.ReadAllText(D & "ReplayData" & PS & "zbug 260801 2003_Monza.vcr"))
            F.SaveSFile.PerformClick()
        Finally
            Environment.CurrentDirectory = Here
        End Try
    End Sub

    <Fact>
    Public Sub EmptyLogIsRefused()
        Dim F = Start()
        Dim D = Logs()
        ' An unreadable log gives one message, clears the log name and leaves GroupBox1 disabled.
        Assert.StartsWith("このファイルは読めません", Browse(F, D & "empty.txt", "OK").Single)
        Assert.Equal("", F.LogFileNameBox.Text)
        Assert.False(F.GroupBox1.Enabled)
    End Sub

    <Fact>
    Public Sub RaceUnderTwoLapsIsRefused()
        Dim F = Start()
        Dim D = Logs()
        ' A race of fewer than two laps is refused: no save name is set and Convert stays disabled
        ' even after waiting.
        Assert.Equal("2周以上のレースしか扱えません", Browse(F, D & "short_race.txt", "OK").Single)
        Assert.Equal("", F.SaveFileNameBox.Text)
        WaitFor(Function() F.ConvertButton.Enabled)
        Assert.False(F.ConvertButton.Enabled)
    End Sub

    <Fact>
    Public Sub CssCheckWarnsWhenOnlyTheProgramHasTheStylesheet()
        Dim F = Start()
        Dim D = Logs()
        ' The stylesheet exists only in the program folder, so converting warns with one message
        ' that names it.
        File.WriteAllText(ProgPath & "result_gtr2.css", "")
        Try
            Browse(F, D & "gtr2_race.txt")
            WaitFor(Function() F.ConvertButton.Enabled)
            Assert.Contains("result_gtr2.css", Answer(Sub() F.ConvertButton.PerformClick(), "OK").Single)
            File.WriteAllText(D & "result_gtr2.css", "")
            WaitFor(Function() F.ConvertButton.Enabled)
            ' With a copy beside the log, one dialog still opens and is answered Yes. The
            ' program-folder stylesheet is deleted in Finally so that it cannot affect other
            ' tests.
            Assert.Single(Answer(Sub() F.ConvertButton.PerformClick(), "Yes"))
        Finally
            File.Delete(ProgPath & "result_gtr2.css")
        End Try
    End Sub
End Class
