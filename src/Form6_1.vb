''' <summary>
''' Builds a comma-separated list of eighteen numbers from the form's point boxes, stores it as the
''' log point rule for the round in Form1's PreRound box, and closes the form.
''' </summary>
Public Class Form6_1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ruletext As String

        ' Val reads only the leading number of each box, so blank text gives 0 and "12abc" gives
        ' 12.
        ruletext = Val(PoinP.Text).ToString + ","
        ruletext += Val(Poin1.Text).ToString + ","
        ruletext += Val(Poin2.Text).ToString + ","
        ruletext += Val(Poin3.Text).ToString + ","
        ruletext += Val(Poin4.Text).ToString + ","
        ruletext += Val(Poin5.Text).ToString + ","
        ruletext += Val(Poin6.Text).ToString + ","
        ruletext += Val(Poin7.Text).ToString + ","
        ruletext += Val(Poin8.Text).ToString + ","
        ruletext += Val(Poin9.Text).ToString + ","
        ruletext += Val(Poin10.Text).ToString + ","
        ruletext += Val(Poin11.Text).ToString + ","
        ruletext += Val(Poin12.Text).ToString + ","
        ruletext += Val(Poin13.Text).ToString + ","
        ruletext += Val(Poin14.Text).ToString + ","
        ruletext += Val(Poin15.Text).ToString + ","
        ruletext += Val(Poin16.Text).ToString + ","
        ' The last value gets no trailing comma.
        ruletext += Val(PoinF.Text).ToString


        ' If PreRound holds non-numeric text, Val returns 0, so the rule is stored at index 0.
        Form1.Se.LogPointRule(CInt(Val(Form1.PreRound.Text))) = ruletext

        Me.Close()

    End Sub

End Class
