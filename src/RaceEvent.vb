''' <summary>
''' Holds one race read from log files: file names, lap and entry counts, start time, game title,
''' track data, realism rates, and the list of Person entries with position lists. CSSName and
''' RateMechFail_s turn stored values into output strings, and CourseFile derives the track's short
''' name.
''' </summary>
Public Class RaceEvent
    Public FileName As String           '決勝.LOGファイル名（フルパス）
    Public FileNameQual As String           '予選.LOGファイル名
    Public OutName As String                'CSV/HTML出力ファイル名（拡張子なし）
    Public Lap As Integer               '周回数
    Public StartDate As Date                '開始日時
    Public MasterDate As DateTime               '順位変動時系列グラフ中身用時間
    Public Entry As Integer             '出走数
    Public Title As String              'ゲームタイトル
    Public MODName As String                'MOD名
    Public TrackLength As Decimal                'サーキット全長
    Public Qual As Boolean                  '予選アリならTrue
    Public FakeQual As Boolean           '扱い上の予選アリはTrue
    Public Difference As Decimal                    '予選決勝間のタイム短縮

    Private CourseFileName As String          '.TRKファイル名
    Public CourseDiscName As String              '.TRKファイル名
    Public CourseFullName As String

    ''' <summary>
    ''' Pl and the position lists are not created here and stay Nothing until assigned.
    ''' </summary>
    Public Pl As List(Of Person)           '参加者リスト
    Public NameList As List(Of String)              'シリーズ中0～17位ドライバー名
    Public PosQual As List(Of Integer)
    Public PosStart As List(Of Integer)
    Public PosFinish As List(Of Integer)
    Public PosBestlap As List(Of Integer)

    Public ReadOnly Property CSSName As String          '♫CSS名
        Get
            ' Matches the exact title strings; any other title falls back to the same stylesheet
            ' as GTR.
            Select Case Title
                Case "GTR"
                    Return "result_gtr.css"
                Case "GTR2"
                    Return "result_gtr2.css"
                Case "GT Legends"
                    Return "result_gtl.css"
                Case "Race"
                    Return "result_race.css"
                Case "rFactor"
                    Return "result_rf.css"
                Case "RACE 07"
                    Return "result_race07.css"
                Case Else
                    Return "result_gtr.css"
            End Select
        End Get
    End Property
    Public RateDamage As UInteger
    Public RateTire As UInteger
    Public RateFuel As UInteger
    Public RateMechFail As UInteger                  '機械的故障
    Public ReadOnly Property RateMechFail_s As String
        Get
            ' Only 0, 1 and 2 map to labels; any other value gives unknown.
            Select Case RateMechFail
                Case 0
                    Return "None"
                Case 1
                    Return "Normal"
                Case 2
                    Return "Time Scaled"
                Case Else
                    Return "unknown"
            End Select
        End Get
    End Property
    Public WriteOnly Property CourseFile As String          '♫.TRKファイル名
        Set(ByVal value As String)
            CourseFileName = value
            ' Keeps the full name privately and publishes only the name without its folder or
            ' extension, so C:\Tracks\Monza.trk gives Monza. The property cannot be read back.
            CourseDiscName = System.IO.Path.GetFileNameWithoutExtension(CourseFileName)
        End Set
    End Property


End Class
