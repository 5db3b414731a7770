' Declares the designer half of a Windows Forms trend window: its buttons, combo boxes, date
' picker, text boxes, file and print dialogs, menu items, a drawing timer and panels. All of these
' are held WithEvents, so handlers elsewhere in the class can attach to them with Handles clauses.
' It also holds state shared by the rest of the form: a worker-class instance and a Thread field
' each for data saving and for measurement, an error-message form, the graph start time and a main
' control. A gdi32 BitBlt declaration, its copy raster code and a public Bitmap field support
' copying drawn images between device contexts.
Imports System.Threading
Imports MainControl.uMainControl
Imports MainControl.AiMonitorParamters
Imports MainControl.BoardParamters
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on the explicit Dispose(True) path, not from
            ' the finalizer; components stays Nothing when the designer added no non-visual
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windowsフォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The buttons are WithEvents, so their Click handlers can be wired with Handles clauses in the
    ''' other part of this partial class.
    ''' </summary>
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnClip As System.Windows.Forms.Button
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    ''' <summary>
    ''' The date picker and the interval, hour and minute combo boxes are WithEvents, so changes to
    ''' their values can be handled elsewhere in the class.
    ''' </summary>
    Friend WithEvents cboXInterval As System.Windows.Forms.ComboBox
    Friend WithEvents dteDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboHour As System.Windows.Forms.ComboBox
    Friend WithEvents cboMin As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The dialogs are only declared here; they are created and shown elsewhere.
    ''' </summary>
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents mnuClip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPeriod As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick event runs on the UI thread and can touch
    ''' controls directly.
    ''' </summary>
    Friend WithEvents tmrDraw As System.Windows.Forms.Timer
    Friend WithEvents pnlToolBar1 As System.Windows.Forms.Panel
    Friend WithEvents txtSTP As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPA As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAdr As System.Windows.Forms.TextBox
    Friend WithEvents pnlBase As System.Windows.Forms.Panel

    ''' <summary>
    ''' These are WithEvents buttons like the ones above, declared separately from the main group.
    ''' </summary>
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button

#Region "　定数　"

#End Region
#Region "　変数　"
    ''' <summary>スレッドクラスのインスタンス</summary>
    Private mTDataSaveClass As mThreadDataSave


    ''' <summary>スレッド</summary>
    Private mTDataSave As Thread

    ''' <summary>スレッドクラスのインスタンス</summary>
    Private mTMeasureClass As mThreadMeasure


    ''' <summary>スレッド</summary>
    Private mTMeasure As Thread




    ''' <summary>外部機器異常メッセージ</summary>
    Private WithEvents mfrmErrorMsg As fWndErrorMsg



    ''' <summary>グラフスタート時刻</summary>
    Private mdteGraphStartTime As Date





#End Region
#Region "　プロパティー　"
    ''' <summary>
    ''' Because this field is WithEvents, methods with Handles mctrlMain clauses are attached to
    ''' whatever control is assigned to it and detached from the previous one.
    ''' </summary>
    Private WithEvents mctrlMain As MainControl.uMainControl

#End Region
#Region "　関数（Win32API）　"
    ''' <summary>
    ''' 描画方法
    ''' </summary>
    Private Const SRCCOPY As Integer = 13369376


    ''' <summary>
    ''' ビットmapファイルから画像を転送します
    ''' </summary>
    ''' <param name="hdcDest">転送先デバイスコンテキストのハンドル</param>
    ''' <param name="nXDest">転送先長方形の左上隅の x 座標</param>
    ''' <param name="nYDest">転送先長方形の左上隅の y 座標</param>
    ''' <param name="nWidth">転送先長方形の幅</param>
    ''' <param name="nHeight">転送先長方形の高さ</param>
    ''' <param name="hdcSrc">転送元デバイスコンテキストのハンドル</param>
    ''' <param name="nXSrc">転送元長方形の左上隅の x 座標</param>
    ''' <param name="nYSrc">転送元長方形の左上隅の y 座標</param>
    ''' <param name="dwRop">ラスタオペレーションコード</param>
    ''' <returns>成功した場合 True が返ります</returns>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" _
        (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, _
        ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) _
        As Boolean
#End Region




    ''' <summary>画像</summary>
    Public bitmapImage As Bitmap

End Class
