' Sets up the main form at startup. It resets the event and series state, moves older settings and
' car image files to their XML forms, and writes a default track name file from an embedded
' resource. It then applies command-line switches before reading the configuration. Each .txt or
' .xml argument is read as a log, and logs with entries are written to HTML; once any of them is
' handled, the created files are listed and the form closes. xmlconv_CarImage turns the sectioned
' car image text file into nested game, CarType and Path XML elements.
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts a fresh event whose person list already holds one blank Person, so the list is never
    ''' empty. It disables five controls, which stay off until other code turns them on again.
    ''' </summary>
    Private Sub Clear_Event()
        Eve = New RaceEvent
        Eve.Pl = New List(Of Person)
        Eve.Pl.Add(New Person)

        AddQlog.Enabled = False
        QualFileNameBox.Enabled = False
        Label16.Enabled = False
        EditLog.Enabled = False
        Sector_check.Enabled = False
    End Sub

    ''' <summary>
    ''' Creates an empty series with new log name lists. It fills Point slots 1 to 8 with the
    ''' descending scale 10, 8, 6, 5, 4, 3, 2, 1; every slot outside that range keeps its default
    ''' value.
    ''' </summary>
    Private Sub Clear_Series()
        Se = New Series
        Se.LogName = New List(Of String)
        Se.LogNameQual = New List(Of String)


        Se.Point(1) = 10
        Se.Point(2) = 8
        Se.Point(3) = 6
        Se.Point(4) = 5
        Se.Point(5) = 4
        Se.Point(6) = 3
        Se.Point(7) = 2
        Se.Point(8) = 1
    End Sub

    Public Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ex turns true once any command-line log has entries, and that switches the form into
        ' quick mode and closes it.
        Dim ex As Boolean = False
        Dim Log_counter As Byte
        Dim OpLog As String
        Dim mlogname As String
        Dim hlogname As String

        AppConf.ReplayFolder = ""
        AppConf.GamePath_GTL = ""
        AppConf.GamePath_GTR = ""
        AppConf.GamePath_GTR2 = ""
        Clear_Event()
        Clear_Series()

        'configファイルの変換
        mlogname = AppConf.ProgPath & "RLC_setthing.xml"
        hlogname = AppConf.ProgPath & "RLC_ini.xml"
        ' Renames the old settings file by copying it. If the new file already exists it is kept,
        ' and the old file is still deleted, so this step runs only once.
        If File.Exists(mlogname) Then
            If Not File.Exists(hlogname) Then
                File.Copy(mlogname, hlogname)
            End If
            File.Delete(mlogname)
        End If


        mlogname = AppConf.ProgPath & "RLC.ini"
        ' hlogname still holds the XML settings path here, so the notice appears only when neither
        ' the XML file nor the old ini file is present.
        If Not (File.Exists(mlogname)) And Not (File.Exists(hlogname)) Then
            MessageBox.Show("設定ファイルが見つからなかったので今回は初期設定で起動します。", "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        If My.Application.Culture.LCID <> 1041 Then

            ' Switches to the English text when the culture's LCID is not 1041. The /ENG switch
            ' below calls the same routine.
            change_eng()
        End If

        '車種画像ファイルコンバート
        If File.Exists(AppConf.ProgPath & "RLC_image.ini") And Not File.Exists(AppConf.ProgPath & "RLC_image.xml") Then
            ' Deleting the ini after conversion, and requiring that the XML file is absent, make
            ' this conversion happen at most once.
            xmlconv_CarImage()
            File.Delete(AppConf.ProgPath & "RLC_image.ini")
            mlogname = "古い書式の車種画像設定ファイルが発見されたので、新書式にコンバート、古いものを削除しました。" & CR
            mlogname += "新しい車種画像設定ファイルは" & CR
            mlogname += "[ " & AppConf.ProgPath & "RLC_image.xml ]です"
            MessageBox.Show(mlogname, "RLC", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        'コンフィグファイルコンバート
        If File.Exists(AppConf.ProgPath & "RLC.ini") Then
            xmlconv_TrackName()

        End If

        '予め用意していた車名ログ設定ファイルが無ければコピー
        mlogname = AppConf.ProgPath & "RLC_trackname.xml"
        ' Writes the embedded default only when the file is missing, so a user-edited file is
        ' never overwritten.
        If Not File.Exists(mlogname) Then

            Using stw As StreamWriter = New StreamWriter(mlogname)
                stw.Write(My.Resources.RLC_trackname)
                stw.Close()
            End Using
        End If

        'Commandライン引数の処理
        '処理はすべてここまでに完了させること！　以下は一般起動
        For Each aLine As String In My.Application.CommandLineArgs


            If aLine.ToUpper = "/DEBUG" Then
                Debug_out.Visible = True
                Button1.Visible = True
            End If

            If aLine.ToUpper = "/HT4" Then
                HT = 4
            End If
            If aLine.ToUpper = "/ALPHA" Then
                AppConf.Graph_Transparent = True
            End If
            If aLine.ToUpper = "/CSV" Then
                CSVout = True
            End If

            If aLine.ToUpper = "/ENG" Then
                change_eng()
            End If

        Next
        ' The first argument pass sets switches such as HT, CSVout and transparency before the
        ' configuration is read. Log files are handled only after that, in the second pass.
        Readcfg()

        ' Without the converted image file, the Advance option is turned off and locked.
        If Not File.Exists(AppConf.ProgPath & "RLC_image.xml") Then
            Advance.Checked = False
            Advance.Enabled = False
        End If

        ' mlogname is reused here to collect the created file names, one bracketed name per line.
        mlogname = ""

        For Each aLine As String In My.Application.CommandLineArgs

            ' The extension test is case-sensitive, so an argument such as "A.TXT" is not treated
            ' as a log.
            If aLine.EndsWith(".txt") Or aLine.EndsWith(".xml") Then

                OpLog = aLine
                LogFileNameBox.Text = OpLog
                ReadLog(False, False, True, True)

                If Eve.Entry > 0 Then
                    FormatChange()

                    Eve.OutName = SaveFileNameBox.Text
                    ' Make_HTML returns "miss" when no file was written. For example, if a.txt and
                    ' b.xml both have entries but only b converts, the list holds one name, and
                    ' the form still closes because ex is true.
                    hlogname = Make_HTML(False, True)
                    If hlogname <> "miss" Then
                        mlogname += String.Format("[ {0} ]{1}", hlogname, vbCr)
                        Log_counter += 1
                    End If
                    ex = True
                End If
            End If
        Next

        If ex = True Then
            EndCheck()
            If mlogname = "" Then
                MessageBox.Show("ファイルは作成されませんでした", "RLC Quick Mode", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Else
                MessageBox.Show("以下のファイルが作成されました" & CR & CR & mlogname, "RLC Quick Mode", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Closing inside Load ends the quick-mode run before the window is used.
            Me.Close()
        End If

        Dim v As System.Version = My.Application.Info.Version
        Me.Text = "RaceLog Converter v" & v.Major & "." & v.Minor & "." & v.Build


    End Sub

    ''' <summary>
    ''' Reads the ini line by line. A header such as "[GTR_Carimage]" opens a game element named
    ''' "GTR". Each following line up to the next "[" line becomes a Path inside a CarType element.
    ''' Lines that are neither headers nor inside a section are skipped.
    ''' </summary>
    Private Sub xmlconv_CarImage()
        Dim car_counter As Integer
        Dim path_counter As Integer
        Dim mlogname As String
        Dim NLogName As String

        'モデル画像設定ファイル
        mlogname = AppConf.ProgPath & "RLC_image.ini"
        NLogName = AppConf.ProgPath & "RLC_image.xml"

        Dim oneline As String
        Dim formated_name As String
        Dim Path As String
        Dim team As String
        Dim name_old As String


        'XmlWriterSettingsオブジェクトの作成と設定：protectedコンストラクタなので、Create()メソッドを使用する
        Dim xwSettings As New XmlWriterSettings()
        'デフォルトでは、false
        xwSettings.Indent = True
        'デフォルトでは、"　"（スペース2個）
        '指定できる文字列は、"\t", "\n", "\r"のみ
        xwSettings.IndentChars = ("  ")

        Dim CarTypeOpen As Boolean
        Dim ExFlag As Boolean


        'XmlWriterオブジェクトの作成
        Using xmlWtr As XmlWriter = XmlWriter.Create(NLogName, xwSettings)

            xmlWtr.WriteStartElement("RLC_Carimage")
            xmlWtr.WriteAttributeString("version", "1.0")

            Using sr As IO.StreamReader = New IO.StreamReader(mlogname)

                ' The first line is read before the loop. After that, the inner loop leaves the
                ' next header in oneline, so the outer loop never reads past it.
                oneline = sr.ReadLine
                Do Until sr.EndOfStream
                    If oneline.StartsWith("[") And oneline <> "[END]" Then

                        formated_name = oneline.Replace("[", "")
                        formated_name = formated_name.Replace("_Carimage]", "")

                        ' ExFlag is false only for the first section. Every later header first
                        ' writes a full end tag for the game element still open.
                        If ExFlag = True Then
                            xmlWtr.WriteFullEndElement()
                        End If
                        xmlWtr.WriteStartElement("game")
                        xmlWtr.WriteAttributeString("name", formated_name)
                        ExFlag = True

                        name_old = ""
                        oneline = sr.ReadLine
                        CarTypeOpen = False

                        ' The section ends at the next line starting with "[" or at the end of
                        ' the file.
                        Do Until oneline Is Nothing OrElse oneline.StartsWith("[")

                            formated_name = ""
                            Path = ""
                            team = ""


                            If oneline.Contains(",") Then
                                ' Splits at the first comma and removes the quotes. For example,
                                ' "GT3@TeamA","img\a.png" gives the name GT3, the team TeamA and
                                ' the path img\a.png.
                                formated_name = oneline.Remove(oneline.IndexOf(","))
                                Path = oneline.Remove(0, Len(formated_name) + 1)
                                formated_name = formated_name.Trim(""""c)
                                Path = Path.Trim(""""c)

                                If formated_name.Contains("@") Then
                                    team = formated_name.Remove(0, formated_name.IndexOf("@") + 1)
                                    formated_name = formated_name.Remove(formated_name.Length - team.Length - 1)
                                End If

                            End If
                            ' Lines in a row with the same car name share one CarType. A name that
                            ' appears again after a different one opens a new CarType element.
                            If name_old <> formated_name And formated_name <> "" Then
                                If CarTypeOpen = True Then
                                    xmlWtr.WriteEndElement()
                                End If
                                xmlWtr.WriteStartElement("CarType")
                                xmlWtr.WriteAttributeString("name", formated_name)
                                CarTypeOpen = True

                                name_old = formated_name

                                car_counter += 1
                            End If
                            If Path <> "" Then
                                xmlWtr.WriteStartElement("Path")
                                ' A line with no "@" gets the team value "none", so every Path
                                ' carries a team attribute.
                                If team = "" Then
                                    xmlWtr.WriteAttributeString("team", "none")

                                Else
                                    xmlWtr.WriteAttributeString("team", team)
                                End If

                                xmlWtr.WriteString(Path)

                                path_counter += 1
                                xmlWtr.WriteEndElement()
                            End If

                            oneline = sr.ReadLine
                        Loop
                        ' This closes the open CarType, if the section held car lines. The next
                        ' section or "[END]" then closes the game element with the full end tag.
                        If CarTypeOpen = True Then
                            xmlWtr.WriteEndElement()
                        End If
                    Else
                        If oneline = "[END]" Then
                            xmlWtr.WriteFullEndElement()
                        End If
                        oneline = sr.ReadLine
                    End If

                Loop

            End Using
            ' Closes the element still open after the input ends, before the writer is flushed.
            xmlWtr.WriteFullEndElement()

            xmlWtr.Flush()
            xmlWtr.Close()
        End Using

    End Sub

End Class
