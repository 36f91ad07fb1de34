' Declares the main form's controls and the settings, event, series and formatting fields that the
' rest of the form's code shares. Controls are held as WithEvents fields, so handlers in this
' partial class can bind to them with Handles clauses. The constructor calls InitializeComponent
' before any other code touches the controls. Dispose releases the component container along with
' the form itself.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ' メインプログラム

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a different control to one of these WithEvents fields moves any Handles-bound
    ''' handlers to the new instance.
    ''' </summary>
    Friend WithEvents AutoTG As System.Windows.Forms.CheckBox
    Friend WithEvents Input_trackname As System.Windows.Forms.CheckBox
    Friend WithEvents AutoOrder As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents OutXHT As System.Windows.Forms.RadioButton
    Friend WithEvents OutHT4 As System.Windows.Forms.RadioButton
    Friend WithEvents CSS_Check As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents FolderAdd As System.Windows.Forms.Button
    Friend WithEvents EventSort As System.Windows.Forms.Button
    Friend WithEvents AddEvent_Folder_Dialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Load_rfq As System.Windows.Forms.CheckBox
    Friend WithEvents Sector_check As System.Windows.Forms.CheckBox
    Friend WithEvents RemoveDouble As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents QualFileNameBox As System.Windows.Forms.TextBox
    Friend WithEvents RemoveSQLog As System.Windows.Forms.Button
    Friend WithEvents AddSQLog As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PreQualFile As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents RemoveQLog_Race As System.Windows.Forms.Button
    Friend WithEvents ReplayLink As System.Windows.Forms.CheckBox
    Friend WithEvents ReplayFolder_setbutton As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ReplayFolder As System.Windows.Forms.TextBox
    Friend WithEvents ReplayFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Set_EventRule As System.Windows.Forms.Button
    Friend WithEvents EventRule_check As System.Windows.Forms.CheckBox
    Friend WithEvents TotalRound As TextBox
    Friend WithEvents Label19 As Label

    ' 宣言欄
    Public AppConf As New AppSet       ' 設定ファイル用クラスの呼び出し
    ''' <summary>
    ''' Eve and Se start as Nothing, so they must be assigned before use, whereas AppConf is created
    ''' as soon as the form is constructed.
    ''' </summary>
    Public Eve As RaceEvent     ' RaceEvent オブジェクトの宣言
    Public Se As Series         ' series オブジェクトの宣言
    ''' <summary>
    ''' Because this comes from the platform, built paths use a backslash on Windows and a slash
    ''' elsewhere.
    ''' </summary>
    Public ReadOnly PS As Char = System.IO.Path.DirectorySeparatorChar  ' パスの区切り文字の定義
    Public CR As String = vbCr  ' 改行文字(vbCR)の定義
    Public CSVout As Boolean    ' csv出力有無判定
    Public HT As Integer = 11
    ''' <summary>
    ''' Bounds of 5 and 1 give a 6 by 2 table: GColor(2, 1) holds the third colour for odd-numbered
    ''' names and GColor(2, 0) the third for even ones.
    ''' </summary>
    Public GColor(5, 1) As Integer  ' グラフカラーを筆頭0で定義(1:奇数車両名 / 0 偶数車両名)

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call rather than from a finalizer,
        ' and only if one was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' there is no container.
        MyBase.Dispose(disposing)
    End Sub
End Class
