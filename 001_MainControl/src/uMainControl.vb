' Runs a serial-connected controller through ctrlRs232c as one state machine. mintMainStatus names
' the active sequence, and starters normally refuse to begin unless it is Idle, so all sequences
' can share mintLoopCount and mintCmdIdx. Each Do* routine bumps its step counter on entry, and
' most steps send one request. The serial control's read, write, NAK, format-error and time-out
' events then call back into the routine for the current state. Steps that need no reply restart
' the one-shot tmrDoKicker, whose tick re-enters that routine, while tmrPooling spaces out polling
' cycles. GetParam chains into GetProgram, and SetParam into SetProgram.
Option Strict On
Option Explicit On

Public Class uMainControl

    ''# [ 定数定義 ]
    Private Const CL_NAK As Integer = 1000000
    ''' <summary>
    ''' Written the same way when a trend read ends in a format error or a response time-out, giving
    ''' "1000001" in that slot.
    ''' </summary>
    Private Const CL_UNCONNECT As Integer = 1000001
    ''' <summary>
    ''' Value held by mintMainStatus. The kicker tick and the response and error handlers switch on
    ''' it to choose which routine gets the next step. The tick ignores Idle, InitWork, AtStart,
    ''' AtStop, RunStart, RunStop and RunStartStopInTrend, which advance only through the handlers.
    ''' </summary>
    Private Enum MAIN_STATE
        Idle
        Pooling
        GetParam
        SetParam
        InitWork
        AtStart
        AtStop
        Backup
        Initialize
        ReadType
        GetTrend
        GetProgram
        SetProgram
        SetProgramPattInfo
        ReadMakerSetting
        RunStart
        RunStop
        RunStartStopInTrend

    End Enum

    ''# [ メンバー変数宣言 ] -----------------------------------------------------------
    Private intLmtIdx As Integer = 0
    Private mintPassEnabled As Integer = 0
    ''' <summary>
    ''' Six slots, indexes 0 to 5. InitPoolingData resets each to "-1" when the control starts, when
    ''' polling is switched on and when an error aborts a sequence.
    ''' </summary>
    Private mstrPoolingData(5) As String            ''# ポーリングターゲット
    ''' <summary>
    ''' Reply buffer shared by two sequences. GetParam sizes it to one entry per send command and
    ''' GetTrend to one entry per trend command, so starting either discards the other's results.
    ''' GetTrendData hands out this same array.
    ''' </summary>
    Private mstrReadData() As String                ''# 受信データ格納用
    ''' <summary>
    ''' The one running sequence. Every Do* routine returns at once when the state no longer
    ''' matches. That is how ExecCancel, StopTrend, PoolingEnabled = False and the error handlers
    ''' end a sequence mid-way.
    ''' </summary>
    Private mintMainStatus As MAIN_STATE            ''# 動作ステータス
    ''' <summary>
    ''' Pending RUN/STO request, set through RunStartStopStatus. The trend loop acts on RUN or STOP
    ''' after reading STP, and step 10 puts it back to NON_SET so it is sent once.
    ''' </summary>
    Private mblnRunStatusInTrend As SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS
    Private mblnCtrlEnabled As Boolean              ''# ダイアログコントロールの有効・無効を示すフラグ
    Private mintOsLanguage As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE

    ''' <summary>
    ''' Counts the NAK resend rounds SetParam has started. Once it is above zero, any further NAK on
    ''' a deferrable command asks the user instead of being deferred again.
    ''' </summary>
    Private mintRetry As Integer                    ''# リトライリクエスト数
    Private mintMaxRetry As Integer                 ''# 最大リトライ許容数
    ''' <summary>
    ''' Step of the polling cycle, 1 to 16. Odd steps send, even steps wait for the kicker, and step
    ''' 16 hands over to tmrPooling.
    ''' </summary>
    Private mintDoPooling As Integer                ''# ポーリングシーケンスカウンタ
    ''' <summary>
    ''' Step counter for every non-polling sequence. Each Do* routine adds one before its Select, so
    ''' code that wants step N next stores N - 1. Storing 0 restarts at step 1.
    ''' </summary>
    Private mintLoopCount As Integer
    ''' <summary>
    ''' Position in whichever list the running sequence walks: send commands, maker-setting commands
    ''' or trend slots.
    ''' </summary>
    Private mintCmdIdx As Integer                   ''# 処理中のコマンドインデックス
    ''' <summary>
    ''' Incremented when a send is refused. Only DoPooling compares it with ComSettings.intMaxRetry,
    ''' and its even steps clear it.
    ''' </summary>
    Private mintRetryCount As Integer               ''# リトライシーケンスカウンタ ※通信異常確認に利用

    Private mstrSndCmd() As String                  ''# 送信コマンド
    Private mstrSndCaption() As String              ''# キャプション
    Private mstrSetData() As String                 ''# セットデータ格納用
    ''' <summary>
    ''' Taken from the caller by reference in GetParam and SetParam. Changes made here, such as the
    ''' SetParam resend round overwriting it, show up in the caller's array too.
    ''' </summary>
    Private mintExecState() As Integer              ''# 実行対象フラグ Non-Active:0 / Active:1
    ''' <summary>
    ''' GetParam sets 1 for commands it does not read; for the others it uses the device's numeric
    ''' reply. SetParam writes these values back.
    ''' </summary>
    Private mintBlindState() As Integer             ''# ブラインドステータス hide:0 / show:1

    ''' <summary>
    ''' SetParam only: how many times each command drew a first NAK. A 1 marks the command to be
    ''' written again in the resend round at the end of the list.
    ''' </summary>
    Private mintNakState() As Integer               ''# パラメーター処理でNAKを受信した回数
    Private mintInitMode As Integer                 ''# 初期化モード
    Private mstrVersion As String                   ''# バージョン
    ''' <summary>
    ''' Trend read command per slot, paired by index with mintTrendAdr. An empty string skips the
    ''' slot and leaves its reading empty.
    ''' </summary>
    Private mstrTrendCmd() As String                ''# トレンドデータ
    ''' <summary>
    ''' Device address per trend slot. Addresses of 0 or below are skipped when the TTM and  DP
    ''' information is collected.
    ''' </summary>
    Private mintTrendAdr() As Integer
    ''' <summary>
    ''' Address that receives the PT/STP reads and any RUN/STO sent from inside the trend loop.
    ''' </summary>
    Private mintTrendMonitorAdr As Integer
    ''' <summary>
    ''' Per-slot TTM reply (command and data) and numeric  DP reply, reported through
    ''' OnGetTrendInfo.
    ''' </summary>
    Private mudtTrendInfo() As SystemDef.SystemDefWrap.cSystemDef.TrendInfo
    ''' <summary>
    ''' Stays 1 from GetTrend until the first full pass over the trend commands, so OnGetTrendInfo
    ''' fires once per GetTrend.
    ''' </summary>
    Private mintTrendInit As Integer
    ''' <summary>
    ''' Last PT and STP replies. GetTrend seeds both with "1", so a first reply other than "1"
    ''' already raises a change event.
    ''' </summary>
    Private mstrTrendPA As String
    Private mstrTrendStp As String

    ''' <summary>
    ''' GetProgram uses mintPattern and mintStep as 1-based numbers. SetProgram reuses mintStep,
    ''' first as a 0-based pattern index and then as a row index into mstrPrgData.
    ''' </summary>
    Private mintPattern As Integer                  ''# プログラムパターンNO
    Private mintStep As Integer                     ''# プログラムステップNO
    ''' <summary>
    ''' Both maxima are set only when GetParam finishes: 6 patterns, with steps from
    ''' GetStepNumOfOnePattern. Before that they are 0, so GetProgram sizes empty arrays and
    ''' completes on its first call.
    ''' </summary>
    Private mintPatternMax As Integer               ''# プログラムパターンMAX
    Private mintStepMax As Integer                  ''# プログラムステップMAX

    ''' <summary>
    ''' Indexed (pattern - 1, step - 1). GetProgram fills it and hands it out whole in
    ''' OnGetProgramComplete.
    ''' </summary>
    Private mudtStepInfo(,) As SystemDef.SystemDefWrap.cSystemDef.StepInfo
    ''' <summary>
    ''' Indexed by pattern - 1. GetProgram fills it, ProgramPattInfoData replaces it with the
    ''' caller's array rather than a copy, and SetProgram writes back the items whose selection flag
    ''' is 1.
    ''' </summary>
    Private mudtPattInfo() As SystemDef.SystemDefWrap.cSystemDef.PattInfo
    ''' <summary>
    ''' Rows for SetProgram, each at least 12 characters: a 3-character command, a 2-digit pattern,
    ''' a 2-digit step, then 5 data characters.
    ''' </summary>
    Private mstrPrgData() As String

    ''' <summary>
    ''' Maker-setting commands copied from the caller. Replies are stored at the same index in
    ''' mstrMakerSettingData.
    ''' </summary>
    Private mstrMakerSettingCmd() As String
    Private mstrMakerSettingData() As String


    ''# [ プロパティ定義 ]--------------------------------------------------------------
    Public Property CtrlEnabled() As Boolean
        Get
            Return mblnCtrlEnabled
        End Get
        Set(ByVal Value As Boolean)
            mblnCtrlEnabled = Value
            ' The port control may refuse the change. Reading the value back makes this flag
            ' report the state it actually reached, which every starter checks after trying to
            ' enable the port.
            ctrlRs232c.CtrlEnabled(0) = mblnCtrlEnabled
            mblnCtrlEnabled = ctrlRs232c.CtrlEnabled(0)
        End Set
    End Property

    Public Property ComSettings() As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS
        Get
            ' Passes straight through to the serial control. ADDR reads the address from here on
            ' every request, so a change redirects all later traffic.
            Return ctrlRs232c.ComSettings
        End Get
        Set(ByVal Value As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS)
            ctrlRs232c.ComSettings = Value
        End Set
    End Property
    ReadOnly Property ADDR() As Integer
        Get
            ' Address used by every request except trend reads and in-trend RUN/STO.
            Return ctrlRs232c.ComSettings.intAddr
        End Get
    End Property

    ''# 送信コマンドリスト
    Public Property SendCommand() As String()
        Get
            ' Returns the internal array itself, not a copy.
            Return mstrSndCmd
        End Get
        Set(ByVal value() As String)
            ' Nothing is ignored and the old list kept. Otherwise the list is copied, so later
            ' changes to the caller's array do not reach the running sequences.
            If value IsNot Nothing Then
                ReDim mstrSndCmd(0 To value.Length - 1)
                Array.Copy(value, mstrSndCmd, value.Length)
            End If
        End Set
    End Property

    ''# 表示キャプションリスト
    Public Property SendCaption() As String()
        Get
            Return mstrSndCaption
        End Get
        Set(ByVal value() As String)
            ' Copied like SendCommand; Nothing keeps the old captions.
            If value IsNot Nothing Then
                ReDim mstrSndCaption(0 To value.Length - 1)
                Array.Copy(value, mstrSndCaption, value.Length)
            End If
        End Set
    End Property

    ''# プログラムパターン設定データ
    Public Property ProgramPattInfoData() As SystemDef.SystemDefWrap.cSystemDef.PattInfo()
        Get
            Return mudtPattInfo
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.PattInfo())
            ' Stored by reference, so this control and the caller share the same elements.
            mudtPattInfo = value
        End Set
    End Property

    ''# プログラムステップ設定データ
    Public Property ProgramData() As String()
        Get
            Return mstrPrgData
        End Get
        Set(ByVal value() As String)
            ' Copied. Nothing clears the rows, which makes DoSetProgram skip straight to the STR
            ' save step.
            If value IsNot Nothing Then
                ReDim mstrPrgData(0 To value.Length - 1)
                Array.Copy(value, mstrPrgData, value.Length)
            Else
                mstrPrgData = Nothing
            End If
        End Set
    End Property

    Public Property OsLanguage() As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE
        Get
            Return mintOsLanguage
        End Get
        Set(ByVal value As SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE)
            ' Also pushed to the serial control. Any value other than OS_JP switches the dialogs
            ' here to English.
            mintOsLanguage = value
            ctrlRs232c.OsLanguage = value
        End Set
    End Property

    Public Property TrendMonitorAdr() As Integer
        Get
            Return mintTrendMonitorAdr
        End Get
        Set(ByVal value As Integer)
            mintTrendMonitorAdr = value
        End Set
    End Property

    Public Property RunStartStopStatus() As Integer
        Get
            Return CInt(mblnRunStatusInTrend)
        End Get
        Set(ByVal value As Integer)
            ' Any integer is cast to RUN_STATUS as is; the trend loop acts only on RUN or STOP.
            mblnRunStatusInTrend = CType(value, SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS)
        End Set
    End Property

    Public Function IsSendCommandIndex(ByVal strCommand As String) As Integer
        ' Position of the command in the send list, or -1 when it is absent.
        Return Array.IndexOf(mstrSndCmd, strCommand)
    End Function
    Public Function IsSndCaptionIndex(ByVal strData As String) As Integer
        Return Array.IndexOf(mstrSndCaption, strData)
    End Function

    Public Property PoolingInterval() As Integer
        Get
            ' Milliseconds tmrPooling waits between polling cycles.
            Return tmrPooling.Interval
        End Get
        Set(ByVal value As Integer)
            tmrPooling.Interval = value
        End Set
    End Property

    Public Property PoolingEnabled() As Boolean
        Get
            ' True only while the polling sequence owns the state.
            If mintMainStatus = MAIN_STATE.Pooling Then
                PoolingEnabled = True
            Else
                PoolingEnabled = False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Turning polling on works only from Idle and starts the first cycle immediately.
            ' Turning it off stops the timer and forces Idle from any state, which also halts any
            ' other running sequence.
            If value Then
                If mintMainStatus = MAIN_STATE.Idle Then
                    mintMainStatus = MAIN_STATE.Pooling
                    InitPoolingData()
                    mintDoPooling = 0
                    DoPooling()
                End If
            Else
                Call tmrPooling.Stop()
                mintMainStatus = MAIN_STATE.Idle
            End If
        End Set
    End Property

    Public ReadOnly Property MainStatus() As Integer
        Get
            Return CInt(mintMainStatus)
        End Get
    End Property

    ''# [ メソッド定義 ]----------------------------------------------------------------
    Sub New()
        ''# This call is required by the Windows Form Designer.
        InitializeComponent()

        ''# Add any initialization after the InitializeComponent() call.
        Call InitControl()


    End Sub
    Private Sub InitControl()
        ' Puts every counter at its start value and shows the assembly version as Ver
        ' major.minor.build.revision.
        Me.Visible = False
        mintMainStatus = MAIN_STATE.Idle
        mintDoPooling = 0
        mintLoopCount = 0
        mintRetryCount = 0
        mintCmdIdx = 0
        mstrVersion = String.Empty
        mintTrendInit = 0

        Call InitPoolingData()
        Me.lblVersion.Text = "Ver " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
        mblnRunStatusInTrend = SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS.NON_SET
    End Sub
    Private Sub InitPoolingData()
        Dim i As Integer

        ' Each slot becomes the text "-1".
        For i = 0 To mstrPoolingData.Length - 1
            mstrPoolingData(i) = CStr(-1)
        Next
    End Sub

    Private Sub tmrPooling_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPooling.Tick
        ' Stopping first makes each tick start exactly one cycle; DoPooling step 16 starts the
        ' timer again.
        Call tmrPooling.Stop()
        Call DoPooling()
    End Sub

    Private Sub tmrDoKicker_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDoKicker.Tick
        ' One-shot trigger for steps that need no device reply. It first tries to reopen the port
        ' and returns silently if that fails; otherwise it re-enters the routine for the current
        ' state.
        Call tmrDoKicker.Stop()
        If ctrlRs232c.CtrlEnabled(0) = False Then
            ctrlRs232c.CtrlEnabled(0) = True
            If ctrlRs232c.CtrlEnabled(0) = False Then
                Return
            End If
        End If

        Select Case mintMainStatus
            Case MAIN_STATE.Pooling
                DoPooling()
            Case MAIN_STATE.GetParam
                DoGetParam()
            Case MAIN_STATE.SetParam
                DoSetParam()
            Case MAIN_STATE.Backup
                DoBackup()
            Case MAIN_STATE.Initialize
                DoInitialize()
            Case MAIN_STATE.ReadType
                DoReadType()
            Case MAIN_STATE.GetTrend
                DoGetTrend()
            Case MAIN_STATE.GetProgram
                DoGetProgram()
            Case MAIN_STATE.SetProgramPattInfo
                DoSetProgramPattInfo()
            Case MAIN_STATE.SetProgram
                DoSetProgram()
            Case MAIN_STATE.ReadMakerSetting
                DoReadMakerSetting()
        End Select
    End Sub

    ''' <summary>
    ''' Walks eight read requests:  DP,  CF, CNT, PV1, CSV, MV1, MV2 and OM1. An odd step sends one.
    ''' Its reply goes through ctrlRs232c_OnReadResponse, which raises the item's event and calls
    ''' back here for the even step, and that step's kicker tick brings the next odd step. The OM1
    ''' reply lands on step 16, which waits for tmrPooling instead.
    ''' </summary>
    Private Sub DoPooling()
        If mintMainStatus <> MAIN_STATE.Pooling Then Return

        mintDoPooling = mintDoPooling + 1
        Select Case mintDoPooling
            Case 1
                If ctrlRs232c.SendReadRequest(ADDR, " DP") = 1 Then
                    Debug.WriteLine("DoPooling Send[ DP]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 2
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 3
                If ctrlRs232c.SendReadRequest(ADDR, " CF") = 1 Then
                    Debug.WriteLine("DoPooling Send[ CF]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 4
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 5
                If ctrlRs232c.SendReadRequest(ADDR, "CNT") = 1 Then
                    Debug.WriteLine("DoPooling Send[CNT]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 6
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 7
                If ctrlRs232c.SendReadRequest(ADDR, "PV1") = 1 Then
                    Debug.WriteLine("DoPooling Send[PV1]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 8
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 9
                If ctrlRs232c.SendReadRequest(ADDR, "CSV") = 1 Then
                    Debug.WriteLine("DoPooling Send[CSV]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 10
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 11
                If ctrlRs232c.SendReadRequest(ADDR, "MV1") = 1 Then
                    Debug.WriteLine("DoPooling Send[MV1]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 12
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 13
                If ctrlRs232c.SendReadRequest(ADDR, "MV2") = 1 Then
                    Debug.WriteLine("DoPooling Send[DOM]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 14
                Call tmrDoKicker.Start()
                mintRetryCount = 0
            Case 15
                If ctrlRs232c.SendReadRequest(ADDR, "OM1") = 1 Then
                    Debug.WriteLine("DoPooling Send[OM1]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 16
                Call tmrPooling.Start()
                mintRetryCount = 0
                mintDoPooling = 0
            ' Reached only if the counter leaves 1 to 16; restarts the cycle the same way as step
            ' 16.
            Case Else
                Debug.WriteLine("DoPooling Program Error : [Case Else]")
                Call tmrPooling.Start()
                mintRetryCount = 0
                mintDoPooling = 0
        End Select

        ' Refused sends accumulate until they exceed the configured retry limit, and then
        ' OnCommunicationError is raised.
        If mintRetryCount > ctrlRs232c.ComSettings.intMaxRetry Then
            RaiseEvent OnCommunicationError()
        End If
    End Sub

    ''# 軟値パラメーターリクエスト
    Public Function GetParam(ByVal intExecState() As Integer, Optional ByVal strPassword As String = "0000") As Integer
        ' Starts reading every send command's value and visibility flag. mstrSndCmd must be set
        ' first, and intExecState marks with 1 which values to read. Returns 1 when started, 0
        ' when the port cannot be enabled or another sequence is running.
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus <> MAIN_STATE.Idle Then Return 0
        mintMainStatus = MAIN_STATE.GetParam
        mintCmdIdx = 0
        mintLoopCount = 0
        mintExecState = intExecState
        mintPassEnabled = 0

        ' Result arrays are sized to the send list, and every entry starts at its default.
        ReDim mstrReadData(0 To mstrSndCmd.Length - 1)
        ReDim mintBlindState(0 To mstrSndCmd.Length - 1)
        ReDim mintNakState(0 To mstrSndCmd.Length - 1)

        Call DoGetParam()
        Return 1

    End Function
    ''' <summary>
    ''' Per command, step 1 finds the next command to handle and sends its value read. Step 2 stores
    ''' the reply, and step 3 sends the visibility-flag read. Step 4 stores that flag, reports
    ''' progress, and moves on or finishes. Replies arrive with strCmd and strData from
    ''' ctrlRs232c_OnReadResponse. Calls from the kicker or the NAK dialog bring both empty.
    ''' </summary>
    Private Sub DoGetParam(Optional ByVal strCmd As String = "", Optional ByVal strData As String = "")
        If mintMainStatus <> MAIN_STATE.GetParam Then Return

        Dim intIdx As Integer

        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                For intIdx = mintCmdIdx To mstrSndCmd.Length - 1
                    ' Commands in this list are never read for a value. Storing 2 sends the kicker
                    ' to step 3, so only their flag is read.
                    If mstrSndCmd(intIdx).Equals("000") OrElse _
                    mstrSndCmd(intIdx).Equals("001") OrElse _
                    mstrSndCmd(intIdx).Equals("002") OrElse _
                    mstrSndCmd(intIdx).Equals("003") OrElse _
                    mstrSndCmd(intIdx).Equals("PV1") OrElse _
                    mstrSndCmd(intIdx).Equals("SSV") OrElse _
                    mstrSndCmd(intIdx).Equals("STI") OrElse _
                    mstrSndCmd(intIdx).Equals("TS1") OrElse _
                    mstrSndCmd(intIdx).Equals("TS2") OrElse _
                    mstrSndCmd(intIdx).Equals("  W") OrElse _
                    mstrSndCmd(intIdx).Equals("RPN") OrElse _
                    mstrSndCmd(intIdx).Equals("RPP") OrElse _
                    mstrSndCmd(intIdx).Equals("RES") Then
                        mintLoopCount = 2
                        mintCmdIdx = intIdx
                        Call tmrDoKicker.Start()
                        Exit For
                    End If

                    ' Unselected commands are not read: they report progress, get flag 1, and the
                    ' scan goes on.
                    If mintExecState(intIdx) = 1 Then
                        If ctrlRs232c.SendReadRequest(ADDR, mstrSndCmd(intIdx)) = 1 Then
                            Debug.WriteLine("DoGetParam Send[" & mstrSndCmd(intIdx) & "]")
                            mintCmdIdx = intIdx

                        Else
                            RaiseEvent OnGetParamError(mstrSndCmd(intIdx))
                        End If
                        mintExecState(intIdx) = 1
                        Exit For
                    Else
                        RaiseEvent OnProgresStatusChanged(intIdx, mstrSndCmd.Length - 1)
                        mintBlindState(intIdx) = 1
                    End If
                Next
                ' The loop ran off the end without a send, so intIdx equals the list length.
                ' Storing 3 makes the kicker land on step 4, which finishes with the last index.
                If intIdx > mstrSndCmd.Length - 1 Then
                    mintCmdIdx = mstrSndCmd.Length - 1
                    mintLoopCount = 3
                    Call tmrDoKicker.Start()
                End If
            Case 2
                ' Only a reply echoing the sent command is stored. The empty strCmd that follows a
                ' NAK leaves the value empty and raises OnGetParamError.
                If strCmd = mstrSndCmd(mintCmdIdx) Then
                    mstrReadData(mintCmdIdx) = strData

                    If mintPassEnabled = 1 Then
                        mintPassEnabled = 0

                    End If
                Else
                    Debug.WriteLine("DoGetParam コマンドエラー Send = " & mstrSndCmd(mintCmdIdx) & " : Recv = " & strCmd)
                    RaiseEvent OnGetParamError(mstrSndCmd(mintCmdIdx))

                End If
                Call tmrDoKicker.Start()

            Case 3
                If ctrlRs232c.SendReadBlindRequest(ADDR, mstrSndCmd(mintCmdIdx)) = 1 Then
                    Debug.WriteLine("DoGetParam BlindState Send[" & mstrSndCmd(mintCmdIdx) & "]")
                Else
                    RaiseEvent OnGetParamError(mstrSndCmd(mintCmdIdx))
                End If
            Case 4
                If strCmd = mstrSndCmd(mintCmdIdx) Then
                    ' A non-numeric flag reply leaves the flag as it was.
                    If IsNumeric(strData) Then mintBlindState(mintCmdIdx) = CInt(strData)
                Else
                    Debug.WriteLine("DoGetParam コマンドエラー Send = " & mstrSndCmd(mintCmdIdx) & " : Recv = " & strCmd)
                End If
                RaiseEvent OnProgresStatusChanged(mintCmdIdx, mstrSndCmd.Length - 1)

                ' Finishing sets Idle before raising the event, then chains into GetProgram with 6
                ' patterns. Event handlers run synchronously, so if one of them starts another
                ' sequence, GetProgram finds the state busy and does not start.
                If mintCmdIdx >= mstrSndCmd.Length - 1 Then
                    mintMainStatus = MAIN_STATE.Idle
                    RaiseEvent OnParamReceivedComplete(mstrReadData, mintBlindState, mintExecState)

                    Dim clsSystemDef As New SystemDef.SystemDefWrap.cSystemDef
                    mintPatternMax = 6
                    mintStepMax = clsSystemDef.GetStepNumOfOnePattern(mintPatternMax)

                    Call GetProgram()
                Else

                    mintCmdIdx = mintCmdIdx + 1
                    mintLoopCount = 0
                    Call tmrDoKicker.Start()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Starts writing strData values for commands whose intExecState entry is 1, plus the flags in
    ''' intBlindState. All three arrays are kept by reference, and strData uses the same positions
    ''' as the send list. Returns 1 when started; completion chains into SetProgram.
    ''' </summary>
    Public Function SetParam(ByVal strData() As String, ByVal intExecState() As Integer, _
    ByVal intBlindState() As Integer, Optional ByVal strPassword As String = "0000") As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            ' NAK counts start at zero on every run.
            ReDim mintNakState(0 To mstrSndCmd.Length - 1)
            Array.Clear(mintNakState, 0, mintNakState.Length)
            mintMainStatus = MAIN_STATE.SetParam

            mintCmdIdx = 0
            mintLoopCount = 0
            mstrSetData = strData
            mintExecState = intExecState
            mintBlindState = intBlindState
            mintPassEnabled = 0
            mintRetry = 0


            Call DoSetParam()
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Step 1 scans from mintCmdIdx and writes the next selected value. Its acknowledgement through
    ''' ctrlRs232c_OnWriteResponse brings step 2, which applies port changes and kicks step 3. Step
    ''' 3 writes the visibility flag or skips to the next index. The flag's acknowledgement brings
    ''' step 4, which reports progress and then advances or finishes, possibly after a resend round.
    ''' </summary>
    Private Sub DoSetParam()
        If mintMainStatus <> MAIN_STATE.SetParam Then Return

        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                Debug.WriteLine("Index = " & mintCmdIdx.ToString)
                If mintCmdIdx < mstrSetData.Length Then

                    For cnt As Integer = mintCmdIdx To mstrSndCmd.Length - 1
                        ' Listed commands are not written as values; storing 2 sends the kicker to
                        ' step 3.
                        If mstrSndCmd(cnt).Equals("000") OrElse _
                        mstrSndCmd(cnt).Equals("001") OrElse _
                        mstrSndCmd(cnt).Equals("002") OrElse _
                        mstrSndCmd(cnt).Equals("003") OrElse _
                        mstrSndCmd(cnt).Equals("PV1") OrElse _
                        mstrSndCmd(cnt).Equals("SSV") OrElse _
                        mstrSndCmd(cnt).Equals("STI") OrElse _
                        mstrSndCmd(cnt).Equals("TS1") OrElse _
                        mstrSndCmd(cnt).Equals("TS2") OrElse _
                        mstrSndCmd(cnt).Equals("  W") OrElse _
                        mstrSndCmd(cnt).Equals("RPN") OrElse _
                        mstrSndCmd(cnt).Equals("RPP") OrElse _
                        mstrSndCmd(cnt).Equals("RES") Then
                            mintLoopCount = 2
                            Call tmrDoKicker.Start()
                            Exit For
                        End If
                        If mintExecState(cnt) = 1 Then
                            If ctrlRs232c.SendWriteRequest(ADDR, mstrSndCmd(cnt), mstrSetData(cnt)) = 1 Then
                                Debug.WriteLine("DoSetParam Parameter Send[" & mstrSndCmd(cnt) & " : " & mstrSetData(cnt) & "]")
                                mintCmdIdx = cnt
                            Else
                                RaiseEvent OnSetParamError(mstrSndCmd(cnt))
                            End If
                            Exit For
                        Else
                            RaiseEvent OnProgresStatusChanged(mintCmdIdx, mstrSndCmd.Length - 1)
                            ' When the last entry is unselected, the scan ends here with 3 stored,
                            ' so the kicker reaches step 4 and finishes.
                            If cnt = mstrSndCmd.Length - 1 Then
                                mintCmdIdx = cnt
                                mintLoopCount = 3
                                Call tmrDoKicker.Start()
                            End If
                        End If

                    Next
                Else
                    ' All data written: jumping to 3 makes the next step the completion check.
                    mintLoopCount = 3
                    Call tmrDoKicker.Start()
                End If
            Case 2
                ' The value just written changed the device's link settings. The local port is set
                ' to match and reopened by switching it off and on, so later requests use the new
                ' settings.
                If mstrSndCmd(mintCmdIdx).Equals("COM") OrElse _
                    mstrSndCmd(mintCmdIdx).Equals("BPS") OrElse _
                    mstrSndCmd(mintCmdIdx).Equals("ADR") Then
                    Dim clsComSettings As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS
                    clsComSettings = ctrlRs232c.ComSettings

                    If mstrSndCmd(mintCmdIdx).Equals("COM") Then
                        ' The COM value is read by character position: index 1 'N' (either case)
                        ' selects no BCC, index 2 is the data length, index 3 the parity and index
                        ' 4 the stop bits. "0N7E1", for example, gives Without, 7, "E" and 1.
                        If mstrSetData(Array.IndexOf(mstrSndCmd, "COM")).Substring(1, 1).ToUpper.Equals("N") = True Then
                            clsComSettings.intBcc = SystemDef.SystemDefWrap.cSystemDef.EnumCommunicationMode.Without
                        Else
                            clsComSettings.intBcc = SystemDef.SystemDefWrap.cSystemDef.EnumCommunicationMode.With
                        End If

                        clsComSettings.intDataLen = CInt(mstrSetData(Array.IndexOf(mstrSndCmd, "COM")).Substring(2, 1))
                        clsComSettings.strParity = mstrSetData(Array.IndexOf(mstrSndCmd, "COM")).Substring(3, 1).ToUpper
                        clsComSettings.intStopBit = CInt(mstrSetData(Array.IndexOf(mstrSndCmd, "COM")).Substring(4, 1))

                    ElseIf mstrSndCmd(mintCmdIdx).Equals("BPS") Then
                        ' BPS holds the rate in hundreds, so "96" becomes 9600.
                        clsComSettings.intBaudrate = CInt(CInt(mstrSetData(Array.IndexOf(mstrSndCmd, "BPS"))) * 100.0)
                    ElseIf mstrSndCmd(mintCmdIdx).Equals("ADR") Then
                        clsComSettings.intAddr = CInt(mstrSetData(Array.IndexOf(mstrSndCmd, "ADR")))
                    End If
                    ctrlRs232c.ComSettings = clsComSettings
                    ctrlRs232c.CtrlEnabled(0) = False
                    ctrlRs232c.CtrlEnabled(0) = True
                End If
                If mintPassEnabled = 1 Then
                    mintPassEnabled = 0
                End If

                Call tmrDoKicker.Start()

            Case 3
                ' Flags are written for selected commands and always for 001, 002 and 003. Any
                ' other command goes straight back to step 1 at the next index.
                If mintExecState(mintCmdIdx) = 1 OrElse mstrSndCmd(mintCmdIdx).Equals("001") OrElse mstrSndCmd(mintCmdIdx).Equals("002") OrElse mstrSndCmd(mintCmdIdx).Equals("003") Then
                    If ctrlRs232c.SendWriteBlindRequest(ADDR, mstrSndCmd(mintCmdIdx), mintBlindState(mintCmdIdx)) = 1 Then
                        Debug.WriteLine("DoSetParam BlindState Send[" & mstrSndCmd(mintCmdIdx) & " : " & CStr(mintBlindState(mintCmdIdx)) & "]")
                    Else
                        RaiseEvent OnSetParamError(mstrSndCmd(mintCmdIdx))
                    End If

                Else
                    mintCmdIdx = mintCmdIdx + 1
                    mintLoopCount = 0
                    Call tmrDoKicker.Start()
                End If

            Case 4
                RaiseEvent OnProgresStatusChanged(mintCmdIdx, mstrSndCmd.Length - 1)
                ' After the last data index, commands deferred by a first NAK get one more round.
                ' Their NAK counts become the exec flags, so only they are selected, and the scan
                ' restarts at the first of them. The test is > 0, so a marker at index 0 alone
                ' does not start a round.
                If mintCmdIdx >= mstrSetData.Length - 1 Then
                    If Array.IndexOf(mintNakState, 1) > 0 Then
                        Array.Copy(mintNakState, mintExecState, mintExecState.Length)
                        mintCmdIdx = Array.IndexOf(mintNakState, 1)
                        Array.Clear(mintNakState, 0, mintNakState.Length)
                        mintLoopCount = 0
                        mintRetry = mintRetry + 1
                        Call tmrDoKicker.Start()

                    Else
                        ' No deferred commands remain: the state goes Idle, the completion event
                        ' is raised, and SetProgram writes the program.
                        mintMainStatus = MAIN_STATE.Idle
                        RaiseEvent OnParamSendComplete()
                        Debug.WriteLine("DoSetParam Complete")
                        Call SetProgram()
                    End If
                Else
                    mintCmdIdx = mintCmdIdx + 1
                    mintLoopCount = 0
                    Call tmrDoKicker.Start()

                End If
        End Select

    End Sub

#Region "ステータス"
    Public Sub ExecCancel()
        ' Pending replies and kicker ticks then find no matching state and do nothing; the serial
        ' control's retries are cancelled too.
        mintMainStatus = MAIN_STATE.Idle
        ctrlRs232c.RetryCancel()
    End Sub
#End Region

#Region "プログラム"
    Public Function GetProgram() As Integer

        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.GetProgram
            mintLoopCount = 0
            mintPattern = 1
            mintStep = 1

            ReDim mudtStepInfo(mintPatternMax - 1, mintStepMax - 1)
            ReDim mudtPattInfo(mintPatternMax - 1)

            Call DoGetProgram()

            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Reads the program back: for each pattern "  W", RPN and RPP (at step 01), then SSV, STI, TS1
    ''' and TS2 for each step. Odd counts send the next read, even counts store the reply and move
    ''' on; a call without the expected reply (the NAK "continue" path) leaves the item empty.
    ''' </summary>
    Private Sub DoGetProgram(Optional ByVal strCmd As String = "", Optional ByVal strData As String = "")
        If mintMainStatus <> MAIN_STATE.GetProgram Then Return

        Dim strPattCmd() As String = {"  W", "RPN", "RPP"}
        Dim strStepCmd() As String = {"SSV", "STI", "TS1", "TS2"}
        ' With mintStepMax 8, for example, intPerPatt is 3 + 8 * 4 = 35 and intTotal is 210. Count
        ' 79 gives item 39, pattern 2 and offset 4, so step 1 "STI" is sent; count 80 stores that
        ' reply.
        Dim intPerPatt As Integer = strPattCmd.Length + mintStepMax * strStepCmd.Length
        Dim intTotal As Integer = mintPatternMax * intPerPatt
        Dim intItem As Integer
        Dim intIdx As Integer
        Dim strItemCmd As String

        mintLoopCount = mintLoopCount + 1
        intItem = (mintLoopCount - 1) \ 2
        ' Completion comes on the call after the last reply. That reply is stored at count 2 *
        ' intTotal, and its kicker tick makes count 2 * intTotal + 1, whose item equals intTotal.
        If intItem >= intTotal Then
            mintMainStatus = MAIN_STATE.Idle
            RaiseEvent OnGetProgramComplete(mudtPattInfo, mudtStepInfo)
            Return
        End If

        mintPattern = intItem \ intPerPatt + 1
        intIdx = intItem Mod intPerPatt
        If intIdx < strPattCmd.Length Then
            mintStep = 1
            strItemCmd = strPattCmd(intIdx)
        Else
            intIdx = intIdx - strPattCmd.Length
            mintStep = intIdx \ strStepCmd.Length + 1
            strItemCmd = strStepCmd(intIdx Mod strStepCmd.Length)
        End If

        If mintLoopCount Mod 2 = 1 Then
            If ctrlRs232c.SendReadRequest(ADDR, strItemCmd, mintPattern, mintStep) = 1 Then
                Debug.WriteLine("DoGetProgram Send[" & strItemCmd & Format(mintPattern, "00") & Format(mintStep, "00") & "]")
            Else
                RaiseEvent OnGetProgramError(strItemCmd, mintPattern, mintStep)
                ' A refused send skips the reply step. The extra increment makes the kicker's call
                ' an odd count again, which sends the next item.
                mintLoopCount = mintLoopCount + 1
                Call tmrDoKicker.Start()
            End If
            Return
        End If

        If strCmd = strItemCmd Then
            ' A reply that echoes the pattern and step before the value is cut to the value.
            If strData.Length = 9 AndAlso strData.StartsWith(Format(mintPattern, "00") & Format(mintStep, "00")) Then
                strData = strData.Substring(4)
            End If
            Select Case strItemCmd
                Case "  W"
                    ' Pattern items also record the command name and set the selection flag to 1.
                    ' DoSetProgramPattInfo writes back only flagged items, using the recorded
                    ' command.
                    mudtPattInfo(mintPattern - 1).strCmdWait = strCmd
                    mudtPattInfo(mintPattern - 1).strWait = strData
                    mudtPattInfo(mintPattern - 1).intSelWait = 1
                Case "RPN"
                    mudtPattInfo(mintPattern - 1).strCmdRunTimes = strCmd
                    mudtPattInfo(mintPattern - 1).strRunTimes = strData
                    mudtPattInfo(mintPattern - 1).intSelRunTimes = 1
                Case "RPP"
                    mudtPattInfo(mintPattern - 1).strCmdLinkPattNo = strCmd
                    mudtPattInfo(mintPattern - 1).strLinkPattNo = strData
                    mudtPattInfo(mintPattern - 1).intSelLinkPattNo = 1
                Case "SSV"
                    mudtStepInfo(mintPattern - 1, mintStep - 1).strSetTemp = strData
                Case "STI"
                    mudtStepInfo(mintPattern - 1, mintStep - 1).strSetTime = strData
                Case "TS1"
                    mudtStepInfo(mintPattern - 1, mintStep - 1).strTimer1 = strData
                Case "TS2"
                    mudtStepInfo(mintPattern - 1, mintStep - 1).strTimer2 = strData
            End Select
        Else
            Debug.WriteLine("DoGetProgram コマンドエラー Send = " & strItemCmd & " : Recv = " & strCmd)
        End If
        ' Progress counts items from 1 against intTotal.
        RaiseEvent OnProgresStatusChanged(intItem + 1, intTotal)
        Call tmrDoKicker.Start()
    End Sub
    Public Function SetProgram() As Integer

        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.SetProgramPattInfo
            mintLoopCount = 0
            mintStep = 0
            Call DoSetProgramPattInfo()
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' For the pattern index in mintStep, steps 1 to 3 write wait, run times and link pattern, each
    ''' only when its flag is 1, at pattern mintStep + 1 and step 1. A written item advances on its
    ''' acknowledgement, and an unselected one through the kicker. Step 4 moves to the next pattern
    ''' or hands over to DoSetProgram.
    ''' </summary>
    Private Sub DoSetProgramPattInfo()
        If mintMainStatus <> MAIN_STATE.SetProgramPattInfo Then Return

        ' Without pattern data, writing goes straight to the program rows.
        If mudtPattInfo Is Nothing Then
            mintMainStatus = MAIN_STATE.SetProgram
            Call DoSetProgram()
            Return
        End If

        Dim cmd As String = String.Empty
        Dim step0no As Integer
        Dim step1no As Integer

        mintLoopCount = mintLoopCount + 1
        step0no = mintStep + 1
        step1no = 1
        Select Case mintLoopCount
            Case 1

                ''# W1 w1
                If CDbl(mudtPattInfo(mintStep).intSelWait) = 1 Then
                    cmd = mudtPattInfo(mintStep).strCmdWait
                    If ctrlRs232c.SendWriteRequest(ADDR, cmd, step0no, step1no, mudtPattInfo(mintStep).strWait) = 1 Then
                        Debug.WriteLine("DoSetProgram Send[" & cmd & "][" & Format(step0no, "00") & Format(step1no, "00") & ":" & mudtPattInfo(mintStep).strWait & "]")
                        RaiseEvent OnProgresStatusChanged(mintStep, mudtPattInfo.Length)
                    Else
                        RaiseEvent OnSetProgramError(cmd, step0no, step1no)
                    End If
                Else
                    Call tmrDoKicker.Start()
                End If

            Case 2

                ''# R1 r1
                If CDbl(mudtPattInfo(mintStep).intSelRunTimes) = 1 Then
                    cmd = mudtPattInfo(mintStep).strCmdRunTimes
                    If ctrlRs232c.SendWriteRequest(ADDR, cmd, step0no, step1no, mudtPattInfo(mintStep).strRunTimes) = 1 Then
                        Debug.WriteLine("DoSetProgram Send[" & cmd & "][" & Format(step0no, "00") & Format(step1no, "00") & ":" & mudtPattInfo(mintStep).strRunTimes & "]")
                        RaiseEvent OnProgresStatusChanged(mintStep, mudtPattInfo.Length)
                    Else
                        RaiseEvent OnSetProgramError(cmd, step0no, step1no)
                    End If
                Else
                    Call tmrDoKicker.Start()
                End If

            Case 3

                ''# P1 p1
                If CDbl(mudtPattInfo(mintStep).intSelLinkPattNo) = 1 Then
                    cmd = mudtPattInfo(mintStep).strCmdLinkPattNo
                    If ctrlRs232c.SendWriteRequest(ADDR, cmd, step0no, step1no, mudtPattInfo(mintStep).strLinkPattNo) = 1 Then
                        Debug.WriteLine("DoSetProgram Send[" & cmd & "][" & Format(step0no, "00") & Format(step1no, "00") & ":" & mudtPattInfo(mintStep).strLinkPattNo & "]")
                        RaiseEvent OnProgresStatusChanged(mintStep, mudtPattInfo.Length)
                    Else
                        RaiseEvent OnSetProgramError(cmd, step0no, step1no)
                    End If
                Else
                    Call tmrDoKicker.Start()
                End If

            Case 4
                ' More patterns remain while the array length exceeds mintStep + 1; with 6
                ' patterns, indexes 0 to 5 are written. The hand-over clears mintLoopCount and
                ' mintStep so DoSetProgram starts at row 0.
                If mudtPattInfo.Length > (mintStep + 1) Then
                    mintLoopCount = 0
                    mintStep = mintStep + 1
                    Call tmrDoKicker.Start()
                Else
                    mintLoopCount = 0
                    mintStep = 0
                    mintMainStatus = MAIN_STATE.SetProgram
                    Call DoSetProgram()
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Sends one row per call, alternating steps 1 and 2; step 2 stores 0, so the next
    ''' acknowledgement lands on step 1 again. Each accepted send moves mintStep to the next row.
    ''' With no row left, kicks carry the count on to step 3, which sends STR. That send's
    ''' acknowledgement brings step 4, the finish.
    ''' </summary>
    Private Sub DoSetProgram()
        If mintMainStatus <> MAIN_STATE.SetProgram Then Return

        Dim strCmd As String = String.Empty
        Dim intStep0 As Integer
        Dim intStep1 As Integer
        Dim strPrgData As String = String.Empty

        ' Without rows, a fresh start jumps to 2, so this call becomes step 3 and only STR is
        ' sent.
        If mstrPrgData Is Nothing Then
            If mintLoopCount = 0 Then
                mintLoopCount = 2
            End If
        End If
        mintLoopCount = mintLoopCount + 1
        If mstrPrgData IsNot Nothing Then
            If mstrPrgData.Length > mintStep Then
                ' Example: "SSV0102" followed by five characters gives command "SSV", pattern 1,
                ' step 2 and those five characters as data.
                strCmd = mstrPrgData(mintStep).Substring(0, 3)
                intStep0 = CInt(mstrPrgData(mintStep).Substring(3, 2))
                intStep1 = CInt(mstrPrgData(mintStep).Substring(5, 2))
                strPrgData = mstrPrgData(mintStep).Substring(7, 5)
            End If
        End If
        Select Case mintLoopCount
            Case 1
                If mstrPrgData.Length > mintStep Then
                    If ctrlRs232c.SendWriteRequest(ADDR, strCmd, intStep0, intStep1, strPrgData) = 1 Then
                        mintStep = mintStep + 1
                        Debug.WriteLine("DoSetProgram Send[" & strCmd & "][" & Format(intStep0, "00") & Format(intStep1, "00") & ":" & strPrgData & "]")
                        RaiseEvent OnProgresStatusChanged(mintStep, mstrPrgData.Length)
                    Else
                        RaiseEvent OnSetProgramError(strCmd, intStep0, intStep1)
                    End If

                Else
                    Call tmrDoKicker.Start()
                End If
            Case 2
                If mstrPrgData.Length > mintStep Then
                    If ctrlRs232c.SendWriteRequest(ADDR, strCmd, intStep0, intStep1, strPrgData) = 1 Then
                        mintLoopCount = 0
                        mintStep = mintStep + 1
                        Debug.WriteLine("DoSetProgram Send[" & strCmd & "][" & Format(intStep0, "00") & Format(intStep1, "00") & ":" & strPrgData & "]")
                        RaiseEvent OnProgresStatusChanged(mintStep, mstrPrgData.Length)
                    Else
                        RaiseEvent OnSetProgramError(strCmd, intStep0, intStep1)
                    End If
                Else
                    Call tmrDoKicker.Start()
                End If
            Case 3
                If ctrlRs232c.SendCmdRequest(ADDR, "STR") = 1 Then
                    Debug.WriteLine("DoSetParam Save Command Send[STR]")
                Else
                    RaiseEvent OnSetParamError("STR")
                End If
            Case 4
                mintMainStatus = MAIN_STATE.Idle
                RaiseEvent OnSetProgramComplete()

        End Select
    End Sub

    Public Function LoadFile(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer, ByVal udtProgramPatt() As SystemDef.SystemDefWrap.cSystemDef.PattInfo, ByVal udtProgram(,) As SystemDef.SystemDefWrap.cSystemDef.StepInfo, ByVal strWorkVer As String, ByVal strWorktype As String) As Integer
        ' Feeds saved data to listeners as if just read from the device, raising the type,
        ' parameter and program completion events in that order with no serial traffic. It returns
        ' 1 in every case.
        RaiseEvent OnReadTypeComplete(strWorkVer, strWorktype)
        RaiseEvent OnParamReceivedComplete(strData, intBlind, intExec)

        RaiseEvent OnGetProgramComplete(udtProgramPatt, udtProgram)
        Return 1
    End Function
#End Region

#Region " AT"
    ''' <summary>
    ''' Sends " AT" with intSw as a five-digit value, so 1 becomes "00001". Only from Idle, and only
    ''' once the send is accepted, does the state become AtStart for 1 or AtStop otherwise. The
    ''' acknowledgement then raises OnAtCommandComplete with 1 or 0.
    ''' </summary>
    Public Function ExecAtCommand(ByVal intSw As Integer) As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            If ctrlRs232c.SendWriteRequest(ADDR, " AT", Format(intSw, "00000")) = 1 Then
                Debug.WriteLine(" Send[ AT:" & Format(intSw, "00000") & "]")
                If intSw = 1 Then
                    mintMainStatus = MAIN_STATE.AtStart
                Else
                    mintMainStatus = MAIN_STATE.AtStop
                End If
                Return 1
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same as the single-argument form, but the command is "AT" followed by intType, so intType 2
    ''' sends "AT2".
    ''' </summary>
    Public Function ExecAtCommand(ByVal intType As Integer, ByVal intSw As Integer) As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            If ctrlRs232c.SendWriteRequest(ADDR, "AT" & intType.ToString, Format(intSw, "00000")) = 1 Then
                Debug.WriteLine(" Send[AT" & intType.ToString & ":" & Format(intSw, "00000") & "]")
                If intSw = 1 Then
                    mintMainStatus = MAIN_STATE.AtStart
                Else
                    mintMainStatus = MAIN_STATE.AtStop

                End If
                Return 1
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
#End Region

#Region " Backup"
    ''' <summary>
    ''' Writes BKU with a fixed value. Its acknowledgement runs step 2, which returns to Idle and
    ''' raises OnBackupComplete.
    ''' </summary>
    Public Function ExecBackup() As Integer

        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.Backup
            mintLoopCount = 0
            Call DoBackup()
            Return 1
        Else
            Return 0
        End If

    End Function
    Private Sub DoBackup()
        If mintMainStatus <> MAIN_STATE.Backup Then Return

        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                If ctrlRs232c.SendWriteRequest(ADDR, "BKU", "17600") = 1 Then
                    Debug.WriteLine("DoBackup Parameter Send[BKU : 17600]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 2
                mintMainStatus = MAIN_STATE.Idle
                RaiseEvent OnBackupComplete()

        End Select
    End Sub
#End Region

#Region " Initialize"
    ''' <summary>
    ''' Runs the device reset sequence from Idle; returns 1 when started.
    ''' </summary>
    Public Function ExecInitialize(ByVal intMode As Integer, Optional ByVal strPassword As String = "0000") As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.Initialize
            mintLoopCount = 0
            mintInitMode = intMode
            Call DoInitialize()
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Each step after the first runs on the previous write's acknowledgement. RES is sent first.
    ''' STR follows once the local port has been reset to fixed settings, and WDS once the user
    ''' closes the message. The last step returns to Idle and raises OnInitializeComplete.
    ''' </summary>
    Private Sub DoInitialize()
        If mintMainStatus <> MAIN_STATE.Initialize Then Return

        Dim clsComSettings As SystemDef.SystemDefWrap.cSystemDef.COM_SETTINGS
        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                If ctrlRs232c.SendWriteRequest(ADDR, "RES", "17600") = 1 Then
                    Debug.WriteLine("DoBackup Parameter Send[RES : 17600]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 2
                ' The port is set to BCC on, 8 data bits, parity N, 2 stop bits, 9600 and address
                ' 1, and reopened. The STR that follows therefore goes to address 1 with these
                ' settings.
                clsComSettings = ctrlRs232c.ComSettings
                clsComSettings.intBcc = SystemDef.SystemDefWrap.cSystemDef.EnumCommunicationMode.With
                clsComSettings.intDataLen = 8
                clsComSettings.strParity = "N"
                clsComSettings.intStopBit = 2
                clsComSettings.intBaudrate = 9600
                clsComSettings.intAddr = 1

                ctrlRs232c.ComSettings = clsComSettings
                ctrlRs232c.CtrlEnabled(0) = False
                ctrlRs232c.CtrlEnabled(0) = True
                If ctrlRs232c.SendWriteRequest(ADDR, "STR", "") = 1 Then
                    Debug.WriteLine("DoBackup Parameter Send[STR : ]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 3
                Dim strMsg As String = "初期化実行完了。" & vbCrLf & _
                "温調計をリセットします。"
                Dim strTitle As String = "初期化"
                If mintOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                    strMsg = "Initialization completed. " & vbCrLf & _
                             "A temperature control meter is reset."
                    strTitle = "Initialize"
                End If
                ' The modal box holds this step until it is closed, and only then is WDS sent.
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK)
                If ctrlRs232c.SendWriteRequest(ADDR, "WDS", "17600") = 1 Then
                    Debug.WriteLine("DoBackup Parameter Send[WDS : 17600]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If

            Case 4
                mintMainStatus = MAIN_STATE.Idle
                RaiseEvent OnInitializeComplete()
        End Select
    End Sub
#End Region

#Region "VER"
    ''' <summary>
    ''' Reads VER and then TTM from Idle and reports both through OnReadTypeComplete; returns 1 when
    ''' started.
    ''' </summary>
    Public Function ExecReadType() As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.ReadType
            mintLoopCount = 0
            mstrVersion = String.Empty

            Call DoReadType()

            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Step 2 stores the VER reply without checking its echo and kicks step 3. Step 4 reports the
    ''' type as the TTM reply's command followed by its data.
    ''' </summary>
    Private Sub DoReadType(Optional ByVal strCmd As String = "", Optional ByVal strData As String = "")
        If mintMainStatus <> MAIN_STATE.ReadType Then Return

        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1

                If ctrlRs232c.SendReadRequest(ADDR, "VER") = 1 Then
                    Debug.WriteLine("DoReadType Send[VAR]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If

            Case 2
                mstrVersion = strData

                Call tmrDoKicker.Start()
            Case 3
                If ctrlRs232c.SendReadRequest(ADDR, "TTM") = 1 Then
                    Debug.WriteLine("DoReadType Send[TTM]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 4
                mintMainStatus = MAIN_STATE.Idle
                RaiseEvent OnReadTypeComplete(mstrVersion, strCmd & strData)


        End Select
    End Sub
#End Region

#Region "メーカー設定読み取り"
    ''' <summary>
    ''' Reads each command in strCmd from Idle; Nothing returns 0 without starting. The commands are
    ''' copied, and replies land in a parallel array.
    ''' </summary>
    Public Function ExecReadMakerSetting(ByVal strCmd() As String) As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If strCmd Is Nothing Then
            Return 0
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.ReadMakerSetting
            mintCmdIdx = 0

            mintLoopCount = 0
            ReDim mstrMakerSettingCmd(strCmd.Length - 1)
            ReDim mstrMakerSettingData(strCmd.Length - 1)
            For i As Integer = 0 To strCmd.Length - 1
                mstrMakerSettingCmd(i) = strCmd(i)
            Next

            Call DoReadMakerSetting()

            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Step 1 sends the read for mintCmdIdx, and step 2 stores a reply whose echo matches and kicks
    ''' step 3. Step 3 moves to the next command, or returns to Idle and raises
    ''' OnReadMakerSettingComplete with both arrays.
    ''' </summary>
    Private Sub DoReadMakerSetting(Optional ByVal strCmd As String = "", Optional ByVal strData As String = "")
        If mintMainStatus <> MAIN_STATE.ReadMakerSetting Then Return

        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                If ctrlRs232c.SendReadRequest(ADDR, mstrMakerSettingCmd(mintCmdIdx)) = 1 Then
                    Debug.WriteLine("DoReadMakerSetting Send[" & mstrMakerSettingCmd(mintCmdIdx) & "]")
                End If

            Case 2
                If strCmd = mstrMakerSettingCmd(mintCmdIdx) Then
                    mstrMakerSettingData(mintCmdIdx) = strData

                Else
                    Debug.WriteLine("DoReadMakerSetting コマンドエラー Send = " & mstrMakerSettingCmd(mintCmdIdx) & " : Recv = " & strCmd)

                End If
                Call tmrDoKicker.Start()

            Case 3
                If mintCmdIdx >= mstrMakerSettingCmd.Length - 1 Then
                    mintMainStatus = MAIN_STATE.Idle
                    RaiseEvent OnReadMakerSettingComplete(mstrMakerSettingCmd, mstrMakerSettingData)
                    mintCmdIdx = 0
                Else

                    mintCmdIdx = mintCmdIdx + 1
                    mintLoopCount = 0
                    Call tmrDoKicker.Start()
                End If

        End Select
    End Sub
#End Region

#Region "RUN"
    ''' <summary>
    ''' Sends RUN to intAdr, or to ADDR when it is left at -1. From Idle the state becomes RunStart,
    ''' and the acknowledgement raises OnRUNCommandComplete. Inside the trend loop the state stays
    ''' RunStartStopInTrend, and the acknowledgement resumes trend reading. Returns 1 only when the
    ''' send is accepted.
    ''' </summary>
    Public Function ExecRUNCommand(Optional ByVal intAdr As Integer = -1) As Integer
        Dim intLogicalAdr As Integer = intAdr
        If intLogicalAdr = -1 Then
            intLogicalAdr = ADDR
        End If

        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If
        ' The in-trend state is accepted too, so step 9 of DoGetTrend can send through here.
        If mintMainStatus = MAIN_STATE.Idle Or mintMainStatus = MAIN_STATE.RunStartStopInTrend Then
            If mintMainStatus = MAIN_STATE.Idle Then
                mintMainStatus = MAIN_STATE.RunStart
            End If

            If ctrlRs232c.SendCmdRequest(intLogicalAdr, "RUN") = 1 Then
                Debug.WriteLine("Send[RUN]")
                Return 1
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
#End Region

#Region "STO"
    ''' <summary>
    ''' Mirror of ExecRUNCommand for STO, using RunStop and OnSTOCommandComplete.
    ''' </summary>
    Public Function ExecSTOCommand(Optional ByVal intAdr As Integer = -1) As Integer
        Dim intLogicalAdr As Integer = intAdr
        If intLogicalAdr = -1 Then
            intLogicalAdr = ADDR
        End If

        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Or mintMainStatus = MAIN_STATE.RunStartStopInTrend Then
            If mintMainStatus = MAIN_STATE.Idle Then
                mintMainStatus = MAIN_STATE.RunStop
            End If

            If ctrlRs232c.SendCmdRequest(intLogicalAdr, "STO") = 1 Then
                Debug.WriteLine("Send[STO]")
                Return 1
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
#End Region

#Region "トレンド"
    ''' <summary>
    ''' Starts the endless trend loop from Idle. intAddr and strCommand must have equal length, one
    ''' entry per slot, and are kept by reference. A length mismatch returns 0 with the state left
    ''' at Idle.
    ''' </summary>
    Public Function GetTrend(ByVal intInterval As Integer, ByVal intAddr() As Integer, ByVal strCommand() As String) As Integer
        If CtrlEnabled = False Then
            CtrlEnabled = True
            If CtrlEnabled = False Then
                Return 0
            End If
        End If

        If mintMainStatus = MAIN_STATE.Idle Then
            mintMainStatus = MAIN_STATE.GetTrend
            mintLoopCount = 0

            If intAddr.Length = strCommand.Length Then
                mintTrendAdr = intAddr
                mstrTrendCmd = strCommand
                mintCmdIdx = 0
                ReDim mstrReadData(0 To strCommand.Length - 1)
                ReDim mudtTrendInfo(0 To intAddr.Length - 1)

                mstrTrendPA = CStr(1)
                mstrTrendStp = CStr(1)

                mintTrendInit = 1

                Call DoGetTrend()
                Return 1
            Else
                mintMainStatus = MAIN_STATE.Idle
                Return 0
            End If
        Else
            Return 0
        End If


    End Function
    ''' <summary>
    ''' Stops the loop only while it is in GetTrend; during an in-trend RUN/STO it returns 0.
    ''' </summary>
    Public Function StopTrend() As Integer
        If mintMainStatus = MAIN_STATE.GetTrend Then
            mintMainStatus = MAIN_STATE.Idle
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Replaces the command list by reference while the loop runs. The next pass over steps 5 and 6
    ''' uses it, still pairing each entry with mintTrendAdr by index.
    ''' </summary>
    Public Function SetTrendCommand(ByVal strCommand() As String) As Integer
        If mintMainStatus = MAIN_STATE.GetTrend Then
            mstrTrendCmd = strCommand
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Steps 1 to 4 run once per slot: TTM read, store type,  DP read, store value. Steps 5 and 6
    ''' read each trend command. Steps 7 to 9 read PT and STP at the monitor address and send any
    ''' pending RUN or STO, and step 10 returns to step 5. Storing 0, 4 or 6 before a kick makes the
    ''' next call step 1, 5 or 7.
    ''' </summary>
    Private Sub DoGetTrend(Optional ByVal strCmd As String = "", Optional ByVal strData As String = "")
        If mintMainStatus = MAIN_STATE.GetTrend Or mintMainStatus = MAIN_STATE.RunStartStopInTrend Then

        Else
            Return
        End If
        mintLoopCount = mintLoopCount + 1
        Select Case mintLoopCount
            Case 1
                If mudtTrendInfo.Length > mintCmdIdx Then

                    ' Slots with an address of 0 or less get no TTM or  DP read and keep empty
                    ' info.
                    If mintTrendAdr(mintCmdIdx) > 0 Then
                        mudtTrendInfo(mintCmdIdx).intAddr = mintTrendAdr(mintCmdIdx)

                        If ctrlRs232c.SendReadRequest(mintTrendAdr(mintCmdIdx), "TTM") = 1 Then
                            Debug.WriteLine("DoGetTrend Send[" & CStr(mintTrendAdr(mintCmdIdx)) & ":TTM]")
                        Else
                            mintRetryCount = mintRetryCount + 1
                        End If
                    Else
                        mintCmdIdx = mintCmdIdx + 1
                        mintLoopCount = 0
                        Call tmrDoKicker.Start()
                    End If
                Else
                    ' Every slot is done, so storing 4 makes the kicker open step 5 with the first
                    ' command.
                    mintCmdIdx = 0
                    mintLoopCount = 4
                    Call tmrDoKicker.Start()

                End If
            Case 2
                mudtTrendInfo(mintCmdIdx).strType = strCmd & strData
                Call tmrDoKicker.Start()

            Case 3
                If ctrlRs232c.SendReadRequest(mintTrendAdr(mintCmdIdx), " DP") = 1 Then
                    Debug.WriteLine("DoGetTrend Send[" & CStr(mintTrendAdr(mintCmdIdx)) & ": DP]")
                Else
                    mintRetryCount = mintRetryCount + 1
                End If
            Case 4
                If IsNumeric(strData) Then mudtTrendInfo(mintCmdIdx).intValDP = CInt(strData)
                mintCmdIdx = mintCmdIdx + 1
                mintLoopCount = 0
                Call tmrDoKicker.Start()
            Case 5
                If mstrTrendCmd.Length > mintCmdIdx Then
                    If mstrTrendCmd(mintCmdIdx).Equals(String.Empty) = False Then
                        If ctrlRs232c.SendReadRequest(mintTrendAdr(mintCmdIdx), mstrTrendCmd(mintCmdIdx)) = 1 Then

                            Debug.WriteLine("DoGetTrend Send[" & CStr(mintTrendAdr(mintCmdIdx)) & ":" & mstrTrendCmd(mintCmdIdx) & "]")


                        Else
                            mintRetryCount = mintRetryCount + 1

                        End If

                    Else
                        ' An empty command leaves its reading empty and goes straight to the next
                        ' slot at step 5.
                        mstrReadData(mintCmdIdx) = String.Empty
                        mintCmdIdx = mintCmdIdx + 1
                        mintLoopCount = 4
                        Call tmrDoKicker.Start()
                    End If

                Else
                    ' After the last command, OnGetTrendInfo fires on the first pass only, and
                    ' storing 6 sends the kicker to step 7.
                    If mintTrendInit = 1 Then
                        mintTrendInit = 0
                        RaiseEvent OnGetTrendInfo(mudtTrendInfo)
                    End If
                    mintCmdIdx = 0
                    mintLoopCount = 6
                    Call tmrDoKicker.Start()
                End If
            Case 6
                If strCmd = mstrTrendCmd(mintCmdIdx) Then
                    mstrReadData(mintCmdIdx) = strData
                ElseIf strCmd <> String.Empty Then
                    ' A call without a reply comes after a NAK or a time-out, whose marker stays.
                    mstrReadData(mintCmdIdx) = String.Empty
                    Debug.WriteLine("DoGetTrend コマンドエラー Send = " & mstrTrendCmd(mintCmdIdx) & " : Recv = " & strCmd)
                End If
                mintCmdIdx = mintCmdIdx + 1
                mintLoopCount = 4
                Call tmrDoKicker.Start()

            Case 7
                If ctrlRs232c.SendReadRequest(mintTrendMonitorAdr, " PT") = 1 Then
                    Debug.WriteLine("DoGetTrend Send[" & CStr(mintTrendMonitorAdr) & ": PT]")
                End If
            Case 8
                ' Change events fire only when the reply differs from the last one kept.
                If mstrTrendPA <> strData Then
                    mstrTrendPA = strData
                    RaiseEvent OnTrendPAStatusChanged(mintTrendMonitorAdr, mstrTrendPA)
                End If
                If ctrlRs232c.SendReadRequest(mintTrendMonitorAdr, "STP") = 1 Then
                    Debug.WriteLine("DoGetTrend Send[" & CStr(mintTrendMonitorAdr) & ":STP]")
                End If

            Case 9
                If mstrTrendStp <> strData Then
                    mstrTrendStp = strData
                    RaiseEvent OnTrendStpStatusChanged(mintTrendMonitorAdr, mstrTrendStp)
                End If


                ' A pending RUN or STOP switches the state to RunStartStopInTrend before sending,
                ' which is the state besides Idle that ExecRUNCommand and ExecSTOCommand accept.
                ' The acknowledgement then calls back into step 10. Without a request, the kicker
                ' goes on to step 10.
                If mblnRunStatusInTrend = SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS.RUN Then
                    mintMainStatus = MAIN_STATE.RunStartStopInTrend
                    Call ExecRUNCommand(mintTrendMonitorAdr)
                ElseIf mblnRunStatusInTrend = SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS.STOP Then
                    mintMainStatus = MAIN_STATE.RunStartStopInTrend
                    Call ExecSTOCommand(mintTrendMonitorAdr)
                Else
                    Call tmrDoKicker.Start()
                End If


            Case 10
                ' Back from an in-trend RUN/STO, the state returns to GetTrend and the request is
                ' cleared, so it is sent only once. The loop then restarts at step 5.
                If mintMainStatus = MAIN_STATE.RunStartStopInTrend Then
                    mintMainStatus = MAIN_STATE.GetTrend
                    mblnRunStatusInTrend = SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS.NON_SET
                End If
                mintCmdIdx = 0
                mintLoopCount = 4
                Call tmrDoKicker.Start()

        End Select
    End Sub

    ''' <summary>
    ''' Returns the live buffer itself. Its entries keep changing while the loop runs and may hold
    ''' the CL_NAK or CL_UNCONNECT text.
    ''' </summary>
    Public Function GetTrendData() As String()

        Return mstrReadData

    End Function


#End Region

#Region " [ Rs232cControl.ErrorResponse] "
    Private Sub ctrlRs232c_OnErrorResponse(ByVal intErrCode As Integer, ByVal strErrCmd As String) Handles ctrlRs232c.OnErrorResponse
        ' NAK from the device. The message carries the error code only in Japanese and gets the
        ' command ID when one is given. Most sequences then ask whether to continue. Yes calls the
        ' routine again with no reply, which moves it past the failed step; No returns to Idle and
        ' raises OnCommunicationError.
        Dim strMessage As String = "NAKを受信しました。" & vbCrLf & _
        "エラーコード = " & intErrCode.ToString
        Dim strTitle As String = "通信エラー"
        If mintOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
            strMessage = "Received NAK."
            strTitle = "Communication error"
        End If

        If strErrCmd.Equals(String.Empty) = False Then
            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                strMessage = strMessage & vbCrLf & "識別子 = " & strErrCmd
            Else
                strMessage = strMessage & vbCrLf & "ID = " & strErrCmd
            End If
        End If

        Select Case mintMainStatus
            Case MAIN_STATE.GetParam
                RaiseEvent OnGetParamError(strErrCmd)
                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                    strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                Else
                    strMessage = strMessage & vbCrLf & "Continue processing?"

                End If

                If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    DoGetParam()

                Else
                    mintMainStatus = MAIN_STATE.Idle
                    Call InitPoolingData()
                    RaiseEvent OnCommunicationError()
                End If



            Case MAIN_STATE.SetParam
                ' These commands are deferred on a first NAK: their count is raised and the
                ' sequence carries on as if the write were acknowledged, to be written again in
                ' the resend round. A second NAK, or any NAK once a round has started, asks the
                ' user.
                If strErrCmd.Equals(" SS") OrElse _
                strErrCmd.Equals("SLH") OrElse _
                strErrCmd.Equals("SLL") OrElse _
                strErrCmd.Equals("PM1") OrElse _
                strErrCmd.Equals("PM2") OrElse _
                strErrCmd.Equals("AT1") OrElse _
                strErrCmd.Equals("AT2") OrElse _
                strErrCmd.Equals("AT3") OrElse _
                strErrCmd.Equals("MH1") OrElse strErrCmd.Equals("ML1") OrElse _
                strErrCmd.Equals("MH2") OrElse strErrCmd.Equals("ML2") OrElse _
                strErrCmd.Equals("MH3") OrElse strErrCmd.Equals("ML3") OrElse _
                strErrCmd.Equals("MH4") OrElse strErrCmd.Equals("ML4") OrElse _
                strErrCmd.Equals("MH5") OrElse strErrCmd.Equals("ML5") OrElse _
                strErrCmd.Equals("MH6") OrElse strErrCmd.Equals("ML6") OrElse _
                strErrCmd.Equals("MH7") OrElse strErrCmd.Equals("ML7") OrElse _
                strErrCmd.Equals("MH8") OrElse strErrCmd.Equals("ML8") OrElse _
                strErrCmd.Equals("FSH") OrElse strErrCmd.Equals("FSL") Then
                    If mintNakState(mintCmdIdx) >= 1 OrElse mintRetry > 0 Then
                        RaiseEvent OnSetParamError(strErrCmd)
                        If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                            strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                        Else
                            strMessage = strMessage & vbCrLf & "Continue processing?"

                        End If
                        If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                            DoSetParam()
                        Else
                            mintMainStatus = MAIN_STATE.Idle
                            Call InitPoolingData()
                            RaiseEvent OnCommunicationError()

                        End If


                    Else
                        mintNakState(mintCmdIdx) = mintNakState(mintCmdIdx) + 1
                        Call DoSetParam()
                    End If
                Else
                    RaiseEvent OnSetParamError(strErrCmd)
                    If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                        strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                    Else
                        strMessage = strMessage & vbCrLf & "Continue processing?"

                    End If
                    If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                        DoSetParam()
                    Else
                        mintMainStatus = MAIN_STATE.Idle
                        Call InitPoolingData()
                        RaiseEvent OnCommunicationError()

                    End If
                End If
            Case MAIN_STATE.GetProgram
                ' A 7-character ID is split into a 3-character command, a 2-digit pattern and a
                ' 2-digit step for the error event, so "SSV0102" gives SSV, 1, 2.
                If strErrCmd.Length = 7 Then
                    If IsNumeric(strErrCmd.Substring(3, 2)) And IsNumeric(strErrCmd.Substring(5, 2)) Then

                        RaiseEvent OnGetProgramError(strErrCmd.Substring(0, 3), _
                        CInt(strErrCmd.Substring(3, 2)), CInt(strErrCmd.Substring(5, 2)))
                    End If
                End If
                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                    strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                Else
                    strMessage = strMessage & vbCrLf & "Continue processing?"

                End If

                If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Hand) = DialogResult.Yes Then
                    DoGetProgram()
                Else
                    mintMainStatus = MAIN_STATE.Idle
                    Call InitPoolingData()
                    RaiseEvent OnCommunicationError()

                End If
                Exit Sub

            Case MAIN_STATE.SetProgramPattInfo
                If strErrCmd.Length = 7 Then
                    If IsNumeric(strErrCmd.Substring(3, 2)) And IsNumeric(strErrCmd.Substring(5, 2)) Then

                        RaiseEvent OnSetProgramError(strErrCmd.Substring(0, 3), _
                        CInt(strErrCmd.Substring(3, 2)), CInt(strErrCmd.Substring(5, 2)))
                    End If
                End If
                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                    strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                Else
                    strMessage = strMessage & vbCrLf & "Continue processing?"

                End If

                If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    DoSetProgramPattInfo()
                Else
                    mintMainStatus = MAIN_STATE.Idle
                    Call InitPoolingData()
                    RaiseEvent OnCommunicationError()

                End If

            Case MAIN_STATE.SetProgram
                If strErrCmd.Length = 7 Then
                    If IsNumeric(strErrCmd.Substring(3, 2)) And IsNumeric(strErrCmd.Substring(5, 2)) Then

                        RaiseEvent OnSetProgramError(strErrCmd.Substring(0, 3), _
                        CInt(strErrCmd.Substring(3, 2)), CInt(strErrCmd.Substring(5, 2)))
                    End If
                End If
                If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                    strMessage = strMessage & vbCrLf & "処理を継続しますか？"
                Else
                    strMessage = strMessage & vbCrLf & "Continue processing?"

                End If

                If MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    Call DoSetProgram()
                Else
                    mintMainStatus = MAIN_STATE.Idle
                    Call InitPoolingData()
                    RaiseEvent OnCommunicationError()

                End If

            ' While polling, only the event is raised: no dialog and no state change.
            Case MAIN_STATE.Pooling
                RaiseEvent OnCommunicationError()

            Case MAIN_STATE.ReadType
                MessageBox.Show(strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mintMainStatus = MAIN_STATE.Idle
                InitPoolingData()
                ' "-99999" is reported as the version so listeners see that the read failed.
                RaiseEvent OnReadTypeComplete("-99999", "")
                RaiseEvent OnCommunicationError()

            Case MAIN_STATE.GetTrend
                ' From step 5 on, the slot gets the NAK marker (except for the PT and STP reads)
                ' and the loop continues; the empty call into step 6 keeps the marker. Before step
                ' 5 the setup fails, so OnGetTrendInfo gets Nothing and the loop stops.
                If mintLoopCount >= 5 Then
                    If strErrCmd.Equals(" PT") Or strErrCmd.Equals("STP") Then

                    Else
                        mstrReadData(mintCmdIdx) = CL_NAK.ToString

                    End If
                    DoGetTrend()
                    RaiseEvent OnTrendError(strMessage)

                Else
                    RaiseEvent OnGetTrendInfo(Nothing)

                    mintMainStatus = MAIN_STATE.Idle

                End If

            Case MAIN_STATE.RunStartStopInTrend
                ' An in-trend RUN/STO NAK is shown, then the loop resumes at step 10, which clears
                ' the request.
                MessageBox.Show(strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                RaiseEvent OnCommunicationError()
                Call DoGetTrend()

            Case Else
                ' Any other state, Idle included, shows the message and aborts to Idle.
                MessageBox.Show(strMessage, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                mintMainStatus = MAIN_STATE.Idle
                InitPoolingData()
                RaiseEvent OnCommunicationError()


        End Select
    End Sub
#End Region

#Region " [ Rs232cControl.InitErr ] "
    Private Sub ctrlRs232c_OnInitErr(ByVal strErrMsg As String) Handles ctrlRs232c.OnInitErr
        ' A port that cannot open is shown and reported as a communication error, with the state
        ' left unchanged.
        MessageBox.Show(strErrMsg, "ComPortError", MessageBoxButtons.OK, MessageBoxIcon.Error)
        RaiseEvent OnCommunicationError()
    End Sub
#End Region

#Region " [ Rs232cControl.ReadResponse ] "
    Private Sub ctrlRs232c_OnReadResponse(ByVal strCommand As String, ByVal strData As String) Handles ctrlRs232c.OnReadResponse
        ' Routes each read reply to the running sequence. While polling, the item's event is
        ' raised first, with a CSV reply raised as OnSV1StatusChanged, and then the cycle
        ' advances.
        Debug.WriteLine("ctrlRs232c_OnReadResponse : CMD = " & strCommand & " / DATA = " & strData)

        Select Case mintMainStatus
            Case MAIN_STATE.Pooling
                Select Case strCommand
                    Case " DP"
                        RaiseEvent OnDPStatusChanged(strData)
                    Case "CNT"
                        RaiseEvent OnCNTStatusChanged(strData)
                    Case " CF"
                        RaiseEvent OnCFStatusChanged(strData)
                    Case "PV1"
                        RaiseEvent OnPV1StatusChanged(strData)
                    Case "CSV"
                        RaiseEvent OnSV1StatusChanged(strData)
                    Case "MV1"
                        RaiseEvent OnMV1StatusChanged(strData)
                    Case "MV2"
                        RaiseEvent OnMV2StatusChanged(strData)
                    Case "OM1"
                        RaiseEvent OnOM1StatusChanged(strData)
                    Case Else
                End Select
                DoPooling()

            Case MAIN_STATE.GetParam
                DoGetParam(strCommand, strData)

            Case MAIN_STATE.SetParam
                ' During SetParam only an " MD" reply is acted on. A value of 3 raises
                ' OnAutoTuneExecute and ends the write at Idle; any other value kicks the current
                ' step on.
                If strCommand.Equals(" MD") Then
                    If CInt(strData) = 3 Then
                        RaiseEvent OnAutoTuneExecute()
                        mintMainStatus = MAIN_STATE.Idle
                    Else
                        Call tmrDoKicker.Start()
                    End If

                End If


            Case MAIN_STATE.ReadType
                DoReadType(strCommand, strData)


            Case MAIN_STATE.GetTrend
                DoGetTrend(strCommand, strData)

            Case MAIN_STATE.GetProgram
                DoGetProgram(strCommand, strData)
            Case MAIN_STATE.ReadMakerSetting
                DoReadMakerSetting(strCommand, strData)

        End Select

    End Sub
#End Region

#Region " [ Rs232cControl.SendComplete ] "
    Private Sub ctrlRs232c_OnSendComplete(ByVal strData As String) Handles ctrlRs232c.OnSendComplete
        ' Forwards the raw sent frame as status text.
        RaiseEvent OnStatusChangedMessage(strData)
    End Sub
#End Region

#Region " [ Rs232cControl.ReceivedComplete] "
    Private Sub ctrlRs232c_OnReceivedComplete(ByVal strData As String) Handles ctrlRs232c.OnReceivedComplete
        ' Forwards the raw received frame as status text.
        RaiseEvent OnStatusChangedMessage(strData)
    End Sub
#End Region

#Region " [ Rs232cControl.ReceivedFormatError ] "
    Private Sub ctrlRs232c_OnReceivedFormatError() Handles ctrlRs232c.OnReceivedFormatError
        Dim strMsg As String = "受信データのフォーマットが異常です。"
        Dim strTitle As String = "通信エラー"
        If mintOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
            strMsg = "The incoming data format is abnormal"
            strTitle = "Communication error"
        End If

        ' From step 5 on, trend format errors mark the slot with CL_UNCONNECT and the loop carries
        ' on; earlier ones end the trend with OnGetTrendInfo(Nothing). An in-trend RUN/STO resumes
        ' the loop, and any other state aborts to Idle.
        If mintMainStatus = MAIN_STATE.GetTrend Then
            If mintLoopCount >= 5 Then

                mstrReadData(mintCmdIdx) = CL_UNCONNECT.ToString

                DoGetTrend()
                RaiseEvent OnTrendError(strMsg)
            Else
                RaiseEvent OnGetTrendInfo(Nothing)
                mintMainStatus = MAIN_STATE.Idle

            End If

        ElseIf mintMainStatus = MAIN_STATE.RunStartStopInTrend Then
            RaiseEvent OnCommunicationError()
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call DoGetTrend()
        Else
            RaiseEvent OnCommunicationError()
            mintMainStatus = MAIN_STATE.Idle
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            InitPoolingData()

        End If
    End Sub
#End Region

#Region " [ Rs232cControl.ResponseTimeOut ] "
    Private Sub ctrlRs232c_OnResponseTimeOut(ByVal strMessage As String) Handles ctrlRs232c.OnResponseTimeOut
        Dim strMsg As String
        Dim strTitle As String

        If strMessage.Equals(String.Empty) Then
            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                strMsg = "タイムアウトエラーが発生しました。"
                strTitle = "通信エラー"
            Else
                strMsg = "The time-out error occurred."
                strTitle = "Communication error"
            End If
        Else
            If mintOsLanguage = SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.OS_JP Then
                strMsg = "タイムアウトエラーが発生しました。" & vbCrLf & _
                "[" & strMessage & "]"
                strTitle = "通信エラー"
            Else
                strMsg = "The time-out error occurred." & vbCrLf & _
                "[" & strMessage & "]"
                strTitle = "Communication error"
            End If
        End If

        ' While polling, the error is raised and the cycle restarts at step 1 without leaving
        ' Pooling. The trend loop is handled as for a format error, and other sequences are
        ' aborted to Idle after the message.
        If mintMainStatus = MAIN_STATE.Pooling Then
            RaiseEvent OnCommunicationError()
            mintMainStatus = MAIN_STATE.Pooling
            InitPoolingData()
            mintDoPooling = 0
            Call DoPooling()

        ElseIf mintMainStatus = MAIN_STATE.GetTrend Then
            If mintLoopCount >= 5 Then
                mstrReadData(mintCmdIdx) = CL_UNCONNECT.ToString
                DoGetTrend()
                RaiseEvent OnTrendError(strMsg)
            Else
                RaiseEvent OnGetTrendInfo(Nothing)
                mintMainStatus = MAIN_STATE.Idle
            End If
        ElseIf mintMainStatus = MAIN_STATE.RunStartStopInTrend Then
            RaiseEvent OnCommunicationError()
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call DoGetTrend()
        Else
            RaiseEvent OnCommunicationError()
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            mintMainStatus = MAIN_STATE.Idle
            InitPoolingData()


        End If

    End Sub
#End Region

#Region " [ Rs232cControl.WriteResponse] "
    Private Sub ctrlRs232c_OnWriteResponse() Handles ctrlRs232c.OnWriteResponse
        ' Routes write acknowledgements. Multi-step sequences take their next step, while
        ' InitWork, AtStart, AtStop, RunStart and RunStop raise their completion event and then
        ' return to Idle. The event comes before Idle, so its handler cannot start a new sequence.
        Select Case mintMainStatus
            Case MAIN_STATE.GetParam
                DoGetParam()
            Case MAIN_STATE.SetParam
                DoSetParam()

            Case MAIN_STATE.InitWork
                RaiseEvent OnInitWorkComplete()
                mintMainStatus = MAIN_STATE.Idle

            Case MAIN_STATE.AtStart
                RaiseEvent OnAtCommandComplete(1)
                mintMainStatus = MAIN_STATE.Idle


            Case MAIN_STATE.AtStop
                RaiseEvent OnAtCommandComplete(0)
                mintMainStatus = MAIN_STATE.Idle

            Case MAIN_STATE.Backup
                DoBackup()

            Case MAIN_STATE.Initialize
                DoInitialize()

            Case MAIN_STATE.SetProgramPattInfo
                DoSetProgramPattInfo()
            Case MAIN_STATE.SetProgram
                DoSetProgram()
            Case MAIN_STATE.RunStart
                RaiseEvent OnRUNCommandComplete()
                mintMainStatus = MAIN_STATE.Idle

            Case MAIN_STATE.RunStop
                RaiseEvent OnSTOCommandComplete()
                mintMainStatus = MAIN_STATE.Idle

            Case MAIN_STATE.RunStartStopInTrend
                ' The completion event follows the stored request, and the trend loop then resumes
                ' at step 10.
                If mblnRunStatusInTrend = SystemDef.SystemDefWrap.cSystemDef.RUN_STATUS.RUN Then
                    RaiseEvent OnRUNCommandComplete()
                Else
                    RaiseEvent OnSTOCommandComplete()
                End If
                DoGetTrend()

        End Select
    End Sub
#End Region

    Private Sub uMainControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the version label as wide as the control.
        Me.lblVersion.Width = Me.Width

    End Sub
    ''' <summary>
    ''' Polling results, one event per item read in DoPooling, each carrying the raw reply data.
    ''' </summary>
    Public Event OnDPStatusChanged(ByVal strData As String)

    Public Event OnCNTStatusChanged(ByVal strData As String)
    Public Event OnPV1StatusChanged(ByVal strData As String)
    Public Event OnSV1StatusChanged(ByVal strData As String)
    Public Event OnMV1StatusChanged(ByVal strData As String)
    Public Event OnMV2StatusChanged(ByVal strData As String)
    Public Event OnOM1StatusChanged(ByVal strData As String)
    Public Event OnCFStatusChanged(ByVal strData As String)

    ''' <summary>
    ''' Raised by the error handlers, by DoPooling when refused sends exceed the retry limit, and
    ''' when the port cannot be opened.
    ''' </summary>
    Public Event OnCommunicationError()


    Public Event OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer)
    Public Event OnParamSendComplete()
    Public Event OnStatusChangedMessage(ByVal strMessage As String)
    ''' <summary>
    ''' The two numbers depend on the sequence: the command index and last index for parameters, the
    ''' item number and item total for GetProgram, and the pattern index or row count for
    ''' SetProgram.
    ''' </summary>
    Public Event OnProgresStatusChanged(ByVal intCurrent As Integer, ByVal intTotal As Integer)
    Public Event OnSetParamError(ByVal strCommand As String)
    Public Event OnGetParamError(ByVal strCommand As String)
    Public Event OnInitWorkComplete()
    Public Event OnAtCommandComplete(ByVal intSw As Integer)
    Public Event OnAutoTuneExecute()
    Public Event OnBackupComplete()
    Public Event OnInitializeComplete()
    Public Event OnRUNCommandComplete()
    Public Event OnSTOCommandComplete()
    Public Event OnReadTypeComplete(ByVal strVersion As String, ByVal strType As String)
    ''' <summary>
    ''' Carries Nothing when the trend setup fails before step 5.
    ''' </summary>
    Public Event OnGetTrendInfo(ByVal udtTrendInfo() As SystemDef.SystemDefWrap.cSystemDef.TrendInfo)
    Public Event OnTrendComplete(ByVal strData() As String)
    Public Event OnGetProgramComplete(ByVal udtPattData() As SystemDef.SystemDefWrap.cSystemDef.PattInfo, ByVal udtData(,) As SystemDef.SystemDefWrap.cSystemDef.StepInfo)
    Public Event OnSetProgramComplete()

    Public Event OnTrendError(ByVal strErrMsg As String)
    Public Event OnSetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer)
    Public Event OnGetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer)
    Public Event OnTrendPAStatusChanged(ByVal intAddr As Integer, ByVal strData As String)
    Public Event OnTrendStpStatusChanged(ByVal intAddr As Integer, ByVal strData As String)

    Public Event OnReadMakerSettingComplete(ByVal strCommand() As String, ByVal strData() As String)
End Class
