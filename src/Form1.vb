' Holds the main form's shared state: the map table and its undo snapshots, the accelerator-pump
' table, the positions and sizes of the child windows, live monitor readings, serial-port handles
' and buffers, and the metadata saved with each file. Nearly all fields are Public, so other forms
' and modules read and write them directly, and nothing here guards against concurrent access.
' Dispose frees the designer's component container and then the base form. The constructor runs
' InitializeComponent first, so the WithEvents controls exist before any other code in the form
' uses them.
Imports System.IO.Ports
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' window handle is still released.
        Try
            ' When disposing is False, managed objects must not be touched, so the container is
            ' skipped. When the designer added no components, components stays Nothing and there
            ' is nothing to free.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive this control's events. Assigning a new
    ''' object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents AccelPumpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConnectToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FilenameToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DateToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TitleToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CommentToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LayoutResetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FullToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents IgnitionToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FuelAdjMAPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FuelInjectionMAPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IgnitionMAPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' A Windows.Forms Timer raises Tick on the UI thread, so its handlers can touch controls and
    ''' the Public fields without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents UndoUToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplacerSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents VVASettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel6 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LoopbackSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mruList As BrariLio.MRUMenu

    '--------------------------------------------------------
    '■マップ関連
    '--------------------------------------------------------

    'メインマップの変数
    Public adjtabledata(,) As Single                    'マップの数値
    ''' <summary>
    ''' Jagged array whose elements are whole 2-D tables, one per undo step. It is Nothing until it
    ''' is sized with ReDim, so it cannot be indexed before that.
    ''' </summary>
    Public adjtableundo()(,) As Single                  'マップのUndo数値
    ''' <summary>
    ''' Both counters start at 0, so the form opens with nothing to undo or redo.
    ''' </summary>
    Public adjUndoHistory As Integer = 0                'マップのUndo履歴数
    Public adjRedoHistory As Integer = 0                'マップのRedo履歴数
    Public accelpumpdata(,) As Single                   '加速ポンプの数値
    Public InitFlag As Boolean = False                  'マップ初期化フラグ
    Public filename As String                           '保存ファイル名
    Public fullpathname As String                       '保存ファイル名フルパス
    Public title As String                              '保存タイトル
    Public comment As String                            '保存コメント
    Public newdate As String                            '保存時間(新)
    Public savedate As String                           '保存時間(前)
    Public version As String                            'マップバージョン
    Public model As String                              'マップモデル
    Public datatype As Integer = 0                      'マップデータタイプ
    ''' <summary>
    ''' These form references stay Nothing until a window is created, so callers must test for
    ''' Nothing before using one.
    ''' </summary>
    Public adjtableform As Form2 = Nothing              'マップフォーム
    Public adjgraphform As Form5 = Nothing              'グラフフォーム
    Private panelform As Form3 = Nothing                'パネルフォーム
    Private accelpumpform As Form9 = Nothing            '加速ポンプフォーム
    Public accelpumpmenuform As Form11 = Nothing        '加速ポンプのメニューフォーム
    Public adjtableSaveFlag As Boolean = False          'マップ保存フラグ
    ''' <summary>
    ''' Each child window has its own x, y, width and height fields, so a window can be put back
    ''' where it was. The pump menu window keeps only x and y.
    ''' </summary>
    Public adjtableform_x As Integer                    'マップフォームのX座標
    Public adjtableform_y As Integer                    'マップフォームのY座標
    Public adjtableform_w As Integer                    'マップフォームの幅
    Public adjtableform_h As Integer                    'マップフォームの高さ
    Public adjgraphform_x As Integer                    'グラフフォームのX座標
    Public adjgraphform_y As Integer                    'グラフフォームのY座標
    Public adjgraphform_w As Integer                    'グラフフォームの幅
    Public adjgraphform_h As Integer                    'グラフフォームの高さ
    Public panelform_x As Integer                       'パネルフォームのX座標
    Public panelform_y As Integer                       'パネルフォームのY座標
    Public panelform_w As Integer                       'パネルフォームの幅
    Public panelform_h As Integer                       'パネルフォームの高さ
    Public pumpform_x As Integer                        '加速ポンプフォームのX座標
    Public pumpform_y As Integer                        '加速ポンプフォームのY座標
    Public pumpform_w As Integer                        '加速ポンプフォームの幅
    Public pumpform_h As Integer                        '加速ポンプフォームの高さ
    Public pumpmenuform_x As Integer                    '加速ポンプメニューフォームのX座標
    Public pumpmenuform_y As Integer                    '加速ポンプメニューフォームのY座標


    '--------------------------------------------------------
    '■リアルタイムモニタ
    '--------------------------------------------------------

    Public nowstatus As Integer = 0
    ''' <summary>
    ''' revlimit starts at 10000 and the other readings start at 0. nowtemp starts at 3270 instead.
    ''' </summary>
    Public revlimit As Integer = 10000
    Public nowrpm As Integer = 0
    Public nowtps As Integer = 0
    Public nowtemp As Integer = 3270
    Public nowfueladd As Integer = 0
    Public nowfuelfull As Integer = 0
    Public nowigniter As Integer = 0
    Public nowEcuInjecterOn As Integer = 0
    Public nowECUigniter As Integer = 0
    Public nowAccelPump As Integer = 0
    Public nowRate As Integer = 0

    '--------------------------------------------------------
    '■シリアル通信用の変数
    '--------------------------------------------------------
    Public hComm As Integer
    ''' <summary>
    ''' At class level, Dim declares Private fields, so these three structures are reachable only
    ''' from this class. The other serial fields are Public.
    ''' </summary>
    Dim stDCB As DCB
    Dim timeOut As COMMTIMEOUTS
    Public wDATA As String
    ''' <summary>
    ''' VB array bounds give the upper index, so rDATA(100) and rDATA_check(100) each hold 101
    ''' bytes, indices 0 to 100. Reading past index 100 throws IndexOutOfRangeException.
    ''' </summary>
    Public rDATA(100) As Byte
    Public rDATA_check(100) As Byte
    Public dLen As Integer
    Public wLen As Integer
    Public rLen As Integer
    Public bRet As Boolean
    Public errno As Integer
    Dim stCOMSTAT As COMSTAT
    Public CommName As String = "" 'コム番号
    ''' <summary>
    ''' This Private Const is fixed at compile time and can be used only inside this class.
    ''' </summary>
    Private Const COMM_TIMEOUT As Integer = 100
    ''' <summary>
    ''' The dictionary is created when the field is initialised, so it is empty but never Nothing.
    ''' Calling Add with a key that is already present throws ArgumentException.
    ''' </summary>
    Public PortsTable As Dictionary(Of String, String) = New Dictionary(Of String, String)

    '--------------------------------------------------------
    '■ENIGMAのソケット
    '--------------------------------------------------------
    Public socketNo As Integer = 0


    '--------------------------------------------------------
    '■保存用変数
    '--------------------------------------------------------
    '4K Enigma
    Public password As String = "                " '15文字+0x00の16byte 記録時すべてのバイトにデフォルトでは0x20(半角SP)が入っており押されたキーに応じて書き換えられる
    ''' <summary>
    ''' Starts as an empty String rather than Nothing, so string methods can be called on it before
    ''' it is first assigned.
    ''' </summary>
    Public enigmaVersion As String = ""

    Public programdate As String

    ''' <summary>
    ''' readTemp(2048) holds 2049 bytes, indices 0 to 2048. status_split(16) holds 17 strings, and
    ''' each one stays Nothing until it is assigned.
    ''' </summary>
    Public readTemp(2048) As Byte
    Public status_split(16) As String


    '--------------------------------------------------------
    '■フラグ
    '--------------------------------------------------------
    '送信中か
    Public commBusy As Boolean = False

    '通信中か
    Public commUse As Boolean = False

    '通信データOK
    Public commOK As Boolean = False

    '加速ポンプのスイッチ
    Public accelpumpSwitch As Boolean = False

    '加速ポンプの間隔
    Public accelpumpBetween As Single = 0.5

    '加速ポンプ保存フラグ
    Public accelpumpSaveFlag As Boolean = False
    ''' <summary>
    ''' These fields match the map's save fields one for one. Here the data type is a String, while
    ''' the map's datatype is an Integer, so moving a value between them needs a conversion.
    ''' </summary>
    Public accelpumpfilename As String                  '保存ファイル名
    Public accelpumpfullpathname As String              '保存ファイル名フルパス
    Public accelpumpnewdate As String                   '保存時間(新)
    Public accelpumpsavedate As String                  '保存時間(前)
    Public accelpumpVersion As String                   'バージョン情報
    Public accelpumpmodel As String                     'モデル情報
    Public accelpumptitle As String                     '保存タイトル
    Public accelpumpcomment As String                   '保存コメント
    Public accelpumpdatatype As String                  'データタイプ


    '--------------------------------------------------------
    '■monitor
    '--------------------------------------------------------
    Public monitor_total(28, 21) As Decimal             'リアルタイムモニタの合計値用変数
    ''' <summary>
    ''' It has the same 29 by 22 shape as monitor_total (indices 0 to 28 and 0 to 21, 638 cells), so
    ''' one index pair addresses matching cells in both arrays. Because it is UInt64, a count cannot
    ''' go below zero; subtracting from 0 raises OverflowException.
    ''' </summary>
    Public monitor_count(28, 21) As UInt64              'リアルタイムモニタの標本回数記録用

    ''' <summary>
    ''' InitializeComponent must run before anything touches the controls. Until it runs, every
    ''' WithEvents control field is still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
