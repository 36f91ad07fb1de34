' Automatically finds and reads a qualifying log, writes the race result page and its CSV, and
' handles the form's buttons for conversion and qualifying-log removal. XMLAutoLoad searches
' beside a given log for a qualifying XML whose xmlc_rf date equals Eve.MasterDate. It copies
' matching drivers' best laps into Eve.Pl, then runs QualCarc and re-sorts. Make_HTML streams the
' page into Eve.OutName in sections, sorting Eve.Pl by ID before the summary and result tables and
' by finish before the lap data. The page, the chart PNGs and the CSV all take their names from
' Eve.OutName, so it must be set before Make_HTML runs.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Environment
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True after loading the first qualifying file found whose xmlc_rf date equals
    ''' Eve.MasterDate, and False if no file matches. Files named with Eve.StartDate's date are
    ''' tried first, then any "*Q.xml" in the same folder as XM.
    ''' </summary>
    Private Function XMLAutoLoad(ByVal XM As String, ByVal MT As Date, ByVal VERBOSE As Boolean) As Boolean
        Dim TM As String = System.IO.Path.GetDirectoryName(XM)
        Dim SB As New System.IO.DirectoryInfo(TM)
        Dim FIL As IO.FileInfo()
        Dim PTN As String
        Dim XMLS As Xml.XmlReaderSettings
        ' Builds a date-prefixed pattern such as "yyyy_MM_dd_*Q.xml" from Eve.StartDate, so
        ' qualifying logs of the same day are checked before the broader pass below.
        PTN = String.Format("{0:yyyy_MM_dd}_*Q.xml", Eve.StartDate)
        FIL = SB.GetFiles(PTN)
        Dim Cnt As Integer
        Dim PlNo As Integer
        For Each FILE1 As System.IO.FileInfo In FIL
            Dim MT1 As Date = xmlc_rf(FILE1.FullName, False)
            ' A file is accepted only when its date equals Eve.MasterDate exactly. A file from a
            ' different session on the same day is skipped.
            If MT1 = Eve.MasterDate Then
                Eve.Qual = False
                ' Clears every driver's time before parsing, so the zero test after parsing finds
                ' exactly the drivers this file did not supply.
                For Cnt = 1 To Eve.Entry
                    Eve.Pl(Cnt).QualTime = 0
                Next
                XMLS = New XmlReaderSettings()
                'パスを設定してXMLファイルを開く
                'タブや余分なホワイトスペースの属する要素を無視するように設定
                XMLS.IgnoreComments = True
                XMLS.IgnoreProcessingInstructions = True
                ' With whitespace nodes skipped, the single RD.Read after an element name lands
                ' directly on its text node, which the Select Case below relies on.
                XMLS.IgnoreWhitespace = True
                XMLS.ProhibitDtd = False
                XMLS.XmlResolver = Nothing
                'XMLファイルをXmlReaderで開く
                Cnt = 0
                ' Cnt counts how many of a driver's identity fields matched so far, and PlNo is
                ' the matched Eve.Pl index. Both restart for each file.
                PlNo = 0

                Using RD As Xml.XmlReader = Xml.XmlReader.Create(FILE1.FullName, XMLS)

                    ' The outer loop ends at end of file or at the closing rFactorXML tag,
                    ' whichever comes first.
                    Do Until (RD.EOF) Or (RD.Name = "rFactorXML" And RD.NodeType = Xml.XmlNodeType.EndElement)
                        RD.Read() 'XmlReaderの作成直後は何もないため、まずReadメソッドを呼ぶ必要がある
                        'ルート要素が見つかるまでシークする
                        Do While Not (RD.NodeType = Xml.XmlNodeType.Element And RD.Depth > 3) And Not (RD.EOF) And Not (RD.Name = "rFactorXML" And RD.NodeType = Xml.XmlNodeType.EndElement)
                            ' Skips ahead until an element deeper than depth 3 is current. Along
                            ' the way it passes over any Driver start or end tags, which are
                            ' tracked below.
                            RD.Read()

                            ' A Driver start tag sets Cnt to 1 and its end tag sets it back to 0,
                            ' so a match count never carries over from one driver to the next.
                            If RD.Name = "Driver" Then
                                'driverの要素に入ったらCntを1に（次にNameに来ないと意味がない）
                                Select Case RD.NodeType
                                    Case Xml.XmlNodeType.Element
                                        Cnt = 1
                                    Case Xml.XmlNodeType.EndElement
                                        Cnt = 0
                                End Select
                            End If
                        Loop
                        ' Each field advances Cnt only if it matches the race entry found by Name.
                        ' Inside Driver the count goes 1, then 2 after Name, 3 after CarType, 4
                        ' after TeamName and 5 after CarNumber.
                        Select Case RD.Name
                            Case "Name"
                                'Name要素が来たのは、大抵の場合は「PLAYER_ID_xx」の記録が始まったときと考えられる
                                RD.Read()
                                ' Searches Eve.Pl downward from Eve.Entry and stops at the first
                                ' name match or at 0. For example, with Entry = 3 and a match on
                                ' Pl(2), the search tries 3, then 2, and Cnt goes up by one.
                                PlNo = Eve.Entry
                                Do Until (Eve.Pl(PlNo).Name = RD.Value) Or (PlNo = 0)
                                    PlNo = PlNo - 1
                                Loop
                                If PlNo > 0 Then
                                    Cnt = Cnt + 1
                                End If


                            Case "CarType"
                                'CarTypeが本戦と一致していればカウントを+1する
                                RD.Read()
                                ' When Name found no entry, PlNo is 0 here, so the comparison is
                                ' made against Eve.Pl(0).
                                If RD.Value = Eve.Pl(PlNo).CarName Then
                                    Cnt = Cnt + 1
                                End If
                            Case "TeamName"
                                'TeamNameが本戦と一致していればカウントを+1する
                                RD.Read()
                                If RD.Value = Eve.Pl(PlNo).Team Then
                                    Cnt = Cnt + 1
                                End If

                            Case "CarNumber"
                                RD.Read()
                                'CarNumberが本戦と一致していればカウントを+1する
                                If RD.Value = Eve.Pl(PlNo).CarNumber Then
                                    Cnt = Cnt + 1
                                End If

                            Case "BestLapTime"
                                ' The time is taken only when all five checks passed. A driver
                                ' whose car, team or number differs from the race keeps QualTime
                                ' 0.
                                If Cnt = 5 Then
                                    'BestLapTimeが来た時点でカウントが5になっていればそこまでの予選リザルトをEve.Plに書き込む
                                    'TimeSpan値として読み込むと0.0001秒単位にしてくれないので面倒だがdoubleで読み込んでそれを変換する
                                    RD.Read()

                                    ' Stores seconds times 10000, so a BestLapTime of 95.1234
                                    ' becomes 951234 in units of 0.0001 s.
                                    Eve.Pl(PlNo).QualTime = ((CDbl(RD.Value) - 0) * 10000)
                                End If
                            Case "PenaltyMass"
                                If Cnt = 5 Then
                                    RD.Read()
                                    ' The penalty mass value is truncated to an integer, for
                                    ' example 25.0 becomes 25.
                                    Eve.Pl(PlNo).PMassQ = CInt(CDbl(RD.Value) - 0)
                                End If

                        End Select

                    Loop

                    RD.Close()
                End Using
                ' After parsing, Eve.Qual is set to True. This also stops Make_HTML from
                ' overwriting PosQual with the default order.
                Eve.Qual = True
                For Cnt = 1 To Eve.Entry
                    If Eve.Pl(Cnt).QualTime = 0 Then
                        ' Drivers with no accepted time get 2000000000, which is 200000 seconds
                        ' and far above any real lap.
                        Eve.Pl(Cnt).QualTime = 2000000000
                    End If
                Next
                ' QualCarc runs on the filled times before the list is sorted back into ID order.
                QualCarc()

                Eve.Pl.Sort(AddressOf ComparePlID)

                Eve.FileNameQual = FILE1.FullName
                ' Setting this text raises QualFileNameBox_TextChanged, which enables the remove
                ' button.
                QualFileNameBox.Text = FILE1.FullName
                If VERBOSE Then
                    TM = "[ " & FILE1.FullName & " ]" & CR & "から予選タイムを勝手に取得しました。" & vbCr
                    TM = TM & "予選ログの自動検索、読込機能が働くと都合が悪い場合はConfigで設定を変更してください。"
                    MessageBox.Show(TM, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return True
            End If

        Next
        '同じレース以降、X_Y_SESSIONNAME.xmlのパターンになった場合
        FIL = SB.GetFiles("*Q.xml")
        ' Repeats the same parse for any "*Q.xml" in the folder. This pass stops only at end of
        ' file and does not read PenaltyMass.
        For Each FILE1 As System.IO.FileInfo In FIL
            Dim MT1 As Date = xmlc_rf(FILE1.FullName, False)
            If MT1 = Eve.MasterDate Then
                Eve.Qual = False
                For Cnt = 1 To Eve.Entry
                    Eve.Pl(Cnt).QualTime = 0
                Next
                XMLS = New XmlReaderSettings()
                'パスを設定してXMLファイルを開く
                'タブや余分なホワイトスペースの属する要素を無視するように設定
                XMLS.IgnoreComments = True
                XMLS.IgnoreProcessingInstructions = True
                XMLS.IgnoreWhitespace = True
                XMLS.ProhibitDtd = False
                XMLS.XmlResolver = Nothing

                'XMLファイルをXmlReaderで開く
                Cnt = 0
                PlNo = 0

                Using RD As Xml.XmlReader = Xml.XmlReader.Create(FILE1.FullName, XMLS)
                    Do Until RD.EOF = True
                        RD.Read() 'XmlReaderの作成直後は何もないため、まずReadメソッドを呼ぶ必要がある
                        'ルート要素が見つかるまでシークする

                        Do While Not (RD.NodeType = Xml.XmlNodeType.Element And RD.Depth > 3) And RD.EOF = False

                            RD.Read()

                            If RD.Name = "Driver" Then
                                'driverの要素に入ったらCntを1に（次にNameに来ないと意味がない）
                                Select Case RD.NodeType
                                    Case Xml.XmlNodeType.Element
                                        Cnt = 1
                                    Case Xml.XmlNodeType.EndElement
                                        Cnt = 0
                                End Select
                            End If
                        Loop
                        Select Case RD.Name
                            Case "Name"
                                'Name要素が来たのは、大抵の場合は「PLAYER_ID_xx」の記録が始まったときと考えられる
                                RD.Read()
                                PlNo = Eve.Entry
                                Do Until (Eve.Pl(PlNo).Name = RD.Value) Or (PlNo = 0)
                                    PlNo = PlNo - 1
                                Loop
                                If PlNo > 0 Then
                                    Cnt = Cnt + 1
                                End If


                            Case "CarType"
                                'CarTypeが本戦と一致していればカウントを+1する
                                RD.Read()
                                If RD.Value = Eve.Pl(PlNo).CarName Then
                                    Cnt = Cnt + 1
                                End If
                            Case "TeamName"
                                'TeamNameが本戦と一致していればカウントを+1する
                                RD.Read()
                                If RD.Value = Eve.Pl(PlNo).Team Then
                                    Cnt = Cnt + 1
                                End If

                            Case "CarNumber"
                                RD.Read()
                                'CarNumberが本戦と一致していればカウントを+1する
                                If RD.Value = Eve.Pl(PlNo).CarNumber Then
                                    Cnt = Cnt + 1
                                End If
                            Case "BestLapTime"
                                If Cnt = 5 Then
                                    'BestLapTimeが来た時点でカウントが5になっていればそこまでの予選リザルトをEve.Plに書き込む
                                    'TimeSpan値として読み込むと0.0001秒単位にしてくれないので面倒だがdoubleで読み込んでそれを変換する
                                    RD.Read()
                                    Eve.Pl(PlNo).QualTime = ((CDbl(RD.Value) - 0) * 10000)
                                End If

                        End Select
                    Loop
                    RD.Close()
                End Using
                Eve.Qual = True
                For Cnt = 1 To Eve.Entry
                    If Eve.Pl(Cnt).QualTime = 0 Then
                        Eve.Pl(Cnt).QualTime = 2000000000
                    End If
                Next
                QualCarc()

                Eve.Pl.Sort(AddressOf ComparePlID)
                Eve.FileNameQual = FILE1.FullName
                QualFileNameBox.Text = FILE1.FullName
                If VERBOSE Then
                    TM = "[ " & FILE1.FullName & " ]" & CR & "から予選タイムを勝手に取得しました。" & vbCr
                    TM = TM & "予選ログの自動検索、読込機能が働くと都合が悪い場合はConfigで設定を変更してください。"
                    MessageBox.Show(TM, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
                Return True

            End If

        Next

        ' Reached only when neither pass found a file with a matching date. In that case Eve.Pl
        ' and Eve.Qual are left untouched.
        Return False
    End Function

    Private Sub QualFileNameBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QualFileNameBox.TextChanged
        ' An empty box disables qualifying-log removal and greys the box. Any file name enables it
        ' again.
        If QualFileNameBox.Text = "" Then
            RemoveQLog_Race.Enabled = False
            QualFileNameBox.BackColor = Color.FromKnownColor(KnownColor.Control)
        Else
            RemoveQLog_Race.Enabled = True
            QualFileNameBox.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If
    End Sub

    Private Sub RemoveQLog_Race_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveQLog_Race.Click
        ' Clears both names before calling ReadLog, so that call sees no qualifying file name in
        ' Eve.FileNameQual.
        QualFileNameBox.Text = ""
        Eve.FileNameQual = ""
        ReadLog(False, True, True, False)
    End Sub

    Private Sub ConvertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertButton.Click
        ''' <summary> HTML変換ボタン </summary>
        Dim FileNa As String
        Dim GSize As System.Drawing.Point
        Eve.OutName = SaveFileNameBox.Text
        ' If any page section is ticked, the HTML is built and it makes the charts itself.
        ' Otherwise only the ticked charts are written as PNG files next to Eve.OutName.
        If Q_Check.Checked Or R_Check.Checked Or F_Check.Checked Or C_Check.Checked Or Posi_Box.Checked = True Then
            Make_HTML(False, False)
        Else
            If Posi_graph.Checked = True Then
                ' Output "C:\out\race.html" gives "C:\out\race.png" for the order chart and
                ' "C:\out\race_2.png" for the time chart.
                FileNa = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                GSize = CreateGraph(FileNa, Eve.Qual)
            End If
            If Time_graph.Checked Then
                FileNa = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                FileNa = FileNa.Replace(".png", "_2.png")
                GSize = CreateAveTimeGraph(FileNa)
            End If
        End If
    End Sub

    Private Sub ConvertManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertManual.Click
        Dim FileNa As String
        Dim GSize As System.Drawing.Point

        Dim INIDIR As String
        SaveAsDialog.FileName = IO.Path.GetFileName(SaveFileNameBox.Text)
        ' The dialog starts on the current file name. The chosen folder becomes the next
        ' InitialDirectory, and the chosen path replaces Eve.OutName without changing
        ' SaveFileNameBox.
        If SaveAsDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            INIDIR = IO.Path.GetDirectoryName(SaveAsDialog.FileName)
            SaveAsDialog.InitialDirectory = INIDIR
            Eve.OutName = SaveAsDialog.FileName
            If Q_Check.Checked Or R_Check.Checked Or F_Check.Checked Or C_Check.Checked Or Posi_Box.Checked = True Then
                Make_HTML(False, False)
            Else
                If Posi_graph.Checked Then
                    FileNa = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                    GSize = CreateGraph(FileNa, Eve.Qual)
                End If
                If Time_graph.Checked Then
                    FileNa = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                    FileNa = FileNa.Replace(".png", "_2.png")
                    GSize = CreateAveTimeGraph(FileNa)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns "miss" if the user declines to overwrite or if R_Check is off. Otherwise it writes
    ''' the page and returns SaveFileNameBox.Text, even when Eve.OutName came from the Save As
    ''' dialog.
    ''' </summary>
    Friend Function Make_HTML(ByVal OverWrite As Boolean, ByVal Qmode As Boolean) As String
        Dim OutText As String
        Dim HD As Integer
        Dim i As Integer = 0
        Dim ORD As String
        Dim DataS As String
        Dim PT2 As String
        Dim RepFile As String
        Dim GSize As System.Drawing.Point
        Dim TBD(,) As String
        ' The overwrite question comes before the R_Check test, so the user can be asked and then
        ' still get "miss". OverWrite = True skips the question.
        If OverWrite = False Then
            If System.IO.File.Exists(Eve.OutName) = True Then
                PT2 = "同名のファイルが既に存在します。上書きしますか？"
                PT2 = PT2 & CR & CR & "[ " & Eve.OutName & " ]"
                If MessageBox.Show(PT2, "RLC", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return "miss"
                End If
                Update()
            End If
        End If
        If R_Check.Checked = False Then
            Return "miss"
        End If
        ' Both convert buttons stay disabled from here. Nothing in this method enables them again.
        ConvertButton.Enabled = False
        ConvertManual.Enabled = False

        '1LAP目を走っている状態での作成なのか判断する状態でない場合は、QualのIDをPosに上書きするよう設定（今までそういう仕様だったのだ
        If Eve.Qual = False Then
            ' Without a qualifying log, each start position defaults to the entry index for
            ' indexes 0 through Eve.Entry, which is Entry + 1 items.
            Eve.PosQual = New List(Of Integer)

            For i = 0 To Eve.Entry
                Eve.PosQual.Add(i)
                Eve.Pl(i).PosQual = i
            Next
        End If
        RepFile = ""
        ' RepSearch runs only when the replay folder exists. Its "not found" messages appear only
        ' outside series mode.
        If AppConf.AddReplayLink = True Then
            If System.IO.Directory.Exists(AppConf.ReplayFolder) Then
                RepFile = RepSearch(Eve)
                If AppConf.InSeriesTitle = False Then
                    If RepFile = "" Then
                        DataS = "リプレイファイルを見つけられませんでした"
                        MessageBox.Show(DataS, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                If AppConf.InSeriesTitle = False Then
                    DataS = "リプレイファイルの検索先として指定されたフォルダが見つかりませんでした"
                    MessageBox.Show(DataS, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            Update()
        End If

        ' CR is set to the writer's newline here, so every string built below, including those
        ' from the make_ functions, uses the same line ending.
        Using OutS As New System.IO.StreamWriter(Eve.OutName)
            CR = OutS.NewLine
            ' HD selects the header. Embedding a stylesheet forces 4, which is HTML 4.01, and then
            ' self-closing " />" tags are rewritten to ">".
            HD = HT
            If Inc_Style.Checked = True Then
                HD = 4
            End If

            OutText = make_Header(HD)

            OutText = OutText & String.Format("<title>{0}-{1:yyyy/MM/dd} {2}</title>", Eve.Title, Eve.StartDate, Eve.CourseFullName) & CR
            ' The stylesheet is copied inline only outside series mode and only when the file
            ' exists. Otherwise a link to Eve.CSSName is written.
            If Inc_Style.Checked = True And StyleFile.Text.Length > 0 And AppConf.InSeriesTitle = False Then
                If System.IO.File.Exists(StyleFile.Text) Then
                    i = -1
                    OutText = OutText & "<style>" & CR
                    OutText = OutText & "<!--" & CR
                    Using H_File As New System.IO.StreamReader(StyleFile.Text)
                        ' Seeded with "@a" so the loop starts and the filter below drops this
                        ' seed. Real lines are read at the bottom of each pass.
                        DataS = "@a"
                        Do While (Not DataS Is Nothing)
                            If Not DataS.StartsWith("@") And DataS.Length > 0 _
                                And Not (DataS.StartsWith("/*") And DataS.EndsWith("*/")) Then
                                OutText = OutText & DataS & CR
                            End If
                            i = i + 1
                            DataS = H_File.ReadLine
                            If Not DataS Is Nothing Then
                                ' Tags are removed from an uppercased copy, so a line that
                                ' contained one is written lowercased. For example,
                                ' "<STYLE>body{Color:Red}" becomes "body{color:red}".
                                PT2 = DataS.ToUpper
                                If PT2.Contains("<STYLE>") Then
                                    PT2 = PT2.Replace("<STYLE>", "")
                                    DataS = PT2.ToLower
                                End If
                                If PT2.Contains("</STYLE>") Then
                                    PT2 = PT2.Replace("</STYLE>", "")
                                    DataS = PT2.ToLower
                                End If
                                If PT2.Contains("<!--") Then
                                    PT2 = PT2.Replace("<!--", "")
                                    DataS = PT2.ToLower
                                End If
                                If PT2.Contains("-->") Then
                                    PT2 = PT2.Replace("-->", "")
                                    DataS = PT2.ToLower
                                End If
                            End If
                        Loop
                    End Using
                    OutText = OutText & "-->" & CR
                    OutText = OutText & "</style>" & CR
                Else
                    MessageBox.Show("埋め込むべきカスケードスタイルシート[ " & StyleFile.Text & " ]が見つかりませんでした。" & vbCr & "外部リンクを指定します。", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' When the stylesheet file is missing, the user is told and the page falls
                    ' back to an external link.
                    OutText = OutText & String.Format("<link rel=""stylesheet"" type=""text/css"" href=""{0}"" />", Eve.CSSName) & CR
                End If
            Else
                OutText = OutText & String.Format("<link rel=""stylesheet"" type=""text/css"" href=""{0}"" />", Eve.CSSName) & CR
            End If
            OutText = OutText & "</head>" & CR & CR
            ' PT2 is the heading text and ORD becomes the body id. For an unlisted title "My Sim",
            ' the id is "My_Sim_RACE_RESULTS".
            Select Case Eve.Title
                Case "GTR"
                    PT2 = "GTR"
                    ORD = "GTR"
                Case "GT Legends"
                    PT2 = "GT Legends"
                    ORD = "GTL"
                Case "GTR2"
                    PT2 = "GTR2"
                    ORD = "GTR2"
                Case "Race"
                    PT2 = "RACE <span class=""smal"">-The WTCC Game</span>"
                    ORD = "RACE"
                Case "RACE 07"
                    PT2 = "RACE 07"
                    ORD = "RACE07"
                Case "rFactor"
                    PT2 = "rFactor"
                    ORD = "rFactor"

                Case Else
                    PT2 = Eve.Title
                    ORD = Eve.Title.Replace(" ", "_")
            End Select
            OutText = OutText & String.Format("<body id=""{0}_RACE_RESULTS"">{1}", ORD, CR)
            PT2 = PT2 & " Race Result"
            If AppConf.InSeriesTitle = True Then
                PT2 = PT2 & "  " & Se.Title
            End If
            OutText = OutText & String.Format("<h1>{0}</h1>{1}{1}", PT2, CR)
            If RepFile <> "" Then
                OutText = OutText & String.Format("<p> <a href=""{0}"">&gt;Replay File Download</a></p>{1}", IO.Path.GetFileName(RepFile), CR)

            End If
            ' The summary and the qualifying, final and best-lap tables are built with Eve.Pl in
            ' ID order.
            Eve.Pl.Sort(AddressOf ComparePlID)
            OutText = OutText & make_RaceSummary()
            ' The rewrite covers only the text built so far. The section outputs from the make_
            ' functions are written unchanged.
            If HD = 4 Then
                OutText = OutText.Replace(" />", ">")
            End If
            OutS.Write(OutText)

            If Q_Check.Checked Then
                OutS.Write(make_Qualify())
            End If
            If R_Check.Checked Then
                OutS.Write(make_Final())
            End If
            If F_Check.Checked Then
                OutS.Write(make_Bestlap())
            End If
            ' The lap data tables are built with Eve.Pl in finishing order.
            Eve.Pl.Sort(AddressOf ComparePlFinishID)
            ''' <summary> ラップ別タイム 及び ポジション変動の描画に使うデータを一次元に纏めた配列を用意 </summary>
            ReDim TBD(Eve.Entry + 1, Eve.Lap)
            ' TBD is filled only when the lap list or the rFactor sector table will use it.
            ' Otherwise it stays the empty (Entry + 1) by Lap array.
            If C_Check.Checked Or (Sector_check.Checked And Eve.Title = "rFactor") Then
                TBD = make_LapListData()
            End If


            If C_Check.Checked = True Then
                OutS.Write(make_LapList(TBD))
            End If
            If Posi_Box.Checked = True Then
                OutS.Write(make_OrderList())
            End If

            If Debug_out.Checked = True Then
                OutS.Write(make_TimeTable())
            End If
            If Posi_graph.Checked = True Or Time_graph.Checked Then
                OutText = "<div id=""GRAPH"">" & CR
                OutText = OutText & "  <h2>Chart</h2>" & CR
            End If


            If Posi_graph.Checked = True Then
                DataS = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                GSize = CreateGraph(DataS, Eve.Qual)
                ' The img src uses only the escaped file name, so the page expects the PNG in its
                ' own folder. The chart functions supply the width and height.
                OutText = OutText & String.Format("  <img src=""{0}"" alt=""Order Graph"" class=""order_graph"" width=""{1:0}"" height=""{2:0}"" />", FileName_check(System.IO.Path.GetFileName(DataS)), GSize.X, GSize.Y) & CR

            End If

            If Time_graph.Checked Then
                DataS = System.IO.Path.ChangeExtension(Eve.OutName, ".png")
                DataS = DataS.Replace(".png", "_2.png")
                GSize = CreateAveTimeGraph(DataS)
                OutText = OutText & String.Format("  <img src=""{0}"" alt=""Time Graph"" class=""time_graph"" width=""{1:0}"" height=""{2:0}"" />", FileName_check(System.IO.Path.GetFileName(DataS)), GSize.X, GSize.Y) & CR
            End If
            If Posi_graph.Checked = True Or Time_graph.Checked = True Then
                OutText = OutText & "</div>" & CR & CR
                If HD = 4 Then
                    OutText = OutText.Replace(" />", ">")
                End If
                OutS.Write(OutText)
            End If
            If Sector_check.Checked And Eve.Title = "rFactor" Then
                OutS.Write(Make_laplist_rf(TBD))
            End If

            OutText = ""
            ' Outputs under one fixed path prefix get an extra script include before the page is
            ' closed.
            If Eve.OutName.StartsWith("\\results.example\share\http\RaceResult") Then
                OutText = OutText & "<script type=""text/javascript"" src=""../../acc10.js""></script>" & CR
            End If
            ' The closing comment reads "Version" when Qmode is set and "version" otherwise,
            ' followed by major.minor.build.
            If Qmode Then
                DataS = "V"
            Else
                DataS = "v"
            End If
            With My.Application.Info.Version
                OutText = OutText & String.Format("<!-- RaceLog Converter {0}ersion{1}.{2}.{3} -->", DataS, .Major, .Minor, .Build) & CR
            End With
            OutText = OutText & "</body>" & CR
            OutText = OutText & "</html>" & CR

            OutS.Write(OutText)
            OutS.Close()
            ' The stylesheet warning is relevant only when the page links an external stylesheet,
            ' not when the CSS is embedded.
            If CSS_Check.Checked = True And Inc_Style.Checked = False Then
                check_css()
            End If
            ' Outside series mode, when the page goes to a different folder than the race log, it
            ' offers to copy the logs alongside the page.
            If AppConf.InSeriesTitle = False And IO.Path.GetDirectoryName(Eve.OutName) <> IO.Path.GetDirectoryName(Eve.FileName) Then
                ''''''ファイル検索文字列
                DataS = IO.Path.GetDirectoryName(Eve.OutName) & PS & IO.Path.GetFileName(Eve.FileName)
                If Eve.FileNameQual = "" Then
                    PT2 = ""
                Else
                    PT2 = IO.Path.GetDirectoryName(Eve.OutName) & PS & IO.Path.GetFileName(Eve.FileNameQual)
                End If

                ' The user is asked if the race log, or a qualifying log that is in use, is
                ' missing at the destination. Copies overwrite existing files.
                If IO.File.Exists(DataS) = False Or (PT2 <> "" And IO.File.Exists(PT2) = False) Then
                    ORD = String.Format("出力先[ {0} ]にログファイルもコピーしますか？", IO.Path.GetDirectoryName(Eve.OutName))
                    If MessageBox.Show(ORD, "RLC", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        IO.File.Copy(Eve.FileName, DataS, True)
                        If PT2 <> "" Then
                            IO.File.Copy(Eve.FileNameQual, PT2, True)
                        End If
                    End If
                End If
            End If
        End Using

        Timer1.Enabled = True
        ' The CSV is written after the HTML file is closed, under the same name with the extension
        ' ".csv".
        If CSVout = True Then
            plusCSV(System.IO.Path.ChangeExtension(Eve.OutName, ".csv"))
        End If


        ' Callers get the text box path rather than Eve.OutName.
        Return SaveFileNameBox.Text
    End Function

    ''' <summary>
    ''' A code of 4 gives an HTML 4.01 Strict head with meta content tags. Any other value gives an
    ''' XHTML 1.1 head with an XML declaration. Both leave the head open for the title and
    ''' stylesheet.
    ''' </summary>
    Private Function make_Header(ByVal HTCode As Integer) As String
        Dim Fi As String

        Fi = ""


        'doctype,HTML,HEAD部分の作成

        If HTCode = 4 Then
            Fi = Fi & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01//EN"" ""http://www.w3.org/TR/html4/strict.dtd"">" & CR
            Fi = Fi & "<html lang=""ja"">" & CR & CR
            Fi = Fi & "<head>" & CR
            Fi = Fi & "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & CR
            Fi = Fi & "<meta http-equiv=""Content-Language"" content=""en"">" & CR
            Fi = Fi & "<meta http-equiv=""Content-Style-Type"" content=""text/css"">" & CR
            Fi = Fi & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"">" & CR

        Else
            Fi = Fi & "<?xml version=""1.0"" encoding=""UTF-8""?>" & CR
            Fi = Fi & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & CR
            Fi = Fi & "<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""ja"">" & CR & CR
            Fi = Fi & "<head>" & CR
            Fi = Fi & "<meta name=""ROBOTS"" content=""NOINDEX,NOFOLLOW"" />" & CR
        End If
        Return Fi
    End Function

    ''' <summary>
    ''' The chart file name as written into an img src: escaped so that it stays a working relative
    ''' address with spaces or characters that HTML or URLs reserve.
    ''' </summary>
    Private Function FileName_check(ByVal FileName As String) As String
        ' For example, "race 1.png" becomes "race%201.png".
        Return Uri.EscapeDataString(FileName)
    End Function

    ''' <summary>
    ''' Warns when the page's folder lacks the title's stylesheet while the program's folder has it.
    ''' </summary>
    Private Sub check_css()
        ' AppConf.ProgPath is joined by plain concatenation, so it has to end with a separator for
        ' the second test to find the file.
        Dim OutCSS As String = Path.Combine(Path.GetDirectoryName(Eve.OutName), Eve.CSSName)
        If Not File.Exists(OutCSS) And File.Exists(AppConf.ProgPath & Eve.CSSName) Then
            MessageBox.Show(String.Format("出力先にスタイルシートがありません{0}[ {1} ]{0}{0}[ {2} ]をコピーしてください", CR, OutCSS, AppConf.ProgPath & Eve.CSSName), "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Writes the final result table as CSV: its head, then one row per driver in finishing order,
    ''' and with AppConf.AddReplayLink the replay file that RepSearch copied beside the page.
    ''' </summary>
    Private Sub plusCSV(ByVal CSVName As String)
        ' Rebuilds the table from make_Final's HTML. Each tr becomes a row, and each td has its
        ' inner tags replaced by spaces, entities decoded and ends trimmed.
        Dim Rows As New List(Of List(Of String))
        For Each TR As RegularExpressions.Match In RegularExpressions.Regex.Matches(make_Final(), "<tr[^>]*>(.*?)</tr>", RegularExpressions.RegexOptions.Singleline)
            Dim Cells As New List(Of String)
            For Each TD As RegularExpressions.Match In RegularExpressions.Regex.Matches(TR.Groups(1).Value, "<td([^>]*)>(.*?)</td>", RegularExpressions.RegexOptions.Singleline)
                Cells.Add(Net.WebUtility.HtmlDecode(RegularExpressions.Regex.Replace(TD.Groups(2).Value, "<[^>]+>", " ")).Trim)
                ' The Gap head spans the two gap columns.
                If TD.Groups(1).Value.Contains("rowspan=""2"" colspan=""2""") Then Cells.Add(Cells(Cells.Count - 1))
            Next
            Rows.Add(Cells)
        Next
        ' The head's Position cell spans the Finish and Start cells of its second row.
        Rows(0).RemoveAt(0)
        ' The head needs at least two rows. For example, ["Position", "Driver"] and ["Finish",
        ' "Start"] merge into ["Finish", "Start", "Driver"].
        Rows(0).InsertRange(0, Rows(1))
        Rows.RemoveAt(1)
        Dim RepFile As String = Path.ChangeExtension(Eve.OutName, ".vcr")
        If AppConf.AddReplayLink And File.Exists(RepFile) Then
            ' The replay row is added only when a ".vcr" with the page's base name exists beside
            ' it.
            Rows.Add(New List(Of String)(New String() {"Replay", Path.GetFileName(RepFile)}))
        End If
        Using SW As New StreamWriter(CSVName)
            For Each Cells As List(Of String) In Rows
                ' Every field is quoted and inner quotes are doubled, so He said "hi" is written
                ' as "He said ""hi""".
                SW.WriteLine(String.Join(",", Cells.Select(Function(C) """" & C.Replace("""", """""") & """")))
            Next
        End Using
    End Sub
End Class
