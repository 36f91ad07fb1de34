''' <summary>
''' Holds a championship and its results: round number, output location, the point table, the final
''' and qualifying log names with per-log point rules, the parsed RaceEvent list, and tallies per
''' driver (SeriesPlayer) and per car (CarSelect). Apart from SeriesPlayer.NameSafe these classes
''' are plain fields with no logic, so every list must be created and filled by the caller.
''' </summary>
Public Class Series
    Public Round As Integer            'その大会は何ラウンド目か
    Public FileName As String           'シリーズファイル名
    Public Title As String              'シリーズ名
    Public OutFolder As String      '書き出し先フォルダ
    Public OutFileName As String        '書き出しファイル名（拡張子なし）
    ''' <summary>
    ''' New Integer(17) takes an upper bound, giving 18 slots, indexes 0 to 17, each starting at 0.
    ''' </summary>
    Public Point() As Integer = New Integer(17) {}  '各順位に与えられるポイント
    Public PointforRetire As Boolean     'リタイア者にポイント付加
    Public LogName As List(Of String)               'シリーズ中ログファイル（決勝）名リスト
    Public LogNameQual As List(Of String)               'シリーズ中ログファイル（予選）名リスト
    Public LogPointRule As List(Of String)            'シリーズ中ログファイルの任意ポイント設定リスト
    Public UseSpecialPoint As Boolean            '任意ポイントを使用するならTRUE
    Public Race As List(Of RaceEvent)               'シリーズレースデータ一覧
    Public Pl_num As Integer             'シリーズドライバー数
    Public Player As List(Of SeriesPlayer)     'シリーズドライバーデータ
    Public PlayerList As List(Of String)            'ドライバー順選択リスト
    Public Car As List(Of CarSelect)          'シリーズ車両集計データ
    Public CarName As List(Of String)               '車両集計車両名リスト
End Class

Public Class SeriesPlayer
    Public Name As String               'Player名
    Public ReadOnly Property NameSafe As String             '♫HTML向け
        Get
            ' Same escaping as Person.NameSafe: <, > and double quote become entities, and a
            ' Nothing Name throws.
            Dim outstr As String = Name
            outstr = outstr.Replace("<", "&lt;")
            outstr = outstr.Replace(">", "&gt;")
            outstr = outstr.Replace("""", "&quot;")
            Return outstr
        End Get
    End Property

    Public Num_Part As UInteger               '参加回数集計（予選出走数）
    Public Num_Finish As UInteger               '決勝完走回数集計（リタイア除く）
    Public Num_Lap As UInteger          '周回数集計（予選含）
    Public Num_FullLap As UInteger      '全周回数集計（※全周=サーキット全長x1.0965以上）
    Public Race_High As UInteger                '過去最高順位
    Public Race_Total As UInteger           '決勝順位加算
    Public Race_Total_Noretire As UInteger              '決勝順位加算（リタイア除く）
    ''' <summary>
    ''' Point and Win hold one entry per round and stay Nothing until assigned.
    ''' </summary>
    Public Point As List(Of Integer)                    '各戦得点表示用
    Public Win As List(Of Boolean)                  '各戦優勝者
    Public Qual_High As UInteger                '過去最高予選順位
    Public Qual_Total As UInteger           '予選順位加算
    Public AG_Pole As UInteger              '全戦ポールポジション獲得数
    Public AG_Win As UInteger
    Public AG_Top3 As UInteger          '全戦3位以内獲得数
    Public AG_Fastest As UInteger           '全戦ファステストラップ獲得数
    Public RunLength As Decimal               'シリーズ総走行距離メートル
End Class

Public Class CarSelect
    Public Name As String               '車両名（RaceEventのCarNameと一致）
    Public Num_Select As UInteger          '選択該当数
    Public Num_GetPoint As UInteger            '得点者該当数
End Class
