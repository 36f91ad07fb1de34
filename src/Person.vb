''' <summary>
''' Holds one driver's entry in a single race: identity, car and team, per-lap and per-sector time
''' lists, totals, penalties, and the positions reached in qualifying, at the start, at the finish
''' and in the best-lap ranking. NameSafe is the only computed member.
''' </summary>
Public Class Person
    Public ID As Integer                '♫ドライバーID
    Public Name As String           '♫ドライバー名
    Public CarName As String            '♫車名/短
    Public CarFullName As String        '♫車名/正式
    Public Team As String           '♫チーム名

    Public ReadOnly Property NameSafe As String             '♫HTML向け
        Get
            ' Replaces <, > and double quotes with HTML entities in that order, so A<B> becomes
            ' A&lt;B&gt;. Name must not be Nothing, or Replace throws.
            Dim outstr As String = Name
            outstr = outstr.Replace("<", "&lt;")
            outstr = outstr.Replace(">", "&gt;")
            outstr = outstr.Replace("""", "&quot;")
            Return outstr
        End Get
    End Property
    Public CarNumber As String          '♫ゼッケン
    ''' <summary>
    ''' None of the list fields are created here, so each stays Nothing until assigned.
    ''' </summary>
    Public LapTime As List(Of Decimal)  '♫ラップタイム全て
    Public TimeS1 As List(Of Decimal)           'セクタータイム一覧
    Public TimeS2 As List(Of Decimal)
    Public TimeS3 As List(Of Decimal)
    Public TimeTable As List(Of Decimal)                '全周ラップ分のタイム一覧
    Public Shortcut As List(Of Boolean)           '全周ラップ分のショートカット
    Public PitStop As List(Of Boolean)          '全周ラップ分のピットストップの有無
    Public GrayTime As List(Of Boolean)             '全周ラップ分のグレータイム
    Public RaceTime As Decimal                '総走行時間
    Public BestTime As Decimal             '♫決勝ベストラップ
    Public BestLapNum As Integer            'ベストラップのラップ数
    Public BestS1 As Integer             '♫決勝ベストS1
    Public BestS2 As Integer             '♫決勝ベストS2
    Public BestS3 As Integer             '♫決勝ベストS3
    Public QualTime As UInteger                 '♫予選タイム
    Public Run As Integer               '♫決勝完走周回数
    Public Penalty As Integer               '♫ペナルティ秒数
    Public PMass As Integer             '決勝ペナウェイト
    Public PMassQ As Integer            '予選ペナウェイト
    Public PosQual As Integer               '♫予選結果順位
    Public PosStart As Integer              '♫決勝開始順位
    Public PosFinish As Integer             '♫決勝結果順位
    Public PosBestlap As Integer            '♫ベストラップ順位
    Public Retire As String             '決勝リタイア理由（空文字=完走）
End Class
