''' <summary>The order chart and the time-difference chart, each drawn through Make_HTML.</summary>
Public Class ChartTests
    Private ReadOnly Red As Integer = Color.Red.ToArgb
    Private ReadOnly Green As Integer = Color.Lime.ToArgb

    ''' <summary>Reads the GTR2 log and makes the page with only the given chart; returns the chart.</summary>
    Private Function Chart(ByVal F As Form1, ByVal D As String, ByVal Order As Boolean, ByVal ParamArray Answers() As Object) As Bitmap
        If F.LogFileNameBox.Text = "" Then Browse(F, D & "gtr2_race.txt")
        WaitFor(Function() F.ConvertButton.Enabled)
        F.Posi_graph.Checked = Order
        F.Time_graph.Checked = Not Order
        Assert.Equal(Answers.Length, Answer(Sub() F.ConvertButton.PerformClick(), Answers).Count)
        Dim Name = If(Order, "gtr2_race.png", "gtr2_race_2.png")
        Dim Tag = Text.RegularExpressions.Regex.Match(File.ReadAllText(D & "gtr2_race.html"), "<img src=""" & Name & """[^>]* width=""(\d+)"" height=""(\d+)""")
        Assert.True(Tag.Success)
        Using Png As New Bitmap(D & Name)
            Dim Bmp As New Bitmap(Png)
            Assert.Equal(New Size(CInt(Tag.Groups(1).Value), CInt(Tag.Groups(2).Value)), Bmp.Size)
            Return Bmp
        End Using
    End Function

    ''' <summary>The first and last column that hold a pixel of colour C.</summary>
    Private Function Span(ByVal B As Bitmap, ByVal C As Integer) As Integer()
        Dim Xs = Enumerable.Range(0, B.Width).Where(Function(X) YOf(B, X, C) >= 0).ToArray
        Return {Xs.First, Xs.Last}
    End Function

    ''' <summary>The topmost row of column X with colour C, or -1.</summary>
    Private Function YOf(ByVal B As Bitmap, ByVal X As Integer, ByVal C As Integer) As Integer
        For Y As Integer = 0 To B.Height - 1
            If B.GetPixel(X, Y).ToArgb = C Then Return Y
        Next
        Return -1
    End Function

    <Fact>
    Public Sub OrderChart()
        Dim F = Start()
        Dim D = Logs()
        Dim B = Chart(F, D, True)
        Assert.Equal(&HFF000000 Or F.GColor(1, 0), B.GetPixel(0, B.Height - 1).ToArgb)
        ' Bob (green) started from pole ahead of Alice (red), who won.
        Dim S = Span(B, Red)
        Assert.True(YOf(B, S(0) + 3, Green) < YOf(B, S(0) + 3, Red))
        Assert.True(YOf(B, S(1) - 3, Red) < YOf(B, S(1) - 3, Green))
        ' Dave retired after two of five laps.
        Assert.True(Span(B, Color.Yellow.ToArgb)(1) < S(1) / 2)

        F.AppConf.Graph_Transparent = True
        B = Chart(F, D, True, "Yes")
        Assert.Equal(0, B.GetPixel(0, B.Height - 1).A)
    End Sub

    <Fact>
    Public Sub TimeDifferenceChart()
        Dim F = Start()
        Dim D = Logs()
        Dim B = Chart(F, D, False)
        Assert.Equal(&HFF000000 Or F.GColor(1, 0), B.GetPixel(0, B.Height - 1).ToArgb)
        ' The winner runs near flat; Bob falls away below him.
        Dim S = Span(B, Red)
        Assert.InRange(YOf(B, S(1) - 3, Red) - YOf(B, S(0) + 3, Red), -3, 3)
        Assert.True(YOf(B, S(1) - 3, Red) < YOf(B, S(1) - 3, Green))
    End Sub

    <Fact>
    Public Sub FixedTimeScaleMovesTheLines()
        Dim F = Start()
        Dim D = Logs()
        F.TG5.Checked = True
        F.TG5tx.Text = "100"
        Assert.Equal(-100, F.AppConf.TDG_VMode)
        Dim Wide = Chart(F, D, False)
        F.TG5tx.Text = "5"
        Dim Narrow = Chart(F, D, False, "Yes")
        Dim X = Span(Wide, Red)(1) - 3
        Assert.True(YOf(Wide, X, Green) < YOf(Narrow, X, Green))
    End Sub
End Class
