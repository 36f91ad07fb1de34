<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the program's main window as its own start makes it, the test logs in a folder
''' of their own, and answers for the dialogs that the program opens.
''' </summary>
Friend Module Program
    ''' <summary>The program's folder, where its settings and track-name files live.</summary>
    Friend ReadOnly ProgPath As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Shows a new main window, which runs Form1_Load. Settings are the given RLC_ini.xml text, by
    ''' default an empty one so that no first-start message is shown; Nothing keeps the file there.
    ''' </summary>
    Friend Function Start(Optional ByVal Settings As String = "<RLC_setup version=""1.0"" />") As Form1
        With WindowsApplication1.My.MyProject.Forms
            .Form1 = Nothing
            .Form3 = Nothing
            .Form4 = Nothing
            .Form5 = Nothing
            .Form6 = Nothing
        End With
        ' The fonts of the windows just closed are freed now, not while the new window draws.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If Settings IsNot Nothing Then
            ' Files of the former formats, which the start converts with a message each.
            For Each Old In {"RLC.ini", "RLC_image.ini", "RLC_setthing.xml", "RLC_image.xml", "RLC_trackname.xml"}
                File.Delete(ProgPath & Old)
            Next
            File.WriteAllText(ProgPath & "RLC_ini.xml", Settings)
        End If
        Dim F As Form1 = WindowsApplication1.My.MyProject.Forms.Form1
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>A new folder holding a copy of the test logs; ends with the path separator.</summary>
    Friend Function Logs() As String
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "rlc-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Dir)
        For Each F As String In Directory.GetFiles(ProgPath & "data")
            File.Copy(F, Dir & Path.GetFileName(F))
        Next
        Return Dir
    End Function

    ''' <summary>
    ''' The RACE 07 qualifying log with Zed, who is not in the race, after the last entry and in
    ''' her car, and Frank's block again at the end of the file with no blank line after it.
    ''' </summary>
    Friend Function QualWithAStranger(ByVal D As String) As String
        File.WriteAllText(D & "stranger_qual.txt", File.ReadAllText(D & "race07_qual.txt") &
                          "[Slot003]" & vbLf & "Driver=Zed" & vbLf & "Vehicle=Alfa 156" & vbLf & "BestLap=1:29.000" & vbLf & vbLf &
                          "[Slot004]" & vbLf & "Driver=Frank" & vbLf & "Vehicle=Seat Leon" & vbLf & "BestLap=1:31.500")
        Return D & "stranger_qual.txt"
    End Function

    ''' <summary>Opens a log with the Race tab's Browse button, answering its dialogs.</summary>
    Friend Function Browse(ByVal F As Form1, ByVal Log As String, ByVal ParamArray More() As Object) As List(Of String)
        Return Answer(Sub() F.OpenButton.PerformClick(), New Object() {Log}.Concat(More).ToArray)
    End Function

    ''' <summary>Lets the window handle its messages until Ready holds, as when the user waits.</summary>
    Friend Sub WaitFor(ByVal Ready As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(5)
        Do Until Ready() Or Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs Act and answers, in order, each dialog it opens: a message box by the button whose text
    ''' is the answer, a file dialog by entering the answer as the file name, any other window by
    ''' an Action(Of Form). Returns the texts of the message boxes. A dialog beyond the answers is
    ''' closed and reported, so that no test waits for ever.
    ''' </summary>
    Friend Function Answer(ByVal Act As Action, ByVal ParamArray Answers() As Object) As List(Of String)
        Dim Said As New List(Of String)
        Dim Left As New Queue(Of Object)(Answers)
        Dim T As New Timer With {.Interval = 100}
        Dim Answered As Form = Nothing
        Dim AnsweredAt As Date
        AddHandler T.Tick,
            Sub()
                Dim Dialog As Form = Nothing
                For Each Open As Form In Application.OpenForms
                    If Open.Modal And Open.Visible Then Dialog = Open
                Next
                If Dialog Is Nothing OrElse (Dialog Is Answered And Now < AnsweredAt.AddSeconds(3)) Then Exit Sub
                Dim Kind As String = Dialog.GetType.Name
                If Kind = "MessageBoxForm" Then
                    Said.Add(CStr(Dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)))
                End If
                Dim A As Object = If(Left.Count > 0, Left.Dequeue, Nothing)
                ' A dialog that is still closing is not answered twice; shown again, or still open after
                ' a while, it is. It is answered once this tick is over, so that a dialog the answer
                ' opens is answered too.
                Answered = Dialog
                AnsweredAt = Now
                AddHandler Dialog.VisibleChanged, Sub() Answered = Nothing
                Dialog.BeginInvoke(New MethodInvoker(
                    Sub()
                        If A Is Nothing Then
                            Said.Add("UNEXPECTED " & Dialog.Text)
                            Dialog.Close()
                        ElseIf TypeOf A Is Action(Of Form) Then
                            CType(A, Action(Of Form))(Dialog)
                        ElseIf Kind = "MessageBoxForm" Then
                            Click(Dialog, CStr(A))
                        Else
                            For Each Box As ComboBox In Controls(Of ComboBox)(Dialog)
                                If Box.DropDownStyle = ComboBoxStyle.DropDown Then Box.Text = CStr(A)
                            Next
                            Click(Dialog, "Open", "Save", "OK")
                        End If
                    End Sub))
            End Sub
        T.Start()
        Try
            Act()
        Finally
            T.Stop()
            T.Dispose()
        End Try
        Return Said
    End Function

    ''' <summary>Clicks the first button of Owner whose text is one of Texts.</summary>
    Friend Sub Click(ByVal Owner As Control, ByVal ParamArray Texts() As String)
        For Each B As Button In Controls(Of Button)(Owner)
            If Texts.Contains(B.Text.Replace("&", "")) Then B.PerformClick() : Exit Sub
        Next
        Throw New ArgumentException("no button " & String.Join("/", Texts))
    End Sub

    Friend Function Controls(Of T As Control)(ByVal Owner As Control) As List(Of T)
        Dim Found As New List(Of T)
        For Each C As Control In Owner.Controls
            If TypeOf C Is T Then Found.Add(CType(C, T))
            Found.AddRange(Controls(Of T)(C))
        Next
        Return Found
    End Function

    ''' <summary>Clicks a check box as the mouse does: it turns, then its Click handlers run.</summary>
    Friend Sub ClickBox(ByVal Box As CheckBox)
        GetType(CheckBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Calls a handler of the program that only a click or key would raise.</summary>
    Friend Sub Raise(ByVal F As Form1, ByVal Handler As String)
        GetType(Form1).GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, New Object() {F, EventArgs.Empty})
    End Sub
End Module
