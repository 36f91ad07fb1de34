' Helpers that the conversion code and the UI call. They keep no state of their own and only read
' Form1's AppConf and controls. The two XML lookups stream a file from AppConf.ProgPath with an
' XmlReader and step a Sta number through stages. A missing file, wrong version, unknown game or
' unmatched entry therefore falls back quietly to a default. The remaining functions convert times
' between colon strings and seconds and produce HTML fragments, colors and captions.
Imports System.Xml

Module module1

  ''' <summary>
  ''' Returns the text of the first Path element whose team attribute is Team or "none", taken from
  ''' the CarType named Car inside the game named Title. Whichever of the two team values comes
  ''' first in the file wins. The result is "" when the file is missing or nothing matches.
  ''' </summary>
  Friend Function getCarPath(ByVal Title As String, ByVal Car As String, ByVal Team As String)
    Dim rV As String = ""

    If System.IO.File.Exists(Form1.AppConf.ProgPath & "RLC_image.xml") = False Then
      Return rV
    End If

    Dim Sta As Integer

    'Xmlファイルをロードする
    Dim xrs As New XmlReaderSettings()
    xrs.IgnoreComments = True
    xrs.IgnoreProcessingInstructions = True
    xrs.IgnoreWhitespace = True
    xrs.ProhibitDtd = False
    xrs.XmlResolver = Nothing
    Using xr As XmlReader = XmlReader.Create(Form1.AppConf.ProgPath & "RLC_image.xml", xrs)

      Sta = 0
      If xr.ReadToFollowing("RLC_Carimage") = True Then
        xr.MoveToAttribute("version")
        ' Subtracting 0 forces the version attribute to a number, so only version 1 lets the
        ' search go on.
        If xr.Value - 0 = 1 Then Sta = 1
      End If

      If Sta = 1 Then
        Do Until Sta = 2 Or xr.EOF
          If xr.ReadToFollowing("game") = True Then
            xr.MoveToAttribute("name")
            If xr.Value = Title Then
              Sta = 2
            End If
          End If
        Loop
      End If

      If Sta = 2 Then
        ' CarType elements sit at depth 2; once the reader climbs above that it has left the
        ' matched game, and the search ends with Sta still 2.
        Do
          xr.Read()
          If xr.Name = "CarType" And xr.NodeType = XmlNodeType.Element Then
            xr.MoveToAttribute("name")
            If xr.Value = Car Then
              Sta = 3
            End If
          End If
        Loop Until xr.Depth < 2 Or Sta = 3
      End If

      If Sta = 3 Then
        ' Path elements sit at depth 3; leaving the CarType ends the search with no match. On a
        ' match, one further Read moves past the start tag so Value is its text.
        Do
          xr.Read()
          If xr.Name = "Path" And xr.NodeType = XmlNodeType.Element Then
            xr.MoveToAttribute("team")
            If xr.Value = Team Or xr.Value = "none" Then
              xr.Read()
              rV = xr.Value
              Sta = 4
            End If
          End If
        Loop Until Sta = 4 Or xr.Depth < 3
      End If

      xr.Close()
    End Using

    Return rV

  End Function
  Friend Function Name_change(ByVal SS As String)
    Dim FF = New Font("Arial", 14, GraphicsUnit.Pixel)
    Dim MW = TextRenderer.MeasureText(SS, FF).Width
    FF.Dispose()

    ' Names wider than 69 pixels in 14-pixel Arial get a break before or after the first separator
    ' kind present, checked in the order -, space, _, @, [. The break is added only if that
    ' separator occurs once, so "Ab-Cd" becomes "Ab<br />-Cd" while "A-B-C" comes back unchanged.
    ' A name with none of them is wrapped in a smal2 span.
    If MW > 69 Then
      If SS.Contains("-") = True Then
        If SS.IndexOf("-") = SS.LastIndexOf("-") Then SS = SS.Replace("-", "<br />-")
      ElseIf SS.Contains(" ") = True Then
        If SS.IndexOf(" ") = SS.LastIndexOf(" ") Then SS = SS.Replace(" ", "<br />")
      ElseIf SS.Contains("_") = True Then
        If SS.IndexOf("_") = SS.LastIndexOf("_") Then SS = SS.Replace("_", "<br />_")
      ElseIf SS.Contains("@") = True Then
        If SS.IndexOf("@") = SS.LastIndexOf("@") Then SS = SS.Replace("@", "@<br />")
      ElseIf SS.Contains("[") = True Then
        If SS.IndexOf("[") = SS.LastIndexOf("[") Then SS = SS.Replace("[", "<br />[")
      Else
        SS = "<span class=""smal2"">" & SS & "</span>"
      End If
    End If
    Return SS
  End Function
  Friend Function ChangeTime2Sec(ByVal Time_st As String)
    ' Fields are weighted by their count: "1:02:03.5" gives 3600 + 120 + 3.5 = 3723.5, "2:05"
    ' gives 125, and four or more fields give 0. Val reads each field's leading number.
    Dim Mtch1 = Time_st.Split(":"c)
    Dim rV As Decimal
    Select Case Mtch1.Length
      Case 1
        rV = Val(Time_st)
      Case 2
        rV = Val(Mtch1(0)) * 60 + Val(Mtch1(1))
      Case 3
        rV = Val(Mtch1(0)) * 3600 + Val(Mtch1(1)) * 60 + Val(Mtch1(2))
      Case Else
        rV = 0
    End Select
    Return rV
  End Function
  Friend Function GetTimeString(ByVal SEC As Decimal, ByVal Title As String)
    Dim ST_form As String
    ' rFactor times get four decimals and other titles get three.
    If Title = "rFactor" Then
      ST_form = "0.0000"
    Else
      ST_form = "0.000"
    End If

    Dim Dit_ST As String
    ' 3723.5 gives hours 1, minutes Int(62.05) - 60 = 2 padded to "02", and seconds 3.5 padded to
    ' "03.500", making "1:02:03.500". 62.5 gives "1:02.500", and 3.5 gives "3.500".
    If SEC >= 60 * 60 Then
      Dit_ST = CStr(Int(SEC / 3600)) + ":"
      Dit_ST += (Int(SEC / 60) - Int(SEC / 3600) * 60).ToString("00") + ":"
      Dit_ST += ((SEC Mod 60).ToString("0" + ST_form))
      Return Dit_ST
    ElseIf SEC < 60 Then
      Return SEC.ToString(ST_form)
    Else
      Return CStr(Int(SEC / 60)) + ":" + (SEC Mod 60).ToString("0" + ST_form)
    End If
  End Function
  ''' <summary>
  ''' Returns "-" unless the file has version 1, a game named Title, and inside it a Track whose
  ''' path attribute equals Track; in that case the Track's name attribute is returned.
  ''' </summary>
  Friend Function getTrackName(ByVal Title As String, ByVal Track As String)
    Dim trN As String = "-"
    Dim Sta As Integer

    If System.IO.File.Exists(Form1.AppConf.ProgPath & "RLC_trackname.xml") = False Then
      Return trN
    End If

    Sta = 0
    'Xmlファイルをロードする
    Dim xrs As New XmlReaderSettings()
    xrs.IgnoreComments = True
    xrs.IgnoreProcessingInstructions = True
    xrs.IgnoreWhitespace = True
    xrs.ProhibitDtd = False
    xrs.XmlResolver = Nothing
    Using xr As XmlReader = XmlReader.Create(Form1.AppConf.ProgPath & "RLC_trackname.xml", xrs)
      ' Each pass tests the current node against the stage in Sta and then reads one node ahead.
      ' The first pass sees the reader before any node has been read.
      Do
        Select Case Sta
          Case 0
            If xr.NodeType = Xml.XmlNodeType.Element And xr.Name = "RLC_trackname" Then
              xr.MoveToAttribute("version")
              If xr.Value = 1 Then Sta = 1
            End If
          Case 1
            If xr.NodeType = Xml.XmlNodeType.Element And xr.Name = "game" Then
              xr.MoveToAttribute("name")
              If xr.Value = Title Then Sta = 2
            End If
          Case 2
            ' Reaching the end of the matched game stops the search and leaves "-".
            If xr.NodeType = XmlNodeType.EndElement And xr.Name = "game" Then
              Sta = 3
            End If
            If xr.Name = "Track" Then
              xr.MoveToAttribute("path")
              If xr.Value = Track Then
                xr.MoveToAttribute("name")
                trN = xr.Value
                Sta = 3
              End If
            End If
        End Select
        xr.Read()

      Loop Until xr.EOF Or Sta = 3
      xr.Close()
    End Using

    Return trN

  End Function
  Friend Function GetPenColor(ByVal i As Integer)
    Dim ptc As Color
    Select Case i
      Case 1 : ptc = Color.FromArgb(-65536)
      Case 2 : ptc = Color.FromArgb(-16711936)
      Case 3 : ptc = Color.FromArgb(-16776961)
      Case 4 : ptc = Color.FromArgb(-256)
      Case 5 : ptc = Color.FromArgb(-65281)
      Case 6 : ptc = Color.FromArgb(-16711681)
      Case 7 : ptc = Color.FromArgb(-6750208)
      Case 8 : ptc = Color.FromArgb(-16738048)
      Case 9 : ptc = Color.FromArgb(-16777063)
      Case 10 : ptc = Color.FromArgb(-16777216)
      Case 11 : ptc = Color.FromArgb(-26368)
      Case 12 : ptc = Color.FromArgb(-65383)
      Case 13 : ptc = Color.FromArgb(-26215)
      Case 14 : ptc = Color.FromArgb(-6684928)
      Case 15 : ptc = Color.FromArgb(-16711783)
      Case 16 : ptc = Color.FromArgb(-6684775)
      Case 17 : ptc = Color.FromArgb(-6749953)
      Case 18 : ptc = Color.FromArgb(-16737793)
      Case 19 : ptc = Color.FromArgb(-13108)
      Case 20 : ptc = Color.FromArgb(-103)
      Case 21 : ptc = Color.FromArgb(-26113)
      Case 22 : ptc = Color.FromArgb(-6684673)
      Case 23 : ptc = Color.FromArgb(-3407872)
      Case 24 : ptc = Color.FromArgb(-16724992)
      Case 25 : ptc = Color.FromArgb(-16777012)
      Case 26 : ptc = Color.FromArgb(-3355648)
      Case 27 : ptc = Color.FromArgb(-3407668)
      Case 28 : ptc = Color.FromArgb(-16724788)
      Case 29 : ptc = Color.FromArgb(-65332)
      Case 30 : ptc = Color.FromArgb(-16711732)
      Case 31 : ptc = Color.FromArgb(-3342592)
      Case 32 : ptc = Color.FromArgb(-3407617)
      Case 33 : ptc = Color.FromArgb(-16724737)
      Case 34 : ptc = Color.FromArgb(-13312)
      Case 35 : ptc = Color.FromArgb(-6710785)
      Case 36 : ptc = Color.FromArgb(-6711040)
      Case 37 : ptc = Color.FromArgb(-16737895)
      Case 38 : ptc = Color.FromArgb(-6750055)
      Case 39 : ptc = Color.FromArgb(-6697984)
      Case 40 : ptc = Color.FromArgb(-3368704)
      Case Else : ptc = Color.Yellow
    End Select
    ptc = Color.FromArgb(255, ptc)
    Return ptc
  End Function
  ''' <summary>
  ''' Returns the value on the first line that starts with VenueName after trimming, with the key,
  ''' spaces and leading = signs removed, so "VenueName = Track A" gives "Track A". A line with an
  ''' empty value does not stop the scan, and "" is returned when no line has a value.
  ''' </summary>
  Friend Function get_trackname(ByVal s1 As String)
    Dim Dit_S As String
    Dim Track_Name As String = ""
    Using sr As New System.IO.StreamReader(s1)
      Do Until sr.EndOfStream Or Track_Name.Length > 0
        Dit_S = sr.ReadLine.Trim
        If Dit_S.StartsWith("VenueName") Then
          Dit_S = Dit_S.Replace("VenueName", "")
          Dit_S = Dit_S.Trim
          If Dit_S.StartsWith("=") Then
            Dit_S = Dit_S.TrimStart("="c)
            Dit_S = Dit_S.Trim
          End If
          Track_Name = Dit_S
        End If
      Loop
      sr.Close()
    End Using
    Return Track_Name

  End Function
  Friend Function oe(ByVal i As Integer)
    Dim OEstring As String = "odd"
    ' Even i gives "eve" and odd gives "odd"; Mod keeps the sign, so -3 Mod 2 is -1 and still
    ' gives "odd".
    If (i Mod 2) = 0 Then OEstring = "eve"
    Return OEstring
  End Function
  ''' <summary>
  ''' Overwrites Form1's captions with English text and hides ConvertManual; nothing in this module
  ''' restores the earlier captions.
  ''' </summary>
  Friend Sub change_eng()
    With Form1
      .Label10.Text = "RaceLogfile name"
      .Label16.Text = "QualifyLogfile name"
      .OpenButton.Text = "Browse"
      .set_OutF.Text = "Browse"
      .StyleButton.Text = "Browse"
      .Label11.Text = "Output file name"
      .help1.Text = "Special word"
      .ChangeOutFolder.Text = "Output different folder"
      .Label2.Text = "Output file name & path"
      .Inc_Style.Text = "Including stylesheet in HTML"
      .GroupBox1.Text = "Output contents"
      .Q_Check.Text = "Q Result"
      .R_Check.Text = "R Result"
      .F_Check.Text = "Bestlap list"
      .C_Check.Text = "Laptime table"
      .Posi_Box.Text = "Order table"
      .Posi_graph.Text = "Order chart"
      .Time_graph.Text = "Time diff chart"
      .AddQlog.Text = "Read qual log"
      .EditLog.Text = "Make fixed log"
      .ConvertButton.Text = "make HTML"
      .ConvertManual.Visible = False
      .exit_butt.Text = "Exit"
      .Label34.Text = "Series title"
      .Label33.Text = "Output folder"
      .Label32.Text = "Word put on head of output file names"
      .BrowseSFile.Text = "Browse"
      .Browse_folder.Text = "Browse"
      .SaveSFile.Text = "Overwrite save definition file"
      .Button3.Text = "Set/Change Point rule"
      .AddRace.Text = "Add event"
      .PreRemove.Text = "Remove"
      .Label12.Text = "Log"
      .Label14.Text = "Date"
      .Label22.Text = "Track"
      .Label13.Text = "Winner"
      .Label24.Text = "Entry"
      .Label15.Text = "Laps"
      .SO_Event.Text = "Each event result"
      .SO_List.Text = "Event list"
      .SO_ListSort.Text = "Reverse sort"
      .SO_Player.Text = "Player result"
      .SO_CarSel.Text = "Car select rank"
      .SO_Point.Text = "Drivers point ranking"
      .Series_out.Text = "make"
    End With
  End Sub

End Module
