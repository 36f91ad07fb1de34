' Loads, saves and converts the form's settings, and handles the controls that decide where and
' how a race log is written out. Readcfg first applies defaults, then overrides them from
' RLC_ini.xml in the program folder or, when that file is absent, from the [General] section of
' the older RLC.ini. Closing the form runs EndCheck, which writes the settings back to
' RLC_ini.xml, deletes RLC.ini if it is still there and offers to save changed series data.
' xmlconv_TrackName reads the track-name sections of RLC.ini, so it needs that file to exist and
' must run before EndCheck deletes it. FormatChange rebuilds the proposed output file name
' whenever the log, the name pattern or the output folder changes.
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies each "[&lt;game&gt;_TrackName]" section of RLC.ini into a game element of
    ''' RLC_trackname.xml, with one Track element for each line that holds a comma. rc counts the
    ''' Track elements written; when it stays zero the new file is deleted again, otherwise the user
    ''' is told that the file was created.
    ''' </summary>
    Private Sub xmlconv_TrackName()
        Dim rc As Integer
        Dim InI As String = AppConf.ProgPath & "RLC.ini"
        Dim OutXML As String = AppConf.ProgPath & "RLC_trackname.xml"

        Dim r_gn, r_tn, r_pt As String

        Dim XWset As New XmlWriterSettings
        XWset.Indent = True
        XWset.IndentChars = "  "

        Using Xw As XmlWriter = XmlWriter.Create(OutXML, XWset)
            Xw.WriteStartElement("RLC_trackname")
            Xw.WriteAttributeString("version", "1.0")

            ' WT_En_End is True while a game element is open, so the next section header closes it
            ' before starting its own; without this the next game would be nested inside the
            ' previous one.
            Dim WT_En_End As Boolean = False
            Using sr As New System.IO.StreamReader(InI)
                ' The first line is read before the loop because the loop body expects r_gn to
                ' hold the line being examined; each branch below then reads the following line
                ' itself.
                r_gn = sr.ReadLine
                Do Until sr.EndOfStream
                    ' A header such as "[ABC_TrackName]" becomes the game name "ABC" once the "["
                    ' and the "_TrackName]" suffix are removed.
                    If r_gn.Contains("_TrackName]") Then
                        r_tn = r_gn.Replace("[", "")
                        r_tn = r_tn.Replace("_TrackName]", "")
                        If WT_En_End Then
                            Xw.WriteEndElement()
                        End If
                        ' The short section name GTL is stored under the full game name that the
                        ' GraphColor and GameInstallPath settings use.
                        If r_tn = "GTL" Then
                            r_tn = "GT Legends"
                        End If
                        Xw.WriteStartElement("game")
                        Xw.WriteAttributeString("name", r_tn)
                        WT_En_End = True

                        r_gn = sr.ReadLine
                        ' Reading stops at the next line starting with "[", and that line stays in
                        ' r_gn so the outer loop checks it as a section header without reading
                        ' another line, or at the end of the file.
                        Do Until r_gn Is Nothing OrElse r_gn.StartsWith("[")
                            r_tn = ""
                            r_pt = ""
                            ' Lines without a comma, such as blank lines, are skipped. A line is
                            ' split at its first comma and quotes are trimmed from both ends of
                            ' each part: "X\Y","Some Track" gives path X\Y and name Some Track,
                            ' and any later commas stay in the name.
                            If r_gn.Contains(",") Then
                                r_tn = r_gn.Remove(r_gn.IndexOf(","))
                                r_pt = r_gn.Remove(0, Len(r_tn) + 1)
                                r_tn = r_tn.Trim(""""c)
                                r_pt = r_pt.Trim(""""c)
                                Xw.WriteStartElement("Track")
                                Xw.WriteAttributeString("path", r_tn)
                                Xw.WriteAttributeString("name", r_pt)
                                Xw.WriteEndElement()
                                rc = rc + 1
                            End If
                            r_gn = sr.ReadLine
                        Loop
                    Else
                        ' An "[END]" line outside a track section closes the element currently
                        ' open.
                        If r_gn = "[END]" Then
                            Xw.WriteFullEndElement()
                        End If
                        r_gn = sr.ReadLine
                    End If
                Loop
            End Using
            ' Ends the innermost element still open; XmlWriter.Close completes any element left
            ' open after it.
            Xw.WriteFullEndElement()
            Xw.Flush()
            Xw.Close()
        End Using

        ' An INI without any track-name entries leaves no XML file behind.
        If rc = 0 Then
            System.IO.File.Delete(OutXML)
        Else
            r_gn = "古い書式の設定ファイルの中にコース名変換テーブルを発見しました" & CR
            r_gn = r_gn & "それを元に新しいコース名記述ファイル" & CR & "[ " & OutXML & " ]" & CR
            r_gn = r_gn & "を作成しました"
            MessageBox.Show(r_gn, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Puts every setting control into its default state, then overrides it with what RLC_ini.xml
    ''' provides or, failing that, RLC.ini; the XML file wins when both exist. Settings missing from
    ''' the chosen file keep their defaults. The time-graph mode and the output format are applied
    ''' to their radio buttons only at the end, after either file has been read.
    ''' </summary>
    Friend Sub Readcfg()
        'カラー設定のデフォルトを読み込む
        GraphColor_reset()
        ' Mode 0 matches the TG1 default; a file may replace it with 0 to 3 or with a negative
        ' number, which are decoded at the end of this method.
        AppConf.TDG_VMode = 0
        TG1.Checked = True
        TG5tx.Text = "10"
        AutoOrder.Checked = True
        AutoTG.Checked = True
        OutFormat.Text = "%LOGFILE"

        If File.Exists(AppConf.ProgPath & "RLC_ini.xml") Then
            ' Comments, processing instructions and whitespace-only nodes are skipped, so the loop
            ' sees only the nodes it handles. DTDs are allowed, but with no resolver set, no
            ' external resource they name is fetched.
            Dim Xs As New XmlReaderSettings
            Xs.IgnoreComments = True
            Xs.IgnoreProcessingInstructions = True
            Xs.IgnoreWhitespace = True
            Xs.ProhibitDtd = False
            Xs.XmlResolver = Nothing
            Dim ng As Integer = 0
            Dim fv As Integer = 0
            Dim fm, rs As String
            Dim xver As Boolean
            Using xr As XmlReader = XmlReader.Create(AppConf.ProgPath & "RLC_ini.xml", Xs)
                ' Each Read moves on from the element, or from the attribute a case left the
                ' reader on, to the next node; only element nodes are handled, and their
                ' attributes are read in place.
                Do Until xr.EOF
                    xr.Read()
                    If xr.NodeType = XmlNodeType.Element Then
                        fm = xr.Name
                        Select Case fm
                            ' The root must carry version 1.0 before any later element is applied,
                            ' and the comparison converts the attribute text to a number. Because
                            ' the root is read first, a file with another version leaves every
                            ' default in place.
                            Case "RLC_setup"
                                xr.MoveToAttribute("version")
                                If xr.Value = 1.0 Then
                                    xver = True
                                End If
                            Case "FileNameFormat"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    ' Setting OutFormat.Text raises OutFormat_TextChanged, which
                                    ' calls FormatChange; that returns at once unless a log with
                                    ' entries is loaded.
                                    OutFormat.Text = xr.Value
                                    ng = ng + 1
                                End If
                            Case "OutputFolder"
                                If xver Then
                                    xr.MoveToAttribute("save")
                                    ' Attribute values "True" and "False", as EndCheck writes
                                    ' them, are converted to Boolean on assignment. The use
                                    ' attribute is read only when save is True, which matches
                                    ' EndCheck writing it only then.
                                    SaveOutFolder.Checked = xr.Value
                                    ng = ng + 1
                                    If SaveOutFolder.Checked Then
                                        xr.MoveToAttribute("use")
                                        ChangeOutFolder.Checked = xr.Value
                                        ' Changing ChangeOutFolder.Checked also runs its
                                        ' CheckedChanged handler, which enables the folder box and
                                        ' recolours it through PathBoxColor.
                                        If ChangeOutFolder.Checked Then OutF_box.BackColor = Color.FromKnownColor(KnownColor.Window)
                                    End If
                                    ' The folder is restored whenever the attribute is present,
                                    ' whether or not the folder is in use.
                                    If xr.MoveToAttribute("folder") = True Then
                                        OutF_box.Text = xr.Value
                                    End If
                                End If
                            Case "ImplantCSS"
                                If xver Then
                                    xr.MoveToAttribute("use")
                                    Inc_Style.Checked = xr.Value
                                    ' The same pattern as OutputFolder: the style box is enabled
                                    ' and coloured when the flag is on, and its path is kept even
                                    ' when the flag is off.
                                    If Inc_Style.Checked Then
                                        StyleFile.Enabled = True
                                        StyleFile.BackColor = Color.FromKnownColor(KnownColor.Window)
                                    End If

                                    If xr.MoveToAttribute("path") = True Then
                                        StyleFile.Text = xr.Value
                                    End If
                                    ng = ng + 1
                                End If
                            Case "GraphColor"
                                If xver Then
                                    ' The game attribute picks the row of GColor, from 0 to 5 in
                                    ' the order EndCheck writes them. An unknown name leaves fv at
                                    ' the row used by the previous GraphColor element, or at 0 for
                                    ' the first one.
                                    xr.MoveToAttribute("game")
                                    rs = xr.Value
                                    If rs = "GTR" Then
                                        fv = 0
                                    ElseIf rs = "GTR2" Then
                                        fv = 1
                                    ElseIf rs = "GT Legends" Then
                                        fv = 2
                                    ElseIf rs = "RACE" Then
                                        fv = 3
                                    ElseIf rs = "rFactor" Then
                                        fv = 4
                                    ElseIf rs = "RACE 07" Then
                                        fv = 5
                                    End If
                                    xr.MoveToAttribute("text")
                                    ' Colours are stored as six hex digits and turned into
                                    ' integers by prefixing &H: "FF8000" gives 16744448, which
                                    ' EndCheck's ToString("X6") turns back into "FF8000". Column 1
                                    ' holds the text colour and column 0 the background.
                                    GColor(fv, 1) = CInt("&H" & xr.Value)
                                    xr.MoveToAttribute("background")
                                    GColor(fv, 0) = CInt("&H" & xr.Value)
                                    ng = ng + 1
                                End If
                            Case "OrderGraph"
                                If xver Then
                                    xr.MoveToAttribute("AutoOut")
                                    AutoOrder.Checked = xr.Value
                                    ng = ng + 1
                                End If
                            Case "TimeGraph"
                                If xver Then
                                    xr.MoveToAttribute("AutoOut")
                                    AutoTG.Checked = xr.Value
                                    xr.MoveToAttribute("x-axis")
                                    ' x-axis carries the mode that EndCheck saved: 0 to 3 for the
                                    ' fixed choices, or a negative number whose magnitude is later
                                    ' shown in TG5tx, for example -15.
                                    AppConf.TDG_VMode = xr.Value
                                    ng = ng + 1
                                End If
                            Case "UseBackImage"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    Advance.Checked = xr.Value
                                    ng = ng + 1
                                End If
                            Case "Input_TrackName"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    Input_trackname.Checked = xr.Value
                                    ng = ng + 1
                                End If
                            Case "UsePath"
                                If xver Then
                                    ' Each dialog folder is restored only when its attribute
                                    ' exists, because EndCheck leaves out empty ones.
                                    If xr.MoveToAttribute("openlog") Then
                                        OpenFileDialog1.InitialDirectory = xr.Value
                                    End If
                                    If xr.MoveToAttribute("saveas") Then
                                        SaveAsDialog.InitialDirectory = xr.Value
                                    End If
                                End If
                            Case "OutFormat"
                                If xver Then
                                    ' Values other than the two recognised names leave HT as it
                                    ' was.
                                    If xr.MoveToAttribute("value") Then
                                        If xr.Value = "HTML4.01S" Then
                                            HT = 4
                                        ElseIf xr.Value = "XHTML1.1" Then
                                            HT = 11
                                        End If
                                    End If
                                End If
                            Case "GameInstallPath"
                                If xver Then
                                    ' Each GameInstallPath element names one game; its path goes
                                    ' into the matching text box on Form5, and any other game name
                                    ' is ignored.
                                    xr.MoveToAttribute("game")
                                    fm = xr.Value
                                    If fm = "GTR" Then
                                        xr.MoveToAttribute("path")
                                        Form5.TextBox1.Text = xr.Value
                                    ElseIf fm = "GT Legends" Then
                                        xr.MoveToAttribute("path")
                                        Form5.TextBox2.Text = xr.Value
                                    ElseIf fm = "GTR2" Then
                                        xr.MoveToAttribute("path")
                                        Form5.TextBox3.Text = xr.Value
                                    End If
                                End If
                            Case "AutoSearch_rFQuallog"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    Load_rfq.Checked = xr.Value
                                End If
                            Case "Replay_CopyLink"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    ReplayLink.Checked = xr.Value
                                    xr.MoveToAttribute("folder")
                                    ReplayFolder.Text = xr.Value
                                End If
                            Case "CheckCSS"
                                If xver Then
                                    xr.MoveToAttribute("value")
                                    CSS_Check.Checked = xr.Value
                                End If
                        End Select
                    End If
                Loop
                xr.Close()
            End Using
        ElseIf File.Exists(AppConf.ProgPath & "RLC.ini") Then
            ' rs starts empty, so the first pass falls to Case Else, which reads the first line;
            ' lines are then consumed until a [General] header appears.
            Dim rs As String = ""
            Dim p1, p2 As String
            Dim fv As Integer = 0
            Dim BH As Integer
            Using sr As New StreamReader(AppConf.ProgPath & "RLC.ini")
                ' The outer loop ends at an "[END]" line or at the end of the file; a [General]
                ' section met anywhere before that is read.
                Do
                    Select Case rs
                        Case "[General]"
                            rs = sr.ReadLine
                            ' The loop stops at the next "[" line and leaves it in rs, so the
                            ' outer Select Case handles that header without another read, or at
                            ' the end of the file.
                            Do Until rs Is Nothing OrElse rs.StartsWith("[")
                                ' Only key=value lines are split, at the first "="; other lines
                                ' get Nothing as their key and match no case below. For
                                ' FileFormat="%LOGFILE" the key is FileFormat and the value, after
                                ' its quotes are trimmed, is %LOGFILE.
                                If rs.Contains("=") = True Then
                                    p1 = rs.Remove(rs.IndexOf("="))
                                    p2 = rs.Remove(0, Len(p1) + 1)
                                Else
                                    p1 = Nothing
                                    p2 = Nothing
                                End If
                                Select Case p1
                                    Case "FileFormat"
                                        OutFormat.Text = p2.Trim(""""c)
                                        fv = fv + 1
                                    Case "ImplantCSS"    '設定2番目
                                        fv = fv + 1
                                        ' An empty quoted path leaves the style option off.
                                        If p2.Trim(""""c) <> "" Then
                                            Inc_Style.Checked = True
                                            StyleFile.Text = p2.Trim(""""c)
                                            StyleFile.BackColor = Color.FromKnownColor(KnownColor.Window)
                                        End If
                                    Case "GraphColor1"
                                        ' Each GraphColorN value holds two hex colours split at
                                        ' the comma, background first: "FFFFFF,000000" stores
                                        ' 16777215 in column 0 and 0 in column 1 of row N-1. This
                                        ' format has only rows 0 to 4, so row 5 keeps the value it
                                        ' had before reading.
                                        BH = p2.IndexOf(",")
                                        GColor(0, 0) = CInt("&H" & p2.Remove(BH))
                                        GColor(0, 1) = CInt("&H" & p2.Remove(0, BH + 1))
                                        fv = fv + 1
                                    Case "GraphColor2"
                                        BH = p2.IndexOf(",")
                                        GColor(1, 0) = CInt("&H" & p2.Remove(BH))
                                        GColor(1, 1) = CInt("&H" & p2.Remove(0, BH + 1))
                                        fv = fv + 1
                                    Case "GraphColor3"
                                        BH = p2.IndexOf(",")
                                        GColor(2, 0) = CInt("&H" & p2.Remove(BH))
                                        GColor(2, 1) = CInt("&H" & p2.Remove(0, BH + 1))
                                        fv = fv + 1
                                    Case "GraphColor4"
                                        BH = p2.IndexOf(",")
                                        GColor(3, 0) = CInt("&H" & p2.Remove(BH))
                                        GColor(3, 1) = CInt("&H" & p2.Remove(0, BH + 1))
                                        fv = fv + 1
                                    Case "GraphColor5"
                                        BH = p2.IndexOf(",")
                                        GColor(4, 0) = CInt("&H" & p2.Remove(BH))
                                        GColor(4, 1) = CInt("&H" & p2.Remove(0, BH + 1))
                                        fv = fv + 1
                                    Case "TimeGraph_Xaxis"
                                        fv = fv + 1
                                        ' Subtracting 0 forces the text to be converted to a
                                        ' number, so "-15" becomes -15.
                                        AppConf.TDG_VMode = p2 - 0
                                End Select
                                rs = sr.ReadLine
                            Loop

                        Case Else
                            rs = sr.ReadLine
                    End Select

                Loop Until rs = "[END]" Or sr.EndOfStream = True
                sr.Close()
            End Using
        End If

        ' A negative mode selects TG5 and shows its magnitude in TG5tx, so -15 shows 15; 0 to 3
        ' select TG1 to TG4, and larger values leave the TG1 default set at the top of this
        ' method.
        Select Case AppConf.TDG_VMode
            Case Is < 0
                TG5tx.Text = Math.Abs(AppConf.TDG_VMode).ToString
                TG5.Checked = True
                TG5tx.Enabled = True
            Case 0
                TG1.Checked = True
            Case 1
                TG2.Checked = True
            Case 2
                TG3.Checked = True
            Case 3
                TG4.Checked = True
        End Select

        ' HT values other than 4 and 11 change neither output-format button.
        If HT = 4 Then
            OutHT4.Checked = True
        ElseIf HT = 11 Then
            OutXHT.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' All four buttons close the form, which runs Form1_FormClosing and so saves the settings.
    ''' </summary>
    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click, Button2.Click, Button4.Click, Button5.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Form3 is closed before the settings are saved; because the event is never cancelled here,
    ''' EndCheck runs on every close.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form3.Close()
        Call EndCheck()
    End Sub

    ''' <summary>
    ''' Rewrites RLC_ini.xml from the current controls and AppConf, in the element order Readcfg
    ''' reads, overwriting the previous file. Afterwards it removes any RLC.ini and, if the series
    ''' settings are marked as changed, asks whether to save them.
    ''' </summary>
    Private Sub EndCheck()
        Dim purge_f As String
        Dim XWset As New XmlWriterSettings
        XWset.Indent = True
        XWset.IndentChars = "  "
        Using XW As XmlWriter = XmlWriter.Create(AppConf.ProgPath & "RLC_ini.xml", XWset)
            With AppConf
                XW.WriteStartElement("RLC_setup")
                XW.WriteAttributeString("version", "1.0")

                XW.WriteStartElement("FileNameFormat")
                XW.WriteAttributeString("value", OutFormat.Text)
                XW.WriteEndElement()

                XW.WriteStartElement("OutputFolder")
                ' A Boolean passed as attribute text becomes "True" or "False", which Readcfg
                ' converts back.
                XW.WriteAttributeString("save", SaveOutFolder.Checked)
                ' use and folder are written only while save is on, so switching save off drops
                ' the stored folder at the next close.
                If SaveOutFolder.Checked Then
                    XW.WriteAttributeString("use", ChangeOutFolder.Checked)
                    If OutF_box.Text <> "" Then
                        XW.WriteAttributeString("folder", OutF_box.Text)
                    End If
                End If
                XW.WriteEndElement()

                XW.WriteStartElement("ImplantCSS")
                XW.WriteAttributeString("use", Inc_Style.Checked)
                If StyleFile.Text <> "" Then
                    XW.WriteAttributeString("path", StyleFile.Text)
                End If
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                ' WriteStartAttribute followed by WriteValue writes one attribute, and starting
                ' the next attribute ends the previous one, so only the last needs
                ' WriteEndAttribute. The rows and game names match the mapping in Readcfg.
                XW.WriteStartAttribute("game")
                XW.WriteValue("GTR")
                XW.WriteStartAttribute("text")
                ' ToString("X6") pads to at least six hex digits, so 255 is written as 0000FF.
                XW.WriteValue(GColor(0, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(0, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                XW.WriteStartAttribute("game")
                XW.WriteValue("GTR2")
                XW.WriteStartAttribute("text")
                XW.WriteValue(GColor(1, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(1, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                XW.WriteStartAttribute("game")
                XW.WriteValue("GT Legends")
                XW.WriteStartAttribute("text")
                XW.WriteValue(GColor(2, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(2, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                XW.WriteStartAttribute("game")
                XW.WriteValue("RACE")
                XW.WriteStartAttribute("text")
                XW.WriteValue(GColor(3, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(3, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                XW.WriteStartAttribute("game")
                XW.WriteValue("rFactor")
                XW.WriteStartAttribute("text")
                XW.WriteValue(GColor(4, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(4, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("GraphColor")
                XW.WriteStartAttribute("game")
                XW.WriteValue("RACE 07")
                XW.WriteStartAttribute("text")
                XW.WriteValue(GColor(5, 1).ToString("X6"))
                XW.WriteStartAttribute("background")
                XW.WriteValue(GColor(5, 0).ToString("X6"))
                XW.WriteEndAttribute()
                XW.WriteEndElement()

                XW.WriteStartElement("OrderGraph")
                XW.WriteAttributeString("AutoOut", AutoOrder.Checked)
                XW.WriteEndElement()

                XW.WriteStartElement("TimeGraph")
                XW.WriteAttributeString("AutoOut", AutoTG.Checked)
                ' TDG_VMode is stored as it is, including negative values.
                XW.WriteAttributeString("x-axis", AppConf.TDG_VMode)
                XW.WriteEndElement()

                XW.WriteStartElement("UseBackImage")
                XW.WriteAttributeString("value", Advance.Checked)
                XW.WriteEndElement()

                XW.WriteStartElement("Input_TrackName")
                XW.WriteAttributeString("value", Input_trackname.Checked)
                XW.WriteEndElement()

                ' Only game paths that are set get an element; Readcfg puts each one back into
                ' Form5 by its game name.
                If .GamePath_GTR <> "" Then
                    XW.WriteStartElement("GameInstallPath")
                    XW.WriteStartAttribute("game")
                    XW.WriteValue("GTR")
                    XW.WriteStartAttribute("path")
                    XW.WriteValue(.GamePath_GTR)
                    XW.WriteEndAttribute()
                    XW.WriteEndElement()
                End If
                If .GamePath_GTL <> "" Then
                    XW.WriteStartElement("GameInstallPath")
                    XW.WriteStartAttribute("game")
                    XW.WriteValue("GT Legends")
                    XW.WriteStartAttribute("path")
                    XW.WriteValue(.GamePath_GTL)
                    XW.WriteEndAttribute()
                    XW.WriteEndElement()
                End If
                If .GamePath_GTR2 <> "" Then
                    XW.WriteStartElement("GameInstallPath")
                    XW.WriteStartAttribute("game")
                    XW.WriteValue("GTR2")
                    XW.WriteStartAttribute("path")
                    XW.WriteValue(.GamePath_GTR2)
                    XW.WriteEndAttribute()
                    XW.WriteEndElement()
                End If

                XW.WriteStartElement("UsePath")
                If OpenFileDialog1.InitialDirectory <> "" Then
                    XW.WriteStartAttribute("openlog")
                    XW.WriteValue(OpenFileDialog1.InitialDirectory)
                    XW.WriteEndAttribute()
                End If
                If SaveAsDialog.InitialDirectory <> "" Then
                    XW.WriteStartAttribute("saveas")
                    XW.WriteValue(SaveAsDialog.InitialDirectory)
                    XW.WriteEndAttribute()
                End If
                XW.WriteEndElement()

                XW.WriteStartElement("OutFormat")
                ' For any HT other than 4 or 11 the element is written without a value attribute,
                ' and Readcfg then leaves HT unchanged.
                Select Case HT
                    Case 4
                        XW.WriteAttributeString("value", "HTML4.01S")
                    Case 11
                        XW.WriteAttributeString("value", "XHTML1.1")
                End Select
                XW.WriteEndElement()

                XW.WriteStartElement("AutoSearch_rFQuallog")
                XW.WriteAttributeString("value", Load_rfq.Checked)
                XW.WriteEndElement()

                XW.WriteStartElement("CheckCSS")
                XW.WriteAttributeString("value", CSS_Check.Checked)
                XW.WriteEndElement()

                ' These values come from AppConf, while Readcfg restores the same attributes into
                ' the ReplayLink and ReplayFolder controls.
                XW.WriteStartElement("Replay_CopyLink")
                XW.WriteAttributeString("value", .AddReplayLink)
                XW.WriteAttributeString("folder", .ReplayFolder)
                XW.WriteEndElement()

                XW.WriteEndElement()

                XW.Flush()
                XW.Close()
            End With
        End Using

        ' The old file is removed only after the XML settings have been written, so until then
        ' Readcfg and xmlconv_TrackName can still read it. The message tells the user the old file was
        ' rebuilt as RLC_ini.xml.
        If File.Exists(AppConf.ProgPath & "RLC.ini") Then
            File.Delete(AppConf.ProgPath & "RLC.ini")
            purge_f = "古い書式の設定ファイルが発見されたので新しい書式のものに作り替えました。" & CR
            purge_f = purge_f & "新しい設定ファイルは" & CR & "[ " & AppConf.ProgPath & "RLC_ini.xml ]" & CR & "です"
            MessageBox.Show(purge_f, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Red text on SaveSFile marks series settings that are not yet saved. The question is
        ' asked only when a series file name is also known, and Yes calls SaveState before the
        ' form closes.
        If SaveSFile.ForeColor = Color.Red And SFileName_box.Text <> "" Then
            purge_f = "シリーズ戦の設定が変更されています。定義ファイルを更新しますか？" & CR & CR
            purge_f = purge_f & "[ " & SFileName_box.Text & " ]"
            If MessageBox.Show(purge_f, "RLC", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                Call SaveState()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a file and remembers its folder for the next dialog and for the settings
    ''' file. It then looks at the first line to decide whether the file is a race log, a series
    ''' file or unreadable.
    ''' </summary>
    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        Dim Head_STR As String
        ' Clearing FileName stops the dialog from preselecting the last file.
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

        ' The output buttons stay disabled while the file is examined; Timer1_Tick turns them back
        ' on once a log name is present.
        ConvertButton.Enabled = False
        ConvertManual.Enabled = False

        LogFileNameBox.Text = OpenFileDialog1.FileName
        QualFileNameBox.Text = ""
        SaveFileNameBox.Text = ""

        'ヘッダ行読み込み
        Using sr As New System.IO.StreamReader(LogFileNameBox.Text)
            ' Only the first line is read, to tell the file type.
            Head_STR = sr.ReadLine
            sr.Close()
        End Using

        ' An empty file makes ReadLine return Nothing; the form is cleared, the user is warned and
        ' the name is removed.
        If Head_STR Is Nothing Then
            'ヌルファイル
            Call Clear_Event()
            QualFileNameBox.Text = ""
            SaveFileNameBox.Text = ""
            Call RacePreview_clear()
            Call AutoResultCheck()
            MessageBox.Show("このファイルは読めません" & vbCr & "[ " & LogFileNameBox.Text & " ]", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            LogFileNameBox.Text = ""
            Exit Sub
        ElseIf Head_STR.StartsWith("[RLC Series Data") Or (Head_STR.StartsWith("<?xml version=""1.0"" encoding=""utf-8""?>") And Path.GetExtension(OpenFileDialog1.FileName).ToLower = ".txt") Then
            Tab1.SelectTab("SeriesTab")
            OpenSeriesDialog.FileName = LogFileNameBox.Text
            SFileName_box.Text = LogFileNameBox.Text
            LogFileNameBox.Text = ""
            QualFileNameBox.Text = ""
            Call OpenSeriesFile()
            Exit Sub
        End If

        ' Any other file is read as a race log, after which FormatChange proposes the output file
        ' name.
        Call ReadLog(False, True, True, True)
        Call FormatChange()
    End Sub

    ''' <summary>
    ''' Sets SaveFileNameBox to the page for the loaded log: the log's folder, or OutF_box when
    ''' ChangeOutFolder is checked, then OutFormat with Form3's special words replaced, then ".html".
    ''' </summary>
    Private Sub FormatChange()
        ' With no entries loaded there is nothing to name, so the box is left alone; this also
        ' means the calls from the settings handlers have no effect before a log is opened.
        If Eve.Entry = 0 Then Exit Sub
        Dim OutDir As String = Path.GetDirectoryName(Eve.FileName)
        Dim LogName As String = Path.GetFileNameWithoutExtension(Eve.FileName)
        Dim F1 As String = LogName
        If ChangeOutFolder.Checked Then OutDir = OutF_box.Text
        ' F1 is the log name up to its first underscore: "Race_12" gives "Race", while a name
        ' without an underscore is used whole.
        If F1.Contains("_") Then F1 = F1.Remove(F1.IndexOf("_"))
        ' Tokens are replaced in this order. With OutFormat "%F1-%TIME", log "Race_12" and a start
        ' time of 14:05, the name becomes "Race-1405", and then "Race-1405.html" in the output
        ' folder.
        Dim FN As String = OutFormat.Text.Replace("%LOGFILE", LogName).Replace("%F1", F1)
        FN = FN.Replace("%TIME", Format(Eve.StartDate, "HHmm")).Replace("%HOUR", Format(Eve.StartDate, "HH"))
        FN = FN.Replace("%DATE", Format(Eve.StartDate, "yyyyMMdd")).Replace("%GAME", Eve.Title)
        FN = FN.Replace("%YEAR", Format(Eve.StartDate, "yyyy")).Replace("%MONTH", Format(Eve.StartDate, "MM"))
        FN = FN.Replace("%DAY", Format(Eve.StartDate, "dd")).Replace("%MIN", Format(Eve.StartDate, "mm"))
        ' %TRACK is replaced last, inside the Combine call; an empty output folder leaves only the
        ' file name.
        SaveFileNameBox.Text = Path.Combine(OutDir, FN.Replace("%TRACK", Eve.CourseDiscName) & ".html")
    End Sub

    ''' <summary>
    ''' Switched on after every read and write; brings the output buttons back while a race is loaded.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is disabled first, so each time it is enabled it fires only once.
        Timer1.Enabled = False
        If LogFileNameBox.Text <> "" Then
            ConvertButton.Enabled = True
            ConvertManual.Enabled = True
        End If
    End Sub

    Private Sub help1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles help1.Click
        Form3.Show()
    End Sub

    Private Sub OutFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutFormat.TextChanged
        FormatChange()
    End Sub

    Private Sub ChangeOutFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeOutFolder.CheckedChanged
        ' The folder box, its browse button and its colour follow the check box, and the file name
        ' is recomputed for the new folder.
        OutF_box.Enabled = ChangeOutFolder.Checked
        set_OutF.Enabled = ChangeOutFolder.Checked
        PathBoxColor(OutF_box, ChangeOutFolder.Checked)
        FormatChange()
    End Sub

    Private Sub set_OutF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles set_OutF.Click
        ' Cancelling the folder dialog keeps the previous folder.
        If LogOutFolder.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            OutF_box.Text = LogOutFolder.SelectedPath
            FormatChange()
        End If
    End Sub

    Private Sub Inc_Style_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Inc_Style.CheckedChanged
        ' Enabling follows the check box, as Readcfg also does when it restores the option.
        StyleFile.Enabled = Inc_Style.Checked
        StyleButton.Enabled = Inc_Style.Checked
        PathBoxColor(StyleFile, Inc_Style.Checked)
    End Sub

    ''' <summary>
    ''' A path box shows the window colour while it is in use, as Readcfg shows it, and is greyed otherwise.
    ''' </summary>
    Private Sub PathBoxColor(ByVal Box As TextBox, ByVal Used As Boolean)
        If Used Then
            Box.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            Box.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If
    End Sub

    Private Sub StyleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StyleButton.Click
        ' Cancelling leaves the path unchanged.
        If SelectStyle.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            StyleFile.Text = SelectStyle.FileName
        End If
    End Sub

End Class
