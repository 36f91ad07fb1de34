''' <summary>
''' Scans the folder picked in Form1's folder dialog for .txt and .xml logs, loading each one into a
''' fresh Form1.Eve through Form1.ReadLog and keeping those whose Entry exceeds 1. The kept logs are
''' put in StartDate order into AddEv and AddEvQ when the form is shown. Button1 then appends them
''' to Form1.Se as new rounds, so it is enabled only after that scan has filled both lists.
''' </summary>
Public Class Form8
  ''' <summary>
  ''' Paths of the kept logs in StartDate order; AddEvQ holds each log's FileNameQual at the same
  ''' index.
  ''' </summary>
  Private AddEv As List(Of String)
  Private AddEvQ As List(Of String)

  Private Sub Form8_Shown(ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles Me.Shown
    Me.Label1.Text = "フォルダ内のファイルを検証しています"
    Me.Update()

    Dim DDit_Lp As UInt32
    Dim DDit_Lp_old As UInt32
    Dim dit_max As UInt32
    Dim Dit_lp_1 As UInt32
    Dim Dit_lp_2 As UInt32

    Dim date_buf As New List(Of Date)
    Dim ID_buf As New List(Of UInt32)
    Dim file_buf1 As New List(Of String)
    Dim file_buf2 As New List(Of String)

    Dim DInf As New System.IO.DirectoryInfo(Form1.AddEvent_Folder_Dialog.SelectedPath)
    Dim fiArr As System.IO.FileInfo()
    Dim fiArr2 As System.IO.FileInfo()

    Dim fi As System.IO.FileInfo
    Dim fi2 As System.IO.FileInfo

    fiArr = DInf.GetFiles("*.txt")
    fiArr2 = DInf.GetFiles("*.xml")

    ' One step per file, plus one for the sort that follows both loops.
    Prog.Maximum = fiArr.Length + fiArr2.Length + 1
    For Each fi In fiArr
      Form1.Eve = New RaceEvent
      Form1.LogFileNameBox.Text = fi.FullName
      Form1.ReadLog(False, False, True, True)
      ' ID_buf starts as 0, 1, 2… and indexes the parallel buffers, so the sort only has to
      ' reorder IDs.
      If Form1.Eve.Entry > 1 Then
        file_buf1.Add(fi.FullName)
        file_buf2.Add(Form1.Eve.FileNameQual)
        date_buf.Add(Form1.Eve.StartDate)
        ID_buf.Add(file_buf1.Count - 1)
      End If
      Me.Prog.Increment(1)
    Next
    For Each fi2 In fiArr2
      Form1.Eve = New RaceEvent
      Form1.LogFileNameBox.Text = fi2.FullName
      Form1.ReadLog(False, False, True, True)
      If Form1.Eve.Entry > 1 Then
        file_buf1.Add(fi2.FullName)
        file_buf2.Add(Form1.Eve.FileNameQual)
        date_buf.Add(Form1.Eve.StartDate)
        ID_buf.Add(file_buf1.Count - 1)
      End If
      Me.Prog.Increment(1)
    Next

    ' Leaving here keeps Count - 1 from going below zero in the unsigned loop bounds, and only
    ' Button2 is enabled, so nothing can be added.
    If file_buf1.Count = 0 Then
      Me.Prog.Value = Me.Prog.Maximum
      Me.Label1.Text = "有効なログがひとつも見つかりませんでした"
      Beep()

      Me.Button2.Enabled = True
      Exit Sub
    End If

    dit_max = file_buf1.Count - 1
    ' Comparing every position pair and swapping when i's date is earlier than j's leaves
    ' ascending dates: dates 3,1,2 turn IDs 0,1,2 into 1,0,2 at i=1, then 1,2,0 at i=2.
    For DDit_Lp = 0 To dit_max
      For DDit_Lp_old = 0 To dit_max
        Dit_lp_1 = ID_buf(DDit_Lp)
        Dit_lp_2 = ID_buf(DDit_Lp_old)

        If date_buf(Dit_lp_1) < date_buf(Dit_lp_2) Then
          ID_buf(DDit_Lp) = Dit_lp_2
          ID_buf(DDit_Lp_old) = Dit_lp_1
        End If
      Next
    Next
    Prog.Increment(1)

    'このままだと重複する恐れあり
    Me.AddEv = New List(Of String)
    Me.AddEvQ = New List(Of String)
    For DDit_Lp = 0 To file_buf1.Count - 1
      AddEv.Add(file_buf1(ID_buf(DDit_Lp)))
      AddEvQ.Add(file_buf2(ID_buf(DDit_Lp)))
    Next

    Me.Label1.Text = file_buf1.Count.ToString & "個の登録可能なログが見つかりました"

    Me.Button1.Enabled = True
    Me.Button2.Enabled = True
    Beep()
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles Button2.Click
    Me.Close()
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles Button1.Click
    Dim Lp As UInt32
    With Form1.Se
      ' At round 0 each list restarts with a blank entry at index 0, so round n's log sits at
      ' index n; adding three logs then gives four entries and Round 3.
      If .Round = 0 Then
        .LogName = New List(Of String)
        .LogName.Add("")
        .LogNameQual = New List(Of String)
        .LogNameQual.Add("")
        .LogPointRule = New List(Of String)
        .LogPointRule.Add("")
      End If

      For Lp = 0 To AddEv.Count - 1
        .LogName.Add(AddEv(Lp))
        .LogNameQual.Add(AddEvQ(Lp))
        .LogPointRule.Add("")
        .Round += 1
      Next
      MessageBox.Show(AddEv.Count.ToString & "件のイベントを追加しました", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
      Form1.TotalRound.Text = .Round
      Form1.PreRound.Text = .Round
      Form1.SaveSFile.ForeColor = Color.Red
    End With

    Me.Close()
  End Sub
End Class
