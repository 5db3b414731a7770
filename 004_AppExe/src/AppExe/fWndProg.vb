' Declares the designer-side half of a Windows Forms program-editing window: its child controls, a
' few constants and arrays that group edit controls. Dispose releases the designer's component
' container before the base form. Two grids, dgdStep and dgdBlind, each carry one text column and
' two combo-box columns, while tab pages and numbered uEditIfControl fields hold values. Constants
' set the highest run mode at 4, the grid row used for blanking at 0, and separate endless
' sampling-time strings for sending and for receiving.
Imports SystemDef.cDef
Imports Rs232cControl
Imports EditIfControl
Imports System.Windows.Forms.DataGridViewComboBoxColumn
Imports System.Runtime.CompilerServices
Imports System.ComponentModel


Namespace AppExe
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form release its handle and child controls even if disposing
        ' the component container throws.
        Try
            ' When disposing is False, as on the finalizer path, managed components are left
            ' alone; components stays Nothing if the designer added none, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field here is WithEvents, so handlers in the class can attach through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents grpBase As System.Windows.Forms.GroupBox

    Friend WithEvents ctrlFunction As uFunctionControl

    Friend WithEvents pnlBase As System.Windows.Forms.Panel

    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    Friend WithEvents gBoxProgram As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPattern As System.Windows.Forms.Panel
    ''' <summary>
    ''' Step grid, with one text column followed by two combo-box columns.
    ''' </summary>
    Friend WithEvents dgdStep As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' Blind grid, with the same column layout as the step grid.
    ''' </summary>
    Friend WithEvents dgdBlind As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents tabPattern As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Edit controls are named by a numeric suffix, and three-digit names such as 031, 041 and 051
    ''' sit beside 03, 04 and 05; the declaration order does not follow the numbering.
    ''' </summary>
    Friend WithEvents ctrlValue00 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue03 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue02 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue01 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue04 As EditIfControl.uEditIfControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents gBoxMode As System.Windows.Forms.GroupBox
    Friend WithEvents ctrlValueRunMode As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue05 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue051 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue041 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue08 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue07 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue10 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue09 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue06 As EditIfControl.uEditIfControl
    Friend WithEvents ctrlValue031 As EditIfControl.uEditIfControl

#Region "定数定義"
   '最大実行モード値
   Private Const MAX_RUNMODE As Integer = 4
   'Step/Other のdgd Index 行（ブランキング）
   Private Const IDX_ROW_BLIND As Integer = 0
   '設定サンプリング時間（エンドレス）
    Private Const SEND_SETTIME_ENDLESS As String = "09960"
   '受信サンプリング時間（エンドレス）
    Private Const RECEIVE_SETTIME_ENDLESS As String = "10000"

    '未設定値表示文字(-)
   Private Const NOT_SETVALUE As String = "-"
#End Region

    ''' <summary>
    ''' Holds the program setting for the window; nothing in this file assigns it.
    ''' </summary>
    Private mProgramSetting As PROGRAM_SETTING

    'Blindタイトルでも使うので不要。grid.texts を表示テキストとして使用

   'Form caption 
   '一度だけの初期化済みフラグ
   '実行エラー時のステップパラメータ
#Region "インスタンス定義"
   ''' <summary>
   ''' None of these four arrays is allocated in this file, so each stays Nothing until it is
   ''' assigned and must not be indexed before then.
   ''' </summary>
   Private mctrlValue() As uEditIfControl                     '' Program data (nonSoft page data)
   Private mctrlValueProg() As uEditIfControl                 '' Program data (Soft page data = nonSoft page data)
   Private mctrlValuePattProg() As uEditIfControl             '' Program data (Pattern data) 
   Private mctrlValueBlindPattProg() As uEditIfControl        '' Program data (Pattern data for Blind) 

   '登録パラメータ範囲

#End Region

End Class
End Namespace
