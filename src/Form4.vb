' Records a course's full name typed into TrackName. The second button appends a Track element,
' holding CodeName as its path and the typed name, under the game element in RLC_trackname.xml
' whose name attribute equals Form1.Eve.Title. If no game matches, it creates that game element at
' the end of the root, then rewrites the whole file. However the form is closed, the trimmed name
' is stored in Form1.Eve.CourseFullName.
Imports System.Xml
Imports System.Xml.XPath

Public Class Form4

    Friend Function Add_TrackRecord(ByVal Game As String, _
                                     ByVal Track As String, _
                                     ByVal Name As String)

        'XMLファイル読み込み
        Dim xmlDoc As New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        ' The file name is joined to ProgPath by plain concatenation, so ProgPath must already end
        ' with a directory separator. With XmlResolver set to Nothing, no external resources are
        ' fetched while loading.
        xmlDoc.Load(Form1.AppConf.ProgPath & "RLC_trackname.xml")

        Dim rtnflg As Integer

        'navigator取得
        Dim navigator As XPathNavigator = xmlDoc.CreateNavigator()
        'ルートノードのエレメントにナビゲート
        navigator.MoveToChild("RLC_trackname", "")
        'ルートノードの子供にナビゲート
        Dim HasGame As Boolean = navigator.MoveToChild("game", "")

        ' After the loop, 1 means the navigator is on the matching game element. 2 means no game
        ' matched, or the root holds none, and it is on the root element. Only game elements are
        ' visited, so 3 (a child that is not a game element) does not occur.
        rtnflg = If(HasGame, 0, 2)
        'RLC_trackname の子ノード
        Do While rtnflg = 0
            ' ノードの名前とタイプ
            If navigator.Name = "game" And _
                navigator.NodeType = XPathNodeType.Element Then
                ' ノードの属性情報にナビゲート
                navigator.MoveToAttribute("name", "")

                ' name属性の値を確認
                If navigator.Value = Game Then
                    ' 見つかった - 親ノードに戻す
                    navigator.MoveToParent()
                    ' Moving back from the name attribute leaves the navigator on the matching
                    ' game element, which is where case 1 appends the new Track.
                    rtnflg = 1

                Else
                    ' 次のgameノード 親ノードに戻す
                    navigator.MoveToParent()
                    If navigator.MoveToNext("game", "") = False Then
                        ' 最後のgameノード
                        navigator.MoveToParent()
                        ' When MoveToNext fails, the navigator stays on the last game element.
                        ' MoveToParent lifts it to the root element, so case 2 appends the new
                        ' game as the root's last child.
                        rtnflg = 2
                    End If
                End If
            Else
                ' gameノードではない
                rtnflg = 3
            End If
        Loop

        Select Case rtnflg
            Case 1  'ノードがある
                ' The appended nodes enter xmlDoc only when the writer is closed, so Close must
                ' run before the document is saved below.
                Dim writer As XmlWriter = navigator.AppendChild()
                writer.WriteStartElement("Track")
                writer.WriteAttributeString("path", Track)
                writer.WriteAttributeString("name", Name)
                writer.WriteEndElement()
                writer.Flush()
                writer.Close()

            Case 2  '該当なし
                Dim writer As XmlWriter = navigator.AppendChild()
                writer.WriteStartElement("game")
                writer.WriteAttributeString("name", Game)
                writer.WriteStartElement("Track")
                writer.WriteAttributeString("path", Track)
                writer.WriteAttributeString("name", Name)
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.Flush()
                writer.Close()
            Case 3

        End Select

        ' navigatorをルートノードへ移動させる
        navigator.MoveToRoot()

        ' XmlWriterの設定をインスタンス
        Dim xws As New XmlWriterSettings()

        ' インデントを有効にする
        xws.Indent = True

        'インデント文字を2つのホワイトスペース文字に設定
        xws.IndentChars = "  "

        ' XML出力
        Using writer As XmlWriter = XmlWriter.Create( _
            Form1.AppConf.ProgPath & "RLC_trackname.xml", xws)
            ' With the navigator at the document root, OuterXml is the whole updated document, and
            ' it replaces the file that was loaded.
            writer.WriteRaw(navigator.OuterXml)
            writer.Flush()
            writer.Close()
        End Using

        Return True

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub Form4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Eventオブジェクトにコースの正式なタイトルを記録
        TrackName.Text = TrackName.Text.Trim(" "c)
        ' FormClosing runs for every close, including through either button, so the trimmed text
        ' is stored even when nothing was written to the file. Only spaces are trimmed, not tabs
        ' or line breaks.
        Form1.Eve.CourseFullName = TrackName.Text

    End Sub

    Private Sub Form4_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TrackName.Select()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TrackName.Text = TrackName.Text.Trim(" "c)
        ' The name is trimmed here because the record is written before FormClosing trims again. A
        ' repeated game and path pair is simply appended as another Track element.
        Add_TrackRecord(Form1.Eve.Title, CodeName.Text, TrackName.Text)
        Me.Close()

    End Sub

End Class
