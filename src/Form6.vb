''' <summary>
''' Edits the 18-entry Point array of Form1.Se (indices 0 through 17, one text box each) and its
''' PointforRetire flag. refe loads the stored values into the controls and disables Button1. Any
''' edit re-enables it. Button1 writes the controls back, reloads them, turns Form1.SaveSFile red,
''' beeps and closes with OK. Button2 reloads the stored values, discarding edits, and closes with
''' Cancel.
''' </summary>
Public Class Form6
    ''' <summary>
    ''' Fills the same 18 boxes as refe but leaves RetireWork untouched and does not disable
    ''' Button1. Any box whose text changes here therefore leaves the apply button enabled.
    ''' </summary>
    Friend Sub setPointbyData()
        PoinP.Text = Form1.Se.Point(0)
        Poin1.Text = Form1.Se.Point(1)
        Poin2.Text = Form1.Se.Point(2)
        Poin3.Text = Form1.Se.Point(3)
        Poin4.Text = Form1.Se.Point(4)
        Poin5.Text = Form1.Se.Point(5)
        Poin6.Text = Form1.Se.Point(6)
        Poin7.Text = Form1.Se.Point(7)
        Poin8.Text = Form1.Se.Point(8)
        Poin9.Text = Form1.Se.Point(9)
        Poin10.Text = Form1.Se.Point(10)
        Poin11.Text = Form1.Se.Point(11)
        Poin12.Text = Form1.Se.Point(12)
        Poin13.Text = Form1.Se.Point(13)
        Poin14.Text = Form1.Se.Point(14)
        Poin15.Text = Form1.Se.Point(15)
        Poin16.Text = Form1.Se.Point(16)
        PoinF.Text = Form1.Se.Point(17)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Reverting before closing means the next showing of this same instance displays the
        ' stored values rather than the abandoned edits.
        refe()
        ' Setting the result hides the dialog without closing it, so this instance is shown again; Hide()
        ' left the main window disabled under Mono.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Friend Sub refe()
        Poin1.Text = Form1.Se.Point(1)
        Poin2.Text = Form1.Se.Point(2)
        Poin3.Text = Form1.Se.Point(3)
        Poin4.Text = Form1.Se.Point(4)
        Poin5.Text = Form1.Se.Point(5)
        Poin6.Text = Form1.Se.Point(6)
        Poin7.Text = Form1.Se.Point(7)
        Poin8.Text = Form1.Se.Point(8)
        Poin9.Text = Form1.Se.Point(9)
        Poin10.Text = Form1.Se.Point(10)
        Poin11.Text = Form1.Se.Point(11)

        Poin12.Text = Form1.Se.Point(12)
        Poin13.Text = Form1.Se.Point(13)
        Poin14.Text = Form1.Se.Point(14)
        Poin15.Text = Form1.Se.Point(15)
        Poin16.Text = Form1.Se.Point(16)
        PoinF.Text = Form1.Se.Point(17)
        PoinP.Text = Form1.Se.Point(0)
        RetireWork.Checked = Form1.Se.PointforRetire

        ' Must stay after the assignments above: each one raises TextChanged or CheckedChanged,
        ' which re-enables the apply button.
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' Val reads only the leading numeric part of each box, so "12abc" stores 12 and "abc" or an
    ''' empty box stores 0. The refe call afterwards shows that parsed value, such as 12, in place
    ''' of the typed text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.Se.Point(1) = Val(Poin1.Text)
        Form1.Se.Point(2) = Val(Poin2.Text)
        Form1.Se.Point(3) = Val(Poin3.Text)
        Form1.Se.Point(4) = Val(Poin4.Text)
        Form1.Se.Point(5) = Val(Poin5.Text)
        Form1.Se.Point(6) = Val(Poin6.Text)
        Form1.Se.Point(7) = Val(Poin7.Text)
        Form1.Se.Point(8) = Val(Poin8.Text)
        Form1.Se.Point(9) = Val(Poin9.Text)
        Form1.Se.Point(10) = Val(Poin10.Text)
        Form1.Se.Point(11) = Val(Poin11.Text)
        Form1.Se.Point(12) = Val(Poin12.Text)
        Form1.Se.Point(13) = Val(Poin13.Text)
        Form1.Se.Point(14) = Val(Poin14.Text)
        Form1.Se.Point(15) = Val(Poin15.Text)
        Form1.Se.Point(16) = Val(Poin16.Text)
        Form1.Se.Point(17) = Val(PoinF.Text)
        Form1.Se.Point(0) = Val(PoinP.Text)
        Form1.Se.PointforRetire = RetireWork.Checked
        refe()
        ' Only the colour of Form1.SaveSFile changes here; nothing is written to a file in this
        ' method.
        Form1.SaveSFile.ForeColor = Color.Red
        Beep()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' One handler serves all 18 point boxes, so any typed change, or any change from refe or
    ''' setPointbyData, enables apply.
    ''' </summary>
    Private Sub Poin1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
Poin5.TextChanged, Poin4.TextChanged, Poin3.TextChanged, Poin2.TextChanged, Poin16.TextChanged, Poin15.TextChanged, _
Poin14.TextChanged, Poin13.TextChanged, Poin12.TextChanged, Poin11.TextChanged, Poin7.TextChanged, Poin6.TextChanged, _
 Poin1.TextChanged, PoinF.TextChanged, PoinP.TextChanged, Poin9.TextChanged, Poin8.TextChanged, Poin10.TextChanged
        Button1.Enabled = True
    End Sub

    Private Sub RetireWork_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetireWork.CheckedChanged
        ' The retirement rule is written to the settings on apply, and refe restores it on discard.
        Button1.Enabled = True

    End Sub
End Class
