Public Class Explore
    <Fact>
    Public Sub Look()
        Dim F = Start()
        Dim D = Logs()
        For Each L In {"gtr2_race.txt", "2026_08_01_20_00_00-99R1.xml"}
            Dim Said = Browse(F, D & L, "OK")
            WaitFor(Function() F.ConvertButton.Enabled)
            Console.WriteLine(F.ConvertButton.Enabled & " " & F.Posi_graph.Checked & F.Time_graph.Checked & F.C_Check.Checked & F.Sector_check.Checked)
            F.Posi_Box.Checked = True
            Said = Answer(Sub() F.ConvertButton.PerformClick())
            Console.WriteLine(String.Join("|", Said))
        Next
        Console.WriteLine(D)
    End Sub
End Class
