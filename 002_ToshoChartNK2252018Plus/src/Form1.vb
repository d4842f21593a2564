' Declares the state shared by every part of the chart form. It holds constants naming the data,
' chart-setting, image and text subfolders and the files read from them, and jagged string arrays
' for parsed CSV records. It holds parallel sets of date and value arrays suffixed 1, 2, 4, 8, 16,
' 32, 64, W, M and X, with a saved copy of the X set in the Last fields. The remaining fields keep
' the visible index window, candle width, vertical scaling coefficients, moving-average settings,
' and drag state for memo text and images. Because Form1 is partial, every part of the class can
' read and write these private fields.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text.Encoding

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "クラス変数(フィールド)定義"
    Private clsReadCSV As clsReadcsvfile
    Private csvResourceData_Count As Long
    Private csvReadData_Count As Long

    Private currentDir As String

    ''' <summary>
    ''' Each folder name starts with a backslash, so it can be joined onto a directory path string
    ''' without adding a separator.
    ''' </summary>
    Const readCSVFolderName As String = "\stockdata"
    Const ChartSetFolderName As String = "\chart__set"
    Const imageFolderName As String = "\chart_imagefolder"
    Const textFolderName As String = "\chart_textfolder" '20200318追加
    Const readNewStockDataCSVfileName As String = "nk225from202001.csv"
    Const readCSVfileKitenDate As String = "KitenDate.csv"
    Const CustomColorData As String = "CustomColor.dat"

    ''' <summary>
    ''' This is a jagged array, so each inner string array can have its own length and rows need not
    ''' share a field count.
    ''' </summary>
    Private csvRecords_rStockData()() As String

    'X軸の日付と値
    Private DataDay1_d() As DateTime
    ''' <summary>
    ''' Unlike the one-dimensional date array above it, the values are two-dimensional, so each date
    ''' index can carry several Single values along the second dimension.
    ''' </summary>
    Private DataDay1_v(,) As Single
    Private DataDay1_4honStart As DateTime
    Private DataDay1_s() As Single

    Public kitenDate As DateTime

    Private DataDay1_YearCount As Integer
    ''' <summary>
    ''' The upper bound is 199, so the array holds 200 entries at indexes 0 to 199. Using index 200
    ''' or more throws IndexOutOfRangeException.
    ''' </summary>
    Private DataDay1_EachYearIndex(199) As Integer

    ''' <summary>
    ''' From this set on, the date array is two-dimensional too, unlike DataDay1_d. Each set pairs a
    ''' 2D DateTime array with a 2D Single array and a 1D Single array.
    ''' </summary>
    Private DataDay2_d(,) As DateTime
    Private DataDay2_v(,) As Single
    Private DataDay2_s() As Single
    Private DataDay2_Nokori As Integer

    Private DataDay4_d(,) As DateTime
    Private DataDay4_v(,) As Single
    Private DataDay4_Nokori As Integer
    Private DataDay4_s() As Single

    Private DataDay8_d(,) As DateTime
    Private DataDay8_v(,) As Single
    Private DataDay8_Nokori As Integer
    Private DataDay8_s() As Single

    Private DataDay16_d(,) As DateTime
    Private DataDay16_v(,) As Single
    Private DataDay16_Nokori As Integer
    Private DataDay16_s() As Single

    Private DataDay32_d(,) As DateTime
    Private DataDay32_v(,) As Single
    Private DataDay32_Nokori As Integer
    Private DataDay32_s() As Single

    Private DataDay64_d(,) As DateTime
    Private DataDay64_v(,) As Single
    Private DataDay64_Nokori As Integer
    Private DataDay64_s() As Single

    Private DataDayW_d(,) As DateTime
    Private DataDayW_v(,) As Single
    Private DataDayW_s() As Single

    Private DataDayM_d(,) As DateTime
    Private DataDayM_v(,) As Single
    Private DataDayM_s() As Single

    Private DataProduct As clsDataProduct

    ''' <summary>
    ''' These have the same shapes as the other sets, so any of them can be assigned here. Array
    ''' assignment copies only the reference, so the two fields then share one array.
    ''' </summary>
    Private DataDayX_d(,) As DateTime
    Private DataDayX_v(,) As Single
    Private DataDayX_s() As Single

    Public DataDayXSelectedNo As Integer
    Public DataDayX_Nokori As Integer

    'カレントデータをそっくり記録する変数
    Private LastDataDayX_d(,) As DateTime   'X軸の日付と値
    ''' <summary>
    ''' A snapshot kept here stays independent of DataDayX only if the arrays are copied element by
    ''' element or cloned. Assigning them directly makes both fields point at the same data.
    ''' </summary>
    Private LastDataDayX_v(,) As Single    'Y軸の日付と値
    Private LastDataDayXSelectedNo As Integer

    Private pbw As Single
    Private pbh As Single

    Public ipbw As Integer
    Public ipbh As Integer

    Private Const MARGIN_W As Integer = 60
    Private DekidakaArea_H As Integer

    Public candleW As Integer
    Private displayNmbr As Integer

    ''' <summary>
    ''' These are lists of Object, so their items are untyped and must be cast back to their real
    ''' type when read.
    ''' </summary>
    Public displaydata_DayX As New System.Collections.Generic.List(Of Object)
    Public displaydata_DayXsmpl As New System.Collections.Generic.List(Of Object)
    Public dispInitIndex As Integer
    Public dispFinalIndex As Integer

    'カレントデータをそっくり記録する変数
    Private LastdisplayNmbr As Integer
    Private LastcandleW As Integer
    Private LastdispInitIndex As Integer
    Private LastdispFinalIndex As Integer

    Public moveLR As Integer

    ''' <summary>
    ''' The _v group and the _s group each keep their own maximum, minimum and pair of coefficients,
    ''' so the two value ranges are scaled separately.
    ''' </summary>
    Private max_v_R As Double
    Private min_v_R As Double
    Private coef_v_A As Double
    Private coef_v_B As Double

    Private max_s_R As Double
    Private min_s_R As Double
    Private coef_s_A As Double
    Private coef_s_B As Double

    Private Average As New clsAverage

    Private AverageDisp As New System.Collections.Generic.List(Of Object)
    Private AverageDispBM As New System.Collections.Generic.List(Of Object)
    ''' <summary>
    ''' This starts at 1 instead of the Integer default of 0.
    ''' </summary>
    Private AverageDisp_kind As Integer = 1

    Private Average_Set As New System.Collections.Generic.List(Of Object)
    Private AverageDispSetMode As Integer

    ''' <summary>
    ''' The Label and TextBox arrays are Nothing until Form1_Load creates them, and indexing them
    ''' before then throws NullReferenceException. The form declares ten average labels and text boxes numbered
    ''' 1 to 10, while array indexes start at 0.
    ''' </summary>
    Private AverageSetColorArry(9) As Color

    ''' <summary>
    ''' These arrays get their length when they are created, not at declaration.
    ''' AverageSetColorArry, by contrast, is fixed at ten entries here.
    ''' </summary>
    Private Average_Label As Label()
    Private Average_TextBox As TextBox()

    Private Average_TextBoxChangedFlag As Boolean
    Private Average_LabelColorChangedFlag As Boolean

