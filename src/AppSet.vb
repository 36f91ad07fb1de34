''' <summary>
''' Holds application-wide settings: the program's folder, install folders for three games, graph
''' display options and replay export options. Graphcolor pairs a graph title with a text colour
''' value and a background colour value.
''' </summary>
Public Class AppSet
    Public InSeriesTitle As Boolean
    ''' <summary>
    ''' Ends with a directory separator, so a file name can be appended directly.
    ''' </summary>
    Public ReadOnly ProgPath As String = My.Application.Info.DirectoryPath & System.IO.Path.DirectorySeparatorChar
    Public ReadOnly Property XP() As Boolean          '♫XP専用
        Get
            Dim os As System.OperatingSystem = Environment.OSVersion
            ' True for NT version 5.1 or any later one, not only 5.1. For example, 5.0 gives
            ' False, while 5.1 and 6.1 both give True.
            If (os.Platform = PlatformID.Win32NT And (os.Version.Major >= 6 Or (os.Version.Major = 5 And os.Version.Minor >= 1))) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Graph_Transparent As Boolean          '♫順位変動グラフ背景透過
    Public TDG_VMode As Integer             '♫TimeDrivenグラフMODE
    Public Graph_color As List(Of Graphcolor)          '♫グラフカスタム色
    Public GamePath_GTR As String
    Public GamePath_GTL As String
    Public GamePath_GTR2 As String

    Public AddReplayLink As Boolean                 'リプレイデータリンクをCSVに追加
    Public ReplayFolder As String                   'リプレイデータの出力先
End Class

Public Class Graphcolor
    Public Title As String              'グラフ呼称
    Public LetterColor As UInteger              '文字色
    Public BackColor As UInteger          'グラフ背景色
End Class
