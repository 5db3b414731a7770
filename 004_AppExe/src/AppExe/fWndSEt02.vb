' Shows eight wait parameters as edit controls and converts them to and from command strings. Even
' indexes hold a numeric zone value; odd indexes hold an hour/minute combo pair. A control's
' position in mctrlValue matches its command's position in gstrCmdSet02, so Array.IndexOf on a
' command finds the right control. CtrlMain and ClsLimitParam must be set before InitDisplay,
' GetValue or OnParamReceivedComplete run, because those use mctrlMain and mclsLimitParam
' directly. Received values come in through OnParamReceivedComplete and outgoing values leave
' through GetValue, while decimal-place and unit changes arrive as mclsLimitParam events.
Imports Trend
Imports SystemDef.SystemDefWrap

Namespace AppExe
Public Class fWndSEt02
    ''' <summary>ラベル表示用文字列リスト</summary>
    Private mstrCaption() As String = {"WZ1", "Wt1", "WZ2", "Wt2", "WZ3", "Wt3", "WZ4", "Wt4"}

    ''' <summary>ラベル表示用タイトル文字列リスト</summary>
    Private mstrTitle(,) As String = { _
        {"ウェイトゾーン１設定", "ウェイト時間１設定", "ウェイトゾーン２設定", "ウェイト時間２設定", _
         "ウェイトゾーン３設定", "ウェイト時間３設定", "ウェイトゾーン４設定", "ウェイト時間４設定"}, _
        {"Wait zone1", "Wait time1", "Wait zone2", "Wait time2", _
         "Wait zone3", "Wait time3", "Wait zone4", "Wait time4"}}

    ''' <summary>ラベル表示用単位文字列リスト</summary>
    Private mstrUnit(,) As String = { _
        {"[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]"}, _
        {"[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]", "[°C,dig]", "[h,m]"}}

    ''' <summary>状態表示用コントロールクラス配列</summary>
    Private mctrlValue() As EditIfControl.uEditIfControl

    ''' <summary>メイン制御クラス</summary>
    Private WithEvents mctrlMain As MainControl.uMainControl

    ''' <summary>パラメータ範囲クラス</summary>
    Private WithEvents mclsLimitParam As cLimitParam

    ''' <summary>パラメータ種類クラス</summary>
    Private WithEvents mclsTypeParam As cTypeParam

    ''' <summary>制御元フォーム</summary>
    Private WithEvents mfrmMdiMain As fMdiMain

    '== Initialize =====================================================================================================
    ''' <summary>Creates a New instance Of the <see cref="fWndSEt02" /> Class.</summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。

        ' ---------------------------------------------------------------------------------------------------------------
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ' ---------------------------------------------------------------------------------------------------------------
        InitControl()
    End Sub

    ''' <summary>コントロールの初期化を行う</summary>
    Private Sub InitControl()
        ' Each control gets its title from the mstrTitle row chosen by gintOsLanguage, so that
        ' value must be 0 or 1 or the two-dimensional lookup throws.
        Dim clsSystem As New SystemDef.SystemDefWrap.cSystemDef

        ' Control class initialization
        ReDim mctrlValue(7)
        ' Controls 0, 2, 4 and 6 keep the default item type and take a numeric value.
        mctrlValue(0) = ctrlValue00
        mctrlValue(0).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 0))

        ' ItemType 1 with ComboCount 2 turns the odd-indexed controls into a pair of combo boxes,
        ' which SetComboItem later fills with hour and minute lists.
        mctrlValue(1) = ctrlValue01
        mctrlValue(1).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 1))
        mctrlValue(1).ItemType = 1
        mctrlValue(1).ComboCount = 2

        mctrlValue(2) = ctrlValue02
        mctrlValue(2).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 2))

        mctrlValue(3) = ctrlValue03
        mctrlValue(3).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 3))
        mctrlValue(3).ItemType = 1
        mctrlValue(3).ComboCount = 2

        mctrlValue(4) = ctrlValue04
        mctrlValue(4).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 4))

        mctrlValue(5) = ctrlValue05
        mctrlValue(5).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 5))
        mctrlValue(5).ItemType = 1
        mctrlValue(5).ComboCount = 2

        mctrlValue(6) = ctrlValue06
        mctrlValue(6).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 6))

        mctrlValue(7) = ctrlValue07
        mctrlValue(7).CaptionTitle = clsSystem.ConvNarrow(mstrTitle(gintOsLanguage, 7))
        mctrlValue(7).ItemType = 1
        mctrlValue(7).ComboCount = 2

        ' Initialized Control Class Array
        For i As Integer = 0 To mctrlValue.Length - 1

            ' Button captions come from mstrCaption by the same index.
            ' mfrmMdiMain_OnMenuCheckedStatusChanged later matches menu captions against that
            ' array, so the two stay aligned.
            mctrlValue(i).OsLanguage = gintOsLanguage
            mctrlValue(i).CaptionButton = mstrCaption(i)
            ' TabIndex follows array order, so tabbing moves zone 1, time 1, zone 2 and so on.
            mctrlValue(i).TabIndex = i

            ' One shared handler serves every control; the handlers identify the sender through
            ' IsContorlNo on the control's Name.
            AddHandler mctrlValue(i).OnComboSelectedIndexChanged, AddressOf mctrlValue_OnComboSelectedIndexChanged
            AddHandler mctrlValue(i).OnNumericValueChanged, AddressOf mctrlValue_OnNumericValueChanged
            AddHandler mctrlValue(i).OnHelpButtonClicked, AddressOf mctrlValue_OnHelpButtonClicked
        Next

        ' CreateCombItem
        Call SetComboItem()

        ' MDI Parent Form Setting
        mfrmMdiMain = CType(gfrmMdiMain, fMdiMain)

    End Sub

    ''' <summary>コンボ選択項目を作成する</summary>
    Private Sub SetComboItem()
        ' Builds the display lists for the two combos of each wait-time control. The item position
        ' equals the number shown, so a selected index can be read directly as hours or minutes.
        Dim clsSystem As cSystemDef
        Dim strListHour(99) As String
        Dim strListMin(59) As String
        Dim lngCount As Integer
        clsSystem = New cSystemDef
        ' Variable Reset 
        For i As Integer = 0 To strListHour.Length - 1
            ' Hour items are unpadded, for example "7:H" or "7:時間", covering 0 to 99.
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strListHour(i) = String.Concat(i.ToString, ":時間")
            Else
                strListHour(i) = String.Concat(i.ToString, ":H")
            End If
        Next
        For i As Integer = 0 To strListMin.Length - 1
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                ' Minute items are zero-padded to two digits, for example "05:M", covering 00 to
                ' 59.
                strListMin(i) = String.Concat(Format(i, "00"), ":分")
            Else
                strListMin(i) = String.Concat(Format(i, "00"), ":M")
            End If
        Next
        ' Combo 0 gets the hour list and combo 1 the minute list. OnParamReceivedComplete writes
        ' hours and minutes into these same combo indexes.
        mctrlValue(1).ComboValue(0) = strListHour
        mctrlValue(1).ComboValue(1) = strListMin

        mctrlValue(3).ComboValue(0) = strListHour
        mctrlValue(3).ComboValue(1) = strListMin

        mctrlValue(5).ComboValue(0) = strListHour
        mctrlValue(5).ComboValue(1) = strListMin

        mctrlValue(7).ComboValue(0) = strListHour
        mctrlValue(7).ComboValue(1) = strListMin
    End Sub

    ''' <summary>コントロールの初期化を行う</summary>
    ''' <remarks>制御が有効になった時点で行う</remarks>
    Public Sub InitDisplay()
        ' Sets the default display: limits and a value of 5 for each zone control, and 1 hour 0
        ' minutes for each time control. It is meant to run once the control is enabled.
        Dim clsLimit As cSystemDef.LIMIT_PARAM
        Dim clsSystem As New SystemDef.SystemDefWrap.cSystemDef

        ' Limit Message
        clsSystem.SetLimitMessageState(CType(mctrlValue, Object()), 0)

        ' Limit Param Set
        clsLimit = mclsLimitParam.GetLimitParam(4, 0, -1)
        mctrlValue(0).LimitParam = clsLimit
        mctrlValue(0).IsNumericValue = 5
        mctrlValue(0).IsUnit = mstrUnit(gintOsLanguage, 0)

        ' Default wait time: hour combo index 1 and minute combo index 0, which the SetComboItem
        ' lists show as 1 hour 00 minutes.
        mctrlValue(1).IsComboSelectedIndex(0) = 1
        mctrlValue(1).IsComboSelectedIndex(1) = 0
        mctrlValue(1).IsUnit = mstrUnit(gintOsLanguage, 1)

        clsLimit = mclsLimitParam.GetLimitParam(4, 2, -1)
        mctrlValue(2).LimitParam = clsLimit
        mctrlValue(2).IsNumericValue = 5
        mctrlValue(2).IsUnit = mstrUnit(gintOsLanguage, 2)

        mctrlValue(3).IsComboSelectedIndex(0) = 1
        mctrlValue(3).IsComboSelectedIndex(1) = 0
        mctrlValue(3).IsUnit = mstrUnit(gintOsLanguage, 3)

        clsLimit = mclsLimitParam.GetLimitParam(4, 4, -1)
        mctrlValue(4).LimitParam = clsLimit
        mctrlValue(4).IsNumericValue = 5
        mctrlValue(4).IsUnit = mstrUnit(gintOsLanguage, 4)

        mctrlValue(5).IsComboSelectedIndex(0) = 1
        mctrlValue(5).IsComboSelectedIndex(1) = 0
        mctrlValue(5).IsUnit = mstrUnit(gintOsLanguage, 5)

        clsLimit = mclsLimitParam.GetLimitParam(4, 6, -1)
        mctrlValue(6).LimitParam = clsLimit
        mctrlValue(6).IsNumericValue = 5
        mctrlValue(6).IsUnit = mstrUnit(gintOsLanguage, 6)

        mctrlValue(7).IsComboSelectedIndex(0) = 1
        mctrlValue(7).IsComboSelectedIndex(1) = 0
        mctrlValue(7).IsUnit = mstrUnit(gintOsLanguage, 7)

        ' Setting each check box to True and then False guarantees a change to False even if it
        ' was already unchecked, so any CheckedChanged handling runs and both boxes end up
        ' cleared.
        ctrlFunction.chkBlind.Checked = True
        ctrlFunction.chkSelect.Checked = True
        ctrlFunction.chkBlind.Checked = False
        ctrlFunction.chkSelect.Checked = False

        ' This overrides the zone units set from mstrUnit above with gstrUnitCD(0), the first unit
        ' code, which mclsLimitParam_OnUnitChanged documents as Celsius. The time controls keep
        ' their mstrUnit labels.
        mctrlValue(0).IsUnit = gstrUnitCD(0)
        mctrlValue(2).IsUnit = gstrUnitCD(0)
        mctrlValue(4).IsUnit = gstrUnitCD(0)
        mctrlValue(6).IsUnit = gstrUnitCD(0)
    End Sub

    ''' <summary>Select項目の設定</summary>
    ''' <remarks>Select選択可能なコントロールを選択する</remarks>
    Public Function SetSelectAll() As Integer

        ' Marks every control as selected regardless of its SelectEnabled state, unlike
        ' ctrlFunction_OnSelectCheckedChanged, which forces non-selectable controls to unchecked.
        For i As Integer = 0 To mctrlValue.Length - 1
            mctrlValue(i).IsSelectChecked = True
        Next

    End Function

    '== Public Proparty ================================================================================================
    ''' <summary>制御用クラスをセット</summary>
    ''' <value>uMainControl</value>
    Public WriteOnly Property CtrlMain() As MainControl.uMainControl
        Set(ByVal value As MainControl.uMainControl)
            ' Setting this also binds the WithEvents handlers for the OnGetParamError and
            ' OnSetParamError events.
            mctrlMain = value
        End Set
    End Property

    ''' <summary>パラメータ範囲クラスをセット</summary>
    ''' <value>cLimitParam</value>
    Public WriteOnly Property ClsLimitParam() As cLimitParam
        Set(ByVal value As cLimitParam)
            ' Setting this binds OnValDPChanged and OnUnitChanged. Until it is set, the numeric
            ' and combo change handlers return early.
            mclsLimitParam = value
        End Set
    End Property

    ''' <summary>パラメータ種類クラスをセット</summary>
    ''' <value>cTypeParam</value>
    Public WriteOnly Property ClsTypeParam() As cTypeParam
        Set(ByVal value As cTypeParam)
            mclsTypeParam = value
        End Set
    End Property

    ''' <summary>表示コントロールの有効状態をセットする</summary>
    ''' <value>Boolean</value>
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal value As Boolean)
            ' GrpBase is disabled while the children are switched and is always re-enabled at the
            ' end, whatever value is; only the edit controls, ctrlBlind and ctrlFunction follow
            ' value.
            GrpBase.Enabled = False

            For i As Integer = 0 To mctrlValue.Length - 1
                mctrlValue(i).Enabled = value
                ' Disabling resets each control's send status to OK, which clears any GETERROR or
                ' SETERROR mark left by the mctrlMain error handlers.
                If value = False Then
                    mctrlValue(i).SendStatus = cSystemDef.SEND_STATUS.OK
                End If
            Next
            ctrlBlind.Enabled = value
            ctrlFunction.Enabled = value
            GrpBase.Enabled = True

        End Set
    End Property

    '== Public Read Only Proparty ======================================================================================
    ''' <summary>定義されているパラメータ送信コマンド(読込み用)の配列を返す</summary>
    ''' <value>String()</value>
    Public ReadOnly Property CommandString() As String()
        Get
            ' The order of this array defines the control order: entry n belongs to mctrlValue(n).
            Return gstrCmdSet02
        End Get
    End Property

    ''' <summary>定義されているパラメータラベル文字列の配列を返す</summary>
    ''' <value>String()</value>
    Public ReadOnly Property CaptionString() As String()
        Get
            Return mstrCaption
        End Get
    End Property

    ''' <summary>選択中のパラメータコマンドの取得</summary>
    ''' <returns>パラメータコマンド</returns>
    Public Overloads ReadOnly Property GetValue(ByVal strCmd As String) As String
        Get
            ' Builds the outgoing text for one command. An unknown command gives -1 from IndexOf,
            ' which falls to Case Else and returns an empty string.
            Dim intIdx As Integer
            Dim strValue As String = String.Empty
            intIdx = Array.IndexOf(gstrCmdSet02, strCmd)

            Select Case intIdx
                Case 0, 2, 4, 6  'UpDown
                    ' Cast Integer 
                    strValue = Format(CDbl(mctrlValue(intIdx).IsNumericValue) * (10 ^ mclsLimitParam.ValDP), "00000")
                Case 1, 3, 5, 7  ' Combo
                    ' A time value is the three-digit formatted IsComboValue followed by the text
                    ' IsComboValueString(1) returns.
                    strValue = String.Concat(Format(mctrlValue(intIdx).IsComboValue, "000"), mctrlValue(intIdx).IsComboValueString(1))
                Case Else ' Set NullString
                    strValue = String.Empty
            End Select
            Return strValue
        End Get
    End Property

    ''' <summary>全てのパラメータコマンドを返す</summary>
    ''' <value>String()</value>
    Public Overloads ReadOnly Property GetValue() As String()
        Get
            ' The result follows gstrCmdSet02 order, one string per control, each built by the
            ' single-command overload.
            Dim strValue As String() = New String(mctrlValue.Length - 1) {}
            For i As Integer = 0 To mctrlValue.Length - 1
                strValue(i) = GetValue(gstrCmdSet02(i))
            Next

            Return strValue
        End Get
    End Property

    ''' <summary>選択パラメータコマンドかを判定する</summary>
    ''' <value>Integer</value>
    Public ReadOnly Property SelectState(ByVal strCmd As String) As Integer
        Get
            Dim intIdx As Integer
            ' strCmd must be in gstrCmdSet02. Otherwise IndexOf returns -1 and mctrlValue(-1)
            ' raises an IndexOutOfRangeException.
            intIdx = Array.IndexOf(gstrCmdSet02, strCmd)

            ' Returns 1 for selected and 0 for not selected.
            If mctrlValue(intIdx).IsSelectChecked = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>全パラメータコマンドの選択パラメータコマンドかを判定する配列</summary>
    ''' <value>Integer()</value>
    Public ReadOnly Property SelectState() As Integer()
        Get
            ' Gives the same 1/0 encoding as the single-command overload, in control order.
            Dim intVal(mctrlValue.Length - 1) As Integer

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsSelectChecked = True Then
                    intVal(i) = 1
                Else
                    intVal(i) = 0
                End If
            Next

            Return intVal
        End Get
    End Property

    ''' <summary>非表示パラメータコマンドかを判定する</summary>
    ''' <value>Integer</value>
    Public ReadOnly Property BlindState(ByVal strCmd As String) As Integer
        Get
            Dim intIdx As Integer
            ' strCmd has the same precondition as in SelectState: an unknown command gives index
            ' -1 and throws.
            intIdx = Array.IndexOf(gstrCmdSet02, strCmd)

            ' The encoding is inverted compared with SelectState: a checked blind box returns 0
            ' and an unchecked one returns 1.
            If mctrlValue(intIdx).IsBlindChecked = True Then
                Return 0
            Else
                Return 1
            End If
        End Get
    End Property

    ''' <summary>全パラメータコマンドの非表示パラメータコマンドかを判定する配列</summary>
    ''' <value>Integer()</value>
    Public ReadOnly Property BlindState() As Integer()
        Get
            ' Uses the same inverted encoding as the single-command overload: checked gives 0 and
            ' unchecked gives 1, in control order.
            Dim intVal(mctrlValue.Length - 1) As Integer

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsBlindChecked = True Then
                    intVal(i) = 0
                Else
                    intVal(i) = 1
                End If
            Next

            Return intVal
        End Get
    End Property

    '== EventHandle ====================================================================================================
    ''' <summary>EnabledChangeイベント</summary>
    Private Sub fWndSEt02_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        ' Keeps the child controls in step with the form's own Enabled state through the
        ' ControlEnabled setter.
        ControlEnabled = Me.Enabled
    End Sub

    Private Sub fWndSEt02_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    Private Sub fWndSEt02_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    ''' <summary>Loadイベント</summary>
    Private Sub fWndSEt02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window title copies the group box caption.
        Me.Text = GrpBase.Text
        ctrlBlind.SetNo = "02"

    End Sub

    Private Sub fWndSEt02_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

    ''' <summary>
    ''' Any size change puts the form back into the maximized state.
    ''' </summary>
    Private Sub fWndSEt02_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        '画面サイズを元に戻す
        Me.WindowState = Windows.Forms.FormWindowState.Maximized

    End Sub


    ''' <summary>表示チェックON/OFFと連動して各コントロールのON/OFFをする</summary>
    ''' <param name="blnChecked">True : ON False : OFF</param>
    Private Sub ctrlFunction_OnBlindCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnBlindCheckedChanged
        ' Only controls with SelectEnabled follow the master blind box; the rest are forced to
        ' unchecked. ctrlBlind then mirrors the master state.
        For i As Integer = 0 To mctrlValue.Length - 1
            If mctrlValue(i).SelectEnabled = True Then
                mctrlValue(i).IsBlindChecked = blnChecked
            Else
                mctrlValue(i).IsBlindChecked = False
            End If
        Next
        ctrlBlind.IsBlindChecked = blnChecked
    End Sub

    ''' <summary>選択チェックON/OFFと連動して各コントロールのON/OFFをする</summary>
    ''' <param name="blnChecked">True : ON False : OFF</param>
    Private Sub ctrlFunction_OnSelectCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnSelectCheckedChanged
        ' This guard exists because this handler can fire before InitControl has built the array.
        ' The blind handler has no such check.
        If mctrlValue IsNot Nothing Then
            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).SelectEnabled = True Then
                    mctrlValue(i).IsSelectChecked = blnChecked
                Else
                    mctrlValue(i).IsSelectChecked = False
                End If
            Next
        End If
    End Sub

    ''' <summary>status通信エラーイベント</summary>
    ''' <param name="strCommand">エラーのあったコマンド</param>
    Private Sub mctrlMain_OnGetParamError(ByVal strCommand As String) Handles mctrlMain.OnGetParamError
        ' Matches by gstrCmdSet02 position. A command that belongs to another screen gives -1 and
        ' is ignored.
        Dim intIdx As Integer
        intIdx = Array.IndexOf(gstrCmdSet02, strCommand)

        If intIdx >= 0 Then
            mctrlValue(intIdx).SendStatus = cSystemDef.SEND_STATUS.GETERROR
        End If

    End Sub

    ''' <summary>Main送信通信エラーイベント</summary>
    ''' <param name="strCommand">エラーのあったコマンド</param>
    Private Sub mctrlMain_OnSetParamError(ByVal strCommand As String) Handles mctrlMain.OnSetParamError
        ' Same lookup as the get-error handler, but marks the control with SETERROR.
        Dim intIdx As Integer
        intIdx = Array.IndexOf(gstrCmdSet02, strCommand)

        If intIdx >= 0 Then
            mctrlValue(intIdx).SendStatus = cSystemDef.SEND_STATUS.SETERROR
        End If

    End Sub

    ''' <summary>表示桁数変更通知イベント</summary>
    ''' <param name="intValDP">表示桁数</param>
    Private Sub mclsLimitParam_OnValDPChanged(ByVal intValDP As Integer) Handles mclsLimitParam.OnValDPChanged
        ' When the number of display decimals changes, each zone control is rescaled. The old
        ' decimal places and value are captured before ClearNumericLimit, and the new limit is
        ' applied only after the value has been rewritten.
        Dim clsSystem As New SystemDef.SystemDefWrap.cSystemDef
        Dim intDecimalPlaces As Integer
        Dim decNumeric As Decimal

        intDecimalPlaces = mctrlValue(0).LimitParam.intDecimalPlaces
        decNumeric = mctrlValue(0).IsNumericValue
        mctrlValue(0).ClearNumericLimit()
        ' If IsInpType(-1) is nonzero, the value is shifted by the change in decimal places. For
        ' example, 12.5 with old places 1 and new intValDP 0 becomes 12.5 × 10^1 = 125. Otherwise
        ' the value is passed through MathFix, and only when intValDP is 0.
        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(0).IsNumericValue = CDec(CDbl(decNumeric) * (10 ^ (intDecimalPlaces - intValDP)))
        Else
            If intValDP = 0 Then
                mctrlValue(0).IsNumericValue = clsSystem.MathFix(decNumeric)
            End If
        End If
        mctrlValue(0).LimitParam = mclsLimitParam.GetLimitParam(4, 0, -1)

        ' Control 2 repeats the same steps, using limit entry 2.
        intDecimalPlaces = mctrlValue(2).LimitParam.intDecimalPlaces
        decNumeric = mctrlValue(2).IsNumericValue
        mctrlValue(2).ClearNumericLimit()
        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(2).IsNumericValue = CDec(CDbl(decNumeric) * (10 ^ (intDecimalPlaces - intValDP)))
        Else
            If intValDP = 0 Then
                mctrlValue(2).IsNumericValue = clsSystem.MathFix(decNumeric)
            End If
        End If
        mctrlValue(2).LimitParam = mclsLimitParam.GetLimitParam(4, 2, -1)

        ' Control 4 repeats the same steps, using limit entry 4.
        intDecimalPlaces = mctrlValue(4).LimitParam.intDecimalPlaces
        decNumeric = mctrlValue(4).IsNumericValue
        mctrlValue(4).ClearNumericLimit()
        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(4).IsNumericValue = CDec(CDbl(decNumeric) * (10 ^ (intDecimalPlaces - intValDP)))
        Else
            If intValDP = 0 Then
                mctrlValue(4).IsNumericValue = clsSystem.MathFix(decNumeric)
            End If
        End If
        mctrlValue(4).LimitParam = mclsLimitParam.GetLimitParam(4, 4, -1)

        ' Control 6 repeats the same steps, using limit entry 6.
        intDecimalPlaces = mctrlValue(6).LimitParam.intDecimalPlaces
        decNumeric = mctrlValue(6).IsNumericValue
        mctrlValue(6).ClearNumericLimit()
        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(6).IsNumericValue = CDec(CDbl(decNumeric) * (10 ^ (intDecimalPlaces - intValDP)))
        Else
            If intValDP = 0 Then
                mctrlValue(6).IsNumericValue = clsSystem.MathFix(decNumeric)
            End If
        End If
        mctrlValue(6).LimitParam = mclsLimitParam.GetLimitParam(4, 6, -1)

    End Sub

    ''' <summary>単位変更通知イベント</summary>
    ''' <param name="intUnitIdx">単位index 0:℃ 1:℉</param>
    Private Sub mclsLimitParam_OnUnitChanged(ByVal intUnitIdx As Integer) Handles mclsLimitParam.OnUnitChanged
        ' Only the numeric zone controls change unit. intUnitIdx indexes gstrUnitCD, which
        ' InitDisplay starts at 0.
        mctrlValue(0).IsUnit = gstrUnitCD(intUnitIdx)
        mctrlValue(2).IsUnit = gstrUnitCD(intUnitIdx)
        mctrlValue(4).IsUnit = gstrUnitCD(intUnitIdx)
        mctrlValue(6).IsUnit = gstrUnitCD(intUnitIdx)

    End Sub

    ''' <summary>コンボ選択変更イベント</summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <param name="intComboIndex">コンボbox index</param>
    ''' <param name="intSelectedIndex">選択変更されたindex</param>
    Private Sub mctrlValue_OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal intComboIndex As Integer, ByVal intSelectedIndex As Integer)
        ' The control index comes from the sender's Name through IsContorlNo, not from the array,
        ' so the index depends on how the controls are named.
        Dim clsSystem As New cSystemDef
        Dim strName As String = CType(sender, EditIfControl.uEditIfControl).Name
        Dim intIdx As Integer = clsSystem.IsContorlNo(strName)

        If mclsLimitParam Is Nothing Then
            Exit Sub
        End If

        Select Case intIdx
            Case 0
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
            Case 7
        End Select
    End Sub

    ''' <summary>数値変更イベント</summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <param name="decValue">数値</param>
    Private Sub mctrlValue_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)
        ' Resolves the sender the same way as the combo handler and returns early until
        ' ClsLimitParam has been set.
        Dim clsSystem As New cSystemDef
        Dim strName As String = CType(sender, EditIfControl.uEditIfControl).Name
        Dim intIdx As Integer = clsSystem.IsContorlNo(strName)

        If mclsLimitParam Is Nothing Then
            Exit Sub
        End If

        Select Case intIdx
            Case 0
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
            Case 6
            Case 7
        End Select

    End Sub

    ''' <summary>uEditIfControlユーザコントロールヘルプボタン押下イベント</summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub mctrlValue_OnHelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hiding and then showing the shared help dialog reopens it at the given page and scroll
        ' position, even if it is already open.
        gdlgHelp.Hide()
        gdlgHelp.PageNo = 8
        gdlgHelp.ScrollPoint = 240
        gdlgHelp.Show()

    End Sub


    ''' <summary>MDIParentMenuChangedイベント</summary>
    ''' <param name="strCaption">変更された項目Caption</param>
    ''' <param name="blnChecked">True:Checked False:Unchecked</param>
    Private Sub mfrmMdiMain_OnMenuCheckedStatusChanged(ByVal strCaption As String, ByVal blnChecked As Boolean) Handles mfrmMdiMain.OnMenuCheckedStatusChanged
        ' Menu items are matched by caption against mstrCaption, so a menu caption must equal a
        ' button caption such as "WZ1". Captions that match nothing leave every control unchanged.
        Dim intIdx As Integer

        intIdx = Array.IndexOf(mstrCaption, strCaption)
        If intIdx >= 0 Then
            mctrlValue(intIdx).ControlVisible = blnChecked
        Else
            ' Screensゼロは該当無し
        End If
    End Sub

    '== Update Param Receive ===========================================================================================
    ''' <summary>制限値設定←→rs232c制御切り替え時イベント</summary>
    ''' <param name="intSW">1:制御転送不可でメッセージ表示 0:メッセージ非表示</param>
    Public Sub SetLimitMessageState(ByVal intSW As Integer)
        ' intSW is passed through for all eight controls at once.
        Dim clsSystem As New SystemDef.SystemDefWrap.cSystemDef

        clsSystem.SetLimitMessageState(CType(mctrlValue, Object()), intSW)

    End Sub

    ''' <summary>パラメータ受信完了イベント</summary>
    ''' <param name="strData">パラメータ文字列配列</param>
    ''' <param name="intBlind">不感帯状態(0:変更可 1:変更不可)配列</param>
    ''' <param name="intExec">選択状態配列(0:変更可 1:)配列</param>
    Public Sub OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer)
        ' Loads received values into the controls. Only controls whose select box is checked are
        ' updated; unselected ones keep their current values.
        Dim clsSystem As New SystemDef.SystemDefWrap.cSystemDef

        Dim intIdx As Integer
        Dim strVal1 As String, strVal2 As String
        Dim clsLimit As cSystemDef.LIMIT_PARAM

        Try
            If mctrlValue(0).IsSelectChecked = True Then
                ' strData, intBlind and intExec are indexed by mctrlMain's command order from
                ' IsSendCommandIndex, not by gstrCmdSet02 position.
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(0))

                ' The limit is set before the value, so the incoming value is applied under the
                ' current limit entry.
                clsLimit = mclsLimitParam.GetLimitParam(4, 0, -1)
                mctrlValue(0).LimitParam = clsLimit
                ' The received integer is scaled down by ValFileDP. For example, "00125" with
                ' ValFileDP 1 gives 125 × 10^-1 = 12.5.
                mctrlValue(0).IsNumericValue = CDec(CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP))
                mctrlValue(0).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                ' The exec flag is inverted before it sets the select box, so a flag that converts
                ' to True leaves the control unselected.
                mctrlValue(0).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            If mctrlValue(1).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(1))

                ' The character at position 0 is skipped; positions 1–2 give the hour combo and
                ' 3–4 give the minute combo. For example, "01230" gives 12 and 30. Data shorter
                ' than five characters makes Substring throw, which is caught below.
                strVal1 = strData(intIdx).Substring(1, 2)
                strVal2 = strData(intIdx).Substring(3, 2)
                mctrlValue(1).IsComboValue(0) = CInt(strVal1)
                mctrlValue(1).IsComboValue(1) = CInt(strVal2)

                mctrlValue(1).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(1).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 2 repeats the numeric pattern of control 0, using limit entry 2.
            If mctrlValue(2).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(2))
                clsLimit = mclsLimitParam.GetLimitParam(4, 2, -1)
                mctrlValue(2).LimitParam = clsLimit
                mctrlValue(2).IsNumericValue = CDec(CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP))
                mctrlValue(2).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(2).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 3 repeats the two-part time parsing of control 1.
            If mctrlValue(3).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(3))

                strVal1 = strData(intIdx).Substring(1, 2)
                strVal2 = strData(intIdx).Substring(3, 2)
                mctrlValue(3).IsComboValue(0) = CInt(strVal1)
                mctrlValue(3).IsComboValue(1) = CInt(strVal2)

                mctrlValue(3).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(3).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 4 repeats the numeric pattern, using limit entry 4.
            If mctrlValue(4).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(4))

                clsLimit = mclsLimitParam.GetLimitParam(4, 4, -1)
                mctrlValue(4).LimitParam = clsLimit
                mctrlValue(4).IsNumericValue = CDec(CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP))
                mctrlValue(4).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(4).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 5 repeats the two-part time parsing.
            If mctrlValue(5).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(5))

                strVal1 = strData(intIdx).Substring(1, 2)
                strVal2 = strData(intIdx).Substring(3, 2)
                mctrlValue(5).IsComboValue(0) = CInt(strVal1)
                mctrlValue(5).IsComboValue(1) = CInt(strVal2)

                mctrlValue(5).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(5).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 6 repeats the numeric pattern, using limit entry 6.
            If mctrlValue(6).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(6))

                clsLimit = mclsLimitParam.GetLimitParam(4, 6, -1)
                mctrlValue(6).LimitParam = clsLimit
                mctrlValue(6).IsNumericValue = CDec(CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP))
                mctrlValue(6).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(6).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' Control 7 repeats the two-part time parsing.
            If mctrlValue(7).IsSelectChecked = True Then
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdSet02(7))

                strVal1 = strData(intIdx).Substring(1, 2)
                strVal2 = strData(intIdx).Substring(3, 2)
                mctrlValue(7).IsComboValue(0) = CInt(strVal1)
                mctrlValue(7).IsComboValue(1) = CInt(strVal2)

                mctrlValue(7).IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))
                mctrlValue(7).IsSelectChecked = (Not clsSystem.ConvBoolean(intExec(intIdx)))
            End If

            ' The screen-level blind box takes its state from the position of the fixed command
            ' "002" in mctrlMain's order. It does not depend on any control being selected.
            intIdx = mctrlMain.IsSendCommandIndex("002")
            ctrlBlind.IsBlindChecked = clsSystem.ConvBoolean(intBlind(intIdx))

        Catch ex As Exception
            ' Any parse or index failure ends up here. Controls updated before the failure keep
            ' their new values, and the rest are left unchanged.
            Debug.WriteLine("fWndSEt02 ctrlMain_OnParamReceivedComplete Error : " & ex.Message)

            Dim strMsg As String
            Dim strCaption As String
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strMsg = "設定データが不正です。" & vbCrLf & "表示の更新ができません。" & vbCrLf & _
                    ex.Message & vbCrLf & Me.Name
                strCaption = "表示更新エラー"
            Else
                strMsg = "Configured data is incorrect. " & vbCrLf & "Unable to update display." & vbCrLf & _
                    ex.Message & vbCrLf & Me.Name
                strCaption = "Display update error"
            End If
            ' The message text includes the exception text and the form name, in the language
            ' chosen by gintOsLanguage.
            MessageBox.Show(strMsg, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

End Class
End Namespace
