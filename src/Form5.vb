''' <summary>
''' Lets the user choose the install folders for three games and stores them directly in
''' Form1.AppConf. Each browse button reuses the single OpenExe dialog, limited to one executable
''' name, and puts that file's folder, ending in a separator, into its text box. Each clear button
''' empties a box. Every text box change, whether browsed, typed or cleared, is copied at once into
''' the matching AppConf path field, so the setting always follows the box.
''' </summary>
Public Class Form5

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Scratch string shared by the three browse handlers; each handler resets it to Nothing when
    ''' done, so no path carries over between clicks.
    ''' </summary>
    Private s1 As String  '//退避用の汎用変数

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '//参照、GTR
        OpenExe.Filter = "GTR.exe|GTR.exe"
        OpenExe.Title = "GTRの実行ファイル(GTR.exe)を指定してください"
        ' On cancel the box and the setting stay as they were.
        If OpenExe.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            s1 = System.IO.Path.GetDirectoryName(OpenExe.FileName)
            ' For example, C:\Games\GTR\GTR.exe gives C:\Games\GTR, which becomes C:\Games\GTR\. A
            ' drive root such as C:\ already ends in the separator, so none is added.
            If s1.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then s1 += System.IO.Path.DirectorySeparatorChar
            ' Setting Text raises TextChanged, which writes the path to AppConf.
            Me.TextBox1.Text = s1
        End If
        s1 = Nothing
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '//参照、GTL
        OpenExe.Filter = "GTL.exe|GTL.exe"
        OpenExe.Title = "GT Legendsの実行ファイル(GTL.exe)を指定してください"
        If OpenExe.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            s1 = System.IO.Path.GetDirectoryName(OpenExe.FileName)
            If s1.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then s1 += System.IO.Path.DirectorySeparatorChar
            Me.TextBox2.Text = s1
        End If
        s1 = Nothing
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '//参照、GTR2
        OpenExe.Filter = "GTR2.exe|GTR2.exe"
        OpenExe.Title = "GTR2の実行ファイル(GTR2.exe)を指定してください"
        If OpenExe.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            s1 = System.IO.Path.GetDirectoryName(OpenExe.FileName)
            If s1.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then s1 += System.IO.Path.DirectorySeparatorChar
            Me.TextBox3.Text = s1
        End If
        s1 = Nothing
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Emptying the box raises TextChanged, so the stored GTR path becomes an empty string as
        ' well.
        Me.TextBox1.Text = ""
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.TextBox2.Text = ""
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.TextBox3.Text = ""
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Runs on every keystroke, so partly typed paths are stored unchecked.
        Form1.AppConf.GamePath_GTR = Me.TextBox1.Text
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Form1.AppConf.GamePath_GTL = Me.TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Form1.AppConf.GamePath_GTR2 = Me.TextBox3.Text
    End Sub
End Class