#Region "線描画用定義"
    Private PTLN As New clsPointLineDraw
#End Region

#Region "txt_Memo_関連定義"
    Private txt_Memo_Contents As String             'Memoデータの文字列
    Private txt_Memo_MovableFlag As Boolean         'ドラッグ中判定
    Private txt_Memo_DragFlag As Boolean            'ドラッグ中判定
    Private txt_Memo_StartPointX As Integer         '移動スタート座標位置 of input text_Memo  'テキストボックスの位置とマウスの相対位置を計算するために必要
    Private txt_Memo_StartPointY As Integer         '移動スタート座標位置 of input text_Memo  'テキストボックスの位置とマウスの相対位置を計算するために必要

    Private txt_Memo_X As Integer
    Private txt_Memo_Y As Integer
#End Region

#Region "メモ画像データ関連定義"
    ''' <summary>
    ''' This is a non-generic ArrayList, so its elements come back as Object and must be cast.
    ''' </summary>
    Private MemoGazou_ArrayList As New System.Collections.ArrayList

    Public MemoGazouSelectedNo As Integer

    Private MemoGazouDrawFlag As Boolean

    Private MemoGazou_MouseDown_X As Integer
    Private MemoGazou_MouseDown_Y As Integer
    Private MemoGazou_MouseMove_X As Integer
    Private MemoGazou_MouseMove_Y As Integer

    Private MemoGazouDragFlag As Boolean

#End Region

    '西暦対応の直前の年機能用
    Private csvRecords_rSeirekitaiou()() As String
    Private csvRecords_Gengo()() As String
    Private NewGengo As String

    '起点日データ用csvでファイル読み込む
    Private csvRecords_KitenDate()() As String

    Private ContextMenuStrip2_closeFlag As Boolean

#End Region

End Class
