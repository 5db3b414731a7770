' Bilingual caption and title tables for a program-settings form, plus handlers that forward
' Enabled changes and keep the form maximized. The two-dimensional tables use row 0 for Japanese
' and row 1 for English, and each column lines up with the same index in a one-dimensional caption
' array. The constructor builds the designer controls and then calls InitControl.
Imports Rs232cControl.cEvent
Imports SystemDef.CSysDef
Imports SystemDef.CSysParam
Imports SystemDef.CSysPicture


Namespace AppExe
Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

#Region "コントロール"
#End Region

#Region "定数"
    ''' <summary>
    ''' Row picks the language and column picks one of five run modes, so gstrRunMode(1, 4) gives
    ''' "5:Run program".
    ''' </summary>
    Public gstrRunMode(,) As String = _
          {{"1:定値運転", "2:自動入り運転", "3:自動切り運転", "4:自動入り切り運転", "5:プログラム運転"}, _
           {"1:Fixed value", "2:Auto start", "3:Auto stop", "4:Auto start and stop", "5:Run program"}} '送風機モード
    ''' <summary>
    ''' Six captions, one for each of the six columns of mstrTitle, so caption i pairs with
    ''' mstrTitle(lang, i).
    ''' </summary>
    Public mstrCaption() As String _
        = New String() {"PROG", "Sv01", "t Str", "t StP", "rEP", "WAIt"}
    Public mstrTitle(,) As String _
        = {{"運転選択", "設定温度", "自動入り時間", "自動切り時間", "実行回数設定", "ｳｪｲﾄｿﾞｰﾝ"}, _
           {"Run mode select", "Temp setting", "Auto start time", "Auto stop time", "Run times", "Wait zone"}}

    ''' <summary>
    ''' Three captions aligned with mstrTitleProg's three columns; mstrCaptionPattProg pairs with
    ''' mstrTitlePattProg the same way.
    ''' </summary>
    Public mstrCaptionProg() As String _
        = New String() {"PAtt", "rPM", "E on"}
    Public mstrTitleProg(,) As String _
        = {{"ﾊﾟﾀｰﾝ番号", "ﾘﾝｸ実行回数", "ﾊﾟﾀｰﾝｴﾝﾄﾞ時間(時：分)"}, _
           {"Pattern No.", "Link run times", "End time(hour:minute)"}}
    Public mstrCaptionPattProg() As String _
        = New String() {" W", "rP_n", "rPPn"}
    Public mstrTitlePattProg(,) As String _
        = {{"ｳｪｲﾄ機能", "実行回数", "ﾘﾝｸ先ﾊﾟﾀｰﾝ番号"}, _
           {"Wait setting", "Run times", "Link pattern No."}}

    Public mstrStepTitle(,) As String _
        = {{"設定温度", "設定時間(時：分)", "設定時間", "ﾀｲﾑｼｸﾞﾅﾙ機能1", "ﾀｲﾑｼｸﾞﾅﾙ機能2"}, _
           {"Temp setting", "Time setting(hour : minute)", "Time setting", "Timer signal1", "Timer signal2"}}
    ''' <summary>
    ''' Two entries, in the same Japanese/English order as the table rows; mstrStepBlindTitle and
    ''' mstrFormCaption follow that order too.
    ''' </summary>
    Public mstrUnit() As String = _
          {"[°C]", "[C]"}
    Public mstrStepBlindTitle() As String = _
        {"ﾌﾞﾗｲﾝﾄﾞ", "Blind"}

    Public mstrFormCaption() As String = _
          {"プログラム", "Program"}

#End Region

#Region "メンバー定数"
    Private mblnInitialize As Boolean = True            '初期状態
#End Region

#Region "メンバー変数"
    Private WithEvents mctrlMain As MainControl.uMainControl
    Private WithEvents mclsLimitParam As cLimitParam
    Private WithEvents mclsTypeParam As cTypeParam
    ''' <summary>
    ''' Assigning Nothing to an Integer yields 0, so this starts at zero.
    ''' </summary>
    Private mintErrStepData As Integer = Nothing
#End Region

#Region "コンストラクタ"
    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        '--<< デザイン >>--
        InitializeComponent()
        InitControl()
    End Sub
#End Region

#Region "イベント処理"
    Private Sub fWndProg_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Passes the form's own Enabled changes on to ControlEnabled. Under Mono a message box
        ' disables the main window, and that change reaches this form through its parent; passed on,
        ' it would become the form's own (ControlEnabled sets Me.Enabled) and outlast the box.
        If Me.Parent Is Nothing OrElse Me.Parent.Enabled Then ControlEnabled = Me.Enabled
    End Sub

    Private Sub fWndProg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Any size change, such as a restore, resets WindowState, so the form stays maximized.
    ''' </summary>
    Private Sub fWndProg_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '最大化
        Me.WindowState = FormWindowState.Maximized
    End Sub
#End Region

End Class
End Namespace
