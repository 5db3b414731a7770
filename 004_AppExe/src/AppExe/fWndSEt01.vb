' Windows form that edits five controller setting rows, each a uEditIfControl tied by position to
' the command codes in gstrCmdSet01 and to the captions in mstrCaption. Rows 0 and 2 are combo
' selections, rows 1 and 4 are numeric values whose range and decimal places come from the
' cLimitParam given through ClsLimitParam, and row 3 carries only select and blind flags. Values
' leave through GetValue, SelectState and BlindState as five-character strings and 0/1 flags. They
' return through OnParamReceivedComplete, which writes received data into the rows whose select
' box is checked. ClsLimitParam and CtrlMain must be assigned before InitDisplay or
' OnParamReceivedComplete run, since both dereference them without a check.
Imports SystemDef.SystemDefWrap
Imports SystemDef.SystemDefWrap.cSystemDef
Imports EditIfControl
Imports MainControl
Imports MainControl.uMainControl
Imports Trend.uTrendControl
Imports System.Xml.XPath

Namespace AppExe
Public Class fWndSEt01

    ''' <summary>
    ''' Button captions for rows 0 to 4, in row order; OnMenuCheckedStatusChanged and ComboInfo look
    ''' rows up by position in this array.
    ''' </summary>
    Private mstrCaption() As String = New String() {"PvSv", "SvSv", "tEI", "rESEt", "PvS1"}
    ''' <summary>
    ''' First index is the language row picked by gintOsLanguage (Japanese strings first, English
    ''' second), second index is the row number.
    ''' </summary>
    Private mstrTitle(,) As String = New String(,) {{"PV スタート/SV スタート選択", "SV スタート時のスタート温度設定", _
                                                     "停電復帰時の動作設定", "設定値の初期化", "入力1PV補正ｾﾞﾛ設定"}, _
                                                    {"PV START/SV START", "SV Start temp", _
                                                     "Power failure recovery setting", "Initialization of setting values", _
                                                     "PV compensation zero"}}
    ''' <summary>
    ''' Unit text per language and row; rows 1 and 4 get a unit later from gstrUnitCD, which
    ''' overwrites these entries.
    ''' </summary>
    Private mstrUnit(,) As String = New String(,) {{String.Empty, "[°C,°F,dig]", _
                                                    String.Empty, String.Empty, _
                                                    "[°C,°F,dig]"}, _
                                                   {String.Empty, "[°C,°F,dig]", _
                                                    String.Empty, String.Empty, _
                                                    "[°C,°F,dig]"}}
    ''' <summary>
    ''' The five designer controls in row order; every row-indexed member of the form relies on this
    ''' order matching gstrCmdSet01 and mstrCaption.
    ''' </summary>
    Private mctrlValue() As uEditIfControl
    ''' <summary>
    ''' Declared WithEvents, so assigning CtrlMain hooks the OnGetParamError and OnSetParamError
    ''' handlers below.
    ''' </summary>
    Private WithEvents mctrlMain As uMainControl
    ''' <summary>
    ''' Declared WithEvents, so assigning ClsLimitParam hooks the decimal-place, range and unit
    ''' handlers; until then those handlers never run.
    ''' </summary>
    Private WithEvents mclsLimitParam As cLimitParam
    Private WithEvents mclsTypeParam As cTypeParam
    ''' <summary>
    ''' Set from gfrmMdiMain in InitControl so menu check changes on the main form toggle row
    ''' visibility here.
    ''' </summary>
    Private WithEvents mfrmMdiMain As fMdiMain

    ''' <summary>
    ''' InitControl must follow InitializeComponent because it reads the designer-created
    ''' ctrlValue00 to ctrlValue04 controls.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitControl()

    End Sub

    Private Sub InitControl()

        Dim clsSysDefW As New cSystemDef

        ' Sizes the array to five slots, indexes 0 to 4, one per designer row control.
        ReDim mctrlValue(4)
        mctrlValue(0) = ctrlValue00
        ' Titles are chosen by the current language index and passed through ConvNarrow before
        ' being shown.
        mctrlValue(0).CaptionTitle = clsSysDefW.ConvNarrow(mstrTitle(gintOsLanguage, 0))
        mctrlValue(1) = ctrlValue01
        mctrlValue(1).CaptionTitle = clsSysDefW.ConvNarrow(mstrTitle(gintOsLanguage, 1))
        mctrlValue(2) = ctrlValue02
        mctrlValue(2).CaptionTitle = clsSysDefW.ConvNarrow(mstrTitle(gintOsLanguage, 2))
        mctrlValue(3) = ctrlValue03
        mctrlValue(3).CaptionTitle = clsSysDefW.ConvNarrow(mstrTitle(gintOsLanguage, 3))
        mctrlValue(4) = ctrlValue04
        mctrlValue(4).CaptionTitle = clsSysDefW.ConvNarrow(mstrTitle(gintOsLanguage, 4))

        For i As Integer = 0 To mctrlValue.Length - 1
            mctrlValue(i).OsLanguage = gintOsLanguage
            mctrlValue(i).CaptionButton = mstrCaption(i)
            ' Tab order follows row order, so keyboard focus moves from row 0 down to row 4.
            mctrlValue(i).TabIndex = i

            ' Handlers are added by hand because mctrlValue is an array and cannot be declared
            ' WithEvents.
            AddHandler mctrlValue(i).OnComboSelectedIndexChanged, AddressOf mctrlValue_OnComboSelectedIndexChanged
            AddHandler mctrlValue(i).OnNumericValueChanged, AddressOf mctrlValue_OnNumericValueChanged
            AddHandler mctrlValue(i).OnHelpButtonClicked, AddressOf mctrlValue_OnHelpButtonClicked
        Next

        ' Combo items are filled only after the array is populated, since SetComboItem writes to
        ' rows 0 and 2 by index.
        SetComboItem()

        mfrmMdiMain = gfrmMdiMain
    End Sub

    ''' <summary>
    ''' Only rows 0 and 2 receive combo lists; the other rows keep whatever items the designer gave
    ''' them.
    ''' </summary>
    Private Sub SetComboItem()

        Dim clsSysDefW As New cSystemDef

        Dim strItems() As String

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            ' The leading digit of each item is its position, 0 to 2, which GetValue reports
            ' through IsComboValue for row 0.
            strItems = New String() {"0:PV スタート１", "1:PV スタート２", "2:SV スタート"}
        Else
            strItems = New String() {"0:PV START1", "1:PV START2", "2:SV START"}
        End If
        mctrlValue(0).ComboValue = strItems

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            ' Position 0 is OFF and position 1 is ON; GetValue sends row 2 as its selected index,
            ' so this order defines the sent value.
            strItems = New String() {"OFF: 停電復帰無し", " ON: 停電復帰あり"}
        Else
            strItems = New String() {"OFF: NO power failure recovery", " ON: Power failure recovery"}
        End If
        mctrlValue(2).ComboValue = strItems
    End Sub

    ''' <summary>
    ''' Resets every row to its starting state; mclsLimitParam must already be set because the
    ''' numeric rows ask it for their limits.
    ''' </summary>
    Public Sub InitDisplay()

        Dim clsSysDefW As New cSystemDef

        clsSysDefW.SetLimitMessageState(mctrlValue, LIMIT_MESSAGE.NON_MESSAGE)

        mctrlValue(0).IsComboSelectedIndex = 0
        mctrlValue(0).IsUnit = mstrUnit(gintOsLanguage, 0)
        ' The limit record is applied before the value is set to 0, so the zero is written under
        ' the current range and decimal places.
        Dim udtLimitParam As LIMIT_PARAM = mclsLimitParam.GetLimitParam(3, 1, -1)
        mctrlValue(1).LimitParam = udtLimitParam
        mctrlValue(1).IsNumericValue = 0
        mctrlValue(1).IsUnit = mstrUnit(gintOsLanguage, 1)

        mctrlValue(2).IsComboSelectedIndex = 0
        mctrlValue(2).IsUnit = mstrUnit(gintOsLanguage, 2)

        ' Row 3 is marked UNKNOWN and given no value; GetValue returns an empty string for it.
        mctrlValue(3).ItemType = uEditIfControl.ITEM_TYPE.UNKNOWN
        mctrlValue(3).IsUnit = mstrUnit(gintOsLanguage, 3)

        udtLimitParam = mclsLimitParam.GetLimitParam(3, 4, -1)
        mctrlValue(4).LimitParam = udtLimitParam
        mctrlValue(4).IsNumericValue = 0
        mctrlValue(4).IsUnit = mstrUnit(gintOsLanguage, 4)

        ' Setting each check box to True and then False makes it really change to False even if it
        ' was already clear, so whatever reacts to its change runs and clears blind and select on
        ' every row.
        ctrlFunction.chkBlind.Checked = True
        ctrlFunction.chkSelect.Checked = True

        ctrlFunction.chkBlind.Checked = False
        ctrlFunction.chkSelect.Checked = False

        ' Overwrites the units set above for rows 1 and 4 with the first entry of gstrUnitCD;
        ' OnUnitChanged later replaces it with the chosen unit.
        mctrlValue(1).IsUnit = gstrUnitCD(0)
        mctrlValue(4).IsUnit = gstrUnitCD(0)
    End Sub

    ''' <summary>
    ''' Checks the select box on all five rows, including rows whose select box the function bar
    ''' would leave clear.
    ''' </summary>
    Public Function SetSelectAll() As Integer

        Dim intRow As Integer

        For intRow = 0 To mctrlValue.Length - 1
            mctrlValue(intRow).IsSelectChecked = True
        Next
    End Function

    Public WriteOnly Property CtrlMain() As uMainControl
        Set(ByVal value As uMainControl)
            mctrlMain = value

        End Set
    End Property


    Public WriteOnly Property ClsLimitParam() As cLimitParam
        Set(ByVal value As cLimitParam)
            mclsLimitParam = value

        End Set
    End Property


    Public WriteOnly Property ClsTypeParam() As cTypeParam
        Set(ByVal value As cTypeParam)
            mclsTypeParam = value

        End Set
    End Property


    ''' <summary>
    ''' Position i of this array is the command for row i; GetValue, SelectState and BlindState map
    ''' a command back to its row with Array.IndexOf.
    ''' </summary>
    Public ReadOnly Property CommandString() As String()
        Get
            Return gstrCmdSet01
        End Get
    End Property


    Public ReadOnly Property CaptionString() As String()
        Get
            Return mstrCaption
        End Get
    End Property


    ''' <summary>
    ''' The group box is disabled while the rows change and enabled again at the end, whatever value
    ''' is passed; disabling also resets each row's send status to NORMAL, which clears error marks.
    ''' </summary>
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal value As Boolean)
            grpBase.Enabled = False

            For i As Integer = 0 To mctrlValue.Length - 1
                mctrlValue(i).Enabled = value

                If value = False Then
                    mctrlValue(i).SendStatus = SEND_STATUS.NORMAL
                End If
            Next

            ctrlBlind.Enabled = value
            ctrlFunction.Enabled = value

            grpBase.Enabled = True
        End Set
    End Property


    ''' <summary>
    ''' Returns a row's value as a command string, for example row 1 with 12.5 and ValDP 1 gives 125
    ''' and "00125", while -2.5 gives -25 and "-0025", so negatives also come out five characters
    ''' long; an unknown command gives index -1 and falls to the empty string, as does row 3.
    ''' </summary>
    Public ReadOnly Property GetValue(ByVal strCmd As String) As String
        Get
            Dim intRow As Integer = Array.IndexOf(gstrCmdSet01, strCmd)
            Dim strValue As String
            Dim intValue As Integer = 0

            Select Case intRow
                Case 0
                    ' Row 0 sends IsComboValue while row 2 below sends IsComboSelectedIndex; the
                    ' two combo rows are read through different properties.
                    strValue = Format(mctrlValue(intRow).IsComboValue, "00000")
                Case 1
                    ' The decimal value is scaled by 10 to the power ValDP so it travels as an
                    ' integer without a decimal point.
                    intValue = mctrlValue(intRow).IsNumericValue * 10 ^ mclsLimitParam.ValDP
                    If intValue >= 0 Then
                        strValue = Format(intValue, "00000")
                    Else
                        strValue = Format(intValue, "0000")
                    End If
                Case 2
                    strValue = Format(mctrlValue(intRow).IsComboSelectedIndex, "00000")
                Case 4
                    intValue = mctrlValue(intRow).IsNumericValue * 10 ^ mclsLimitParam.ValDP
                    If intValue >= 0 Then
                        strValue = Format(intValue, "00000")
                    Else
                        strValue = Format(intValue, "0000")
                    End If
                Case Else
                    strValue = String.Empty
            End Select
            Return strValue
        End Get
    End Property


    ''' <summary>
    ''' Builds one string per row by looping over gstrCmdSet01 with the row index, so it needs at
    ''' least five commands there.
    ''' </summary>
    Public ReadOnly Property GetValue() As String()
        Get
            Dim strValueString(mctrlValue.Length - 1) As String

            For i As Integer = 0 To mctrlValue.Length - 1
                strValueString(i) = GetValue(gstrCmdSet01(i))
            Next

            Return strValueString
        End Get
    End Property


    ''' <summary>
    ''' strCmd must be one of gstrCmdSet01; an unknown command gives index -1, and indexing
    ''' mctrlValue with it throws.
    ''' </summary>
    Public ReadOnly Property SelectState(ByVal strCmd As String) As Integer
        Get
            Dim intRow As Integer = Array.IndexOf(gstrCmdSet01, strCmd)
            If mctrlValue(intRow).IsSelectChecked = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property SelectState() As Integer()
        Get
            Dim intCheck(mctrlValue.Length - 1) As Integer

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsSelectChecked = True Then
                    intCheck(i) = 1
                Else
                    intCheck(i) = 0
                End If
            Next

            Return intCheck
        End Get
    End Property


    ''' <summary>
    ''' Reported inverted compared with SelectState: a checked blind box gives 0 and a clear one
    ''' gives 1; strCmd must be a known command as in SelectState.
    ''' </summary>
    Public ReadOnly Property BlindState(ByVal strCmd As String) As Integer
        Get
            Dim intRow As Integer = Array.IndexOf(gstrCmdSet01, strCmd)
            If mctrlValue(intRow).IsBlindChecked = True Then
                Return 0
            Else
                Return 1
            End If
        End Get
    End Property

    Public ReadOnly Property BlindState() As Integer()
        Get
            Dim intBlind(mctrlValue.Length - 1) As Integer

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsBlindChecked = True Then
                    intBlind(i) = 0
                Else
                    intBlind(i) = 1
                End If
            Next

            Return intBlind
        End Get
    End Property


    ''' <summary>
    ''' Packs each row's command, caption, combo items and selected indexes, numeric value and
    ''' limits; it loops over gstrCmdSet01.Length and indexes mctrlValue and mstrCaption with the
    ''' same counter, so that array must not hold more than five commands.
    ''' </summary>
    Public ReadOnly Property ComboInfo() As COMBO_INFO()
        Get
            Dim udtComboInfo(gstrCmdSet01.Length - 1) As COMBO_INFO
            Dim i, j As Integer

            For i = 0 To udtComboInfo.Length - 1
                udtComboInfo(i).strCommand = gstrCmdSet01(i)
                udtComboInfo(i).strCaption = mstrCaption(i)
                udtComboInfo(i).intComboCount = mctrlValue(i).ComboCount
                udtComboInfo(i).strItems1 = mctrlValue(i).ComboValue(0)
                udtComboInfo(i).strItems2 = mctrlValue(i).ComboValue(1)
                udtComboInfo(i).strItems3 = mctrlValue(i).ComboValue(2)
                udtComboInfo(i).strItems4 = mctrlValue(i).ComboValue(3)
                ' Four selected-index slots are read per row, matching the four ComboValue entries
                ' copied above.
                ReDim udtComboInfo(i).intSelectedIndex(3)
                j = 0
                Do While j <= 3
                    udtComboInfo(i).intSelectedIndex(j) = mctrlValue(i).IsComboSelectedIndex(j)
                    j += 1
                Loop
                udtComboInfo(i).decNUDValue = mctrlValue(i).IsNumericValue
                udtComboInfo(i).nudLimit = mctrlValue(i).LimitParam

            Next

            Return udtComboInfo
        End Get
    End Property


    Private Sub fWnd200SEt01_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' Keeps the rows and function bars in step with the form's own Enabled state.
        ControlEnabled = Me.Enabled

    End Sub

    Private Sub fWnd200SEt01_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    Private Sub fWnd200SEt01_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


    End Sub

    Private Sub fWnd200SEt01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = grpBase.Text
        ' Labels the blind bar with the number of this setting group.
        ctrlBlind.SetNo = "01"

    End Sub

    Private Sub fWnd200SEt01_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize


    End Sub

    Private Sub fWnd200SEt01_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' Any size change puts the form back to maximized.
        Me.WindowState = FormWindowState.Maximized

    End Sub


    ''' <summary>
    ''' Rows whose select box is disabled are forced clear instead of taking the new blind state;
    ''' the blind bar then mirrors the new state.
    ''' </summary>
    Private Sub ctrlFunction_OnBlindCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnBlindCheckedChanged

        For i As Integer = 0 To mctrlValue.Length - 1
            If mctrlValue(i).SelectEnabled = True Then
                mctrlValue(i).IsBlindChecked = blnChecked
            Else
                mctrlValue(i).IsBlindChecked = False
            End If
        Next

        ctrlBlind.IsBlindChecked = blnChecked
    End Sub


    Private Sub ctrlFunction_OnSelectCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnSelectCheckedChanged

        ' This handler can fire while InitializeComponent runs, before InitControl has built
        ' mctrlValue, so the array is checked for Nothing first.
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


    ''' <summary>
    ''' A failed read is marked on the row whose command matches; unknown commands, index -1, are
    ''' ignored.
    ''' </summary>
    Private Sub mctrlMain_OnGetParamError(ByVal strCommand As String) Handles mctrlMain.OnGetParamError
        Dim intRow As Integer = Array.IndexOf(gstrCmdSet01, strCommand)

        If intRow >= 0 Then
            mctrlValue(intRow).SendStatus = SEND_STATUS.ERROR_GET
        End If
    End Sub


    ''' <summary>
    ''' A failed write is marked the same way, with ERROR_SET in place of ERROR_GET.
    ''' </summary>
    Private Sub mctrlMain_OnSetParamError(ByVal strCommand As String) Handles mctrlMain.OnSetParamError
        Dim intRow As Integer = Array.IndexOf(gstrCmdSet01, strCommand)

        If intRow >= 0 Then
            mctrlValue(intRow).SendStatus = SEND_STATUS.ERROR_SET
        End If
    End Sub


    ''' <summary>
    ''' Rows 1 and 4 are rescaled when the decimal place count changes; for example with a nonzero
    ''' input type, 12.5 under 1 place becomes 12.5 × 10^(1-0) = 125 under 0 places.
    ''' </summary>
    Private Sub mclsLimitParam_OnValDPChanged(ByVal intValDP As Integer) Handles mclsLimitParam.OnValDPChanged
        Dim clsSysDefW As New cSystemDef
        Dim intBeforeDP As Integer
        Dim decValue As Decimal

        intBeforeDP = mctrlValue(1).LimitParam.intDecimalPlaces
        decValue = mctrlValue(1).IsNumericValue
        ' Limits are cleared before the rescaled value is written and the new limit record is
        ' applied after it, so the value is set while no range applies.
        mctrlValue(1).ClearNumericLimit()

        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(1).IsNumericValue = decValue * 10 ^ (intBeforeDP - intValDP)
        Else
            ' When the input type is zero the value is left as it is unless the new count is 0, in
            ' which case it goes through MathFix.
            If intValDP = 0 Then
                mctrlValue(1).IsNumericValue = clsSysDefW.MathFix(decValue)
            End If
        End If
        mctrlValue(1).LimitParam = mclsLimitParam.GetLimitParam(3, 1, -1)

        ' Same steps as for row 1, using row 4's own previous decimal places and limit record.
        intBeforeDP = mctrlValue(4).LimitParam.intDecimalPlaces
        decValue = mctrlValue(4).IsNumericValue
        mctrlValue(4).ClearNumericLimit()

        If mclsLimitParam.IsInpType(-1) <> 0 Then
            mctrlValue(4).IsNumericValue = decValue * 10 ^ (intBeforeDP - intValDP)
        Else
            If intValDP = 0 Then
                mctrlValue(4).IsNumericValue = clsSysDefW.MathFix(decValue)
            End If
        End If
        mctrlValue(4).LimitParam = mclsLimitParam.GetLimitParam(3, 4, -1)
    End Sub


    ''' <summary>
    ''' Only row 1's limits are refreshed when the upper range value changes; row 4 keeps its limit
    ''' record.
    ''' </summary>
    Private Sub mclsLimitParam_OnValSLHChanged(ByVal decValSLH As Decimal) Handles mclsLimitParam.OnValSLHChanged
        mctrlValue(1).LimitParam = mclsLimitParam.GetLimitParam(3, 1, -1)
    End Sub

    Private Sub mclsLimitParam_OnValSLLChanged(ByVal decValSLL As Decimal) Handles mclsLimitParam.OnValSLLChanged
        mctrlValue(1).LimitParam = mclsLimitParam.GetLimitParam(3, 1, -1)
    End Sub

    ''' <summary>
    ''' Both numeric rows take the unit text at the new index of gstrUnitCD.
    ''' </summary>
    Private Sub mclsLimitParam_OnUnitChanged(ByVal intUnitIdx As Integer) Handles mclsLimitParam.OnUnitChanged
        mctrlValue(1).IsUnit = gstrUnitCD(intUnitIdx)
        mctrlValue(4).IsUnit = gstrUnitCD(intUnitIdx)
    End Sub


    Private Sub mctrlValue_OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal intComboIndex As Integer, ByVal intSelectedIndex As Integer)
        Dim clsSysDefW As New cSystemDef
        Dim strName As String = CType(sender, uEditIfControl).Name

        ' Nothing is done for combo changes until ClsLimitParam has been assigned.
        If mclsLimitParam Is Nothing Then Exit Sub

        Select Case clsSysDefW.IsContorlNo(strName)
            Case 0
            Case 1
        End Select
    End Sub


    Private Sub mctrlValue_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)
        Dim clsSysDefW As New cSystemDef
        Dim strName As String = CType(sender, uEditIfControl).Name

        ' Numeric changes are likewise ignored until ClsLimitParam has been assigned.
        If mclsLimitParam Is Nothing Then Exit Sub


        Select Case clsSysDefW.IsContorlNo(strName)
            Case 0
            Case 1
        End Select

    End Sub


    Private Sub mctrlValue_OnHelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strName As String = CType(sender, uEditIfControl).Name
        ' The row number is the last two characters of the control name, for example "ctrlValue04"
        ' gives 4; a name not ending in two digits throws here.
        Dim intNo As Integer = CType(strName.Substring(strName.Length - 2, 2), Integer)
        ' Rows 0 and 1 open page 11 at scroll 0, row 2 page 12 at 350, row 3 page 13 at 0 and row
        ' 4 page 13 at 350.
        Dim intPageNo As Integer = 11
        Dim intScroll As Integer = 0

        If intNo = 2 Then
            intPageNo += 1
            intScroll = 350
        End If
        If intNo = 3 Then
            intPageNo += 2
            intScroll = 0
        End If

        If intNo = 4 Then
            intPageNo += 2
            intScroll = 350
        End If

        ' The help dialog is hidden before its page and scroll are changed, then shown again with
        ' the new ones.
        gdlgHelp.Hide()
        gdlgHelp.PageNo = intPageNo
        gdlgHelp.ScrollPoint = intScroll
        gdlgHelp.Show()

    End Sub


    Private Sub mfrmMdiMain_OnMenuCheckedStatusChanged(ByVal strCaption As String, ByVal blnChecked As Boolean) Handles mfrmMdiMain.OnMenuCheckedStatusChanged
        ' The menu item is matched to a row by its caption text; captions not in mstrCaption are
        ' ignored.
        Dim intRow As Integer = Array.IndexOf(mstrCaption, strCaption)

        If intRow >= 0 Then
            mctrlValue(intRow).ControlVisible = blnChecked
        Else
            ' 該当なし
        End If

    End Sub

    ''' <summary>
    ''' Passes the message mode to the shared helper for all five rows at once.
    ''' </summary>
    Public Sub SetLimitMessageState(ByVal intSW As Integer)
        Dim clsSysDefW As New cSystemDef

        clsSysDefW.SetLimitMessageState(mctrlValue, intSW)

    End Sub


    ''' <summary>
    ''' Writes received data only into rows whose select box is checked; each row finds its own slot
    ''' in strData, intBlind and intExec through the command's send index, so the arrays follow send
    ''' order, not row order.
    ''' </summary>
    Public Sub OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer)

        Dim clsSysDefW As New cSystemDef

        Try
            '1st row
            If mctrlValue(0).IsSelectChecked = True Then
                Dim intRow As Integer = mctrlMain.IsSendCommandIndex(gstrCmdSet01(0))
                ' Row 0 is restored through IsComboValue, the same property GetValue reads, so a
                ' sent value comes back to the same item.
                mctrlValue(0).IsComboValue = CType(strData(intRow), Integer)
                mctrlValue(0).IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(intRow))
                ' The select box ends up clear when the row's exec entry converts to True, and
                ' stays checked otherwise.
                mctrlValue(0).IsSelectChecked = Not clsSysDefW.ConvBoolean(intExec(intRow))
            End If

            '2nd row
            If mctrlValue(1).IsSelectChecked = True Then
                Dim intRow As Integer = mctrlMain.IsSendCommandIndex(gstrCmdSet01(1))
                ' Limits go on before the value so the value is held under the current range and
                ' decimal places.
                Dim udtLimitParam As LIMIT_PARAM = mclsLimitParam.GetLimitParam(3, 1, -1)
                mctrlValue(1).LimitParam = udtLimitParam
                ' The received integer is divided back by 10 to the power ValFileDP, for example
                ' "00125" with ValFileDP 1 becomes 12.5.
                mctrlValue(1).IsNumericValue = CType(strData(intRow), Integer) * 10 ^ (-mclsLimitParam.ValFileDP)
                mctrlValue(1).IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(intRow))
                mctrlValue(1).IsSelectChecked = Not clsSysDefW.ConvBoolean(intExec(intRow))
            End If

            '3rd row
            If mctrlValue(2).IsSelectChecked = True Then
                Dim intRow As Integer = mctrlMain.IsSendCommandIndex(gstrCmdSet01(2))
                ' Row 2 is restored by index, matching how GetValue sends it.
                mctrlValue(2).IsComboSelectedIndex = CType(strData(intRow), Integer)
                mctrlValue(2).IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(intRow))
                mctrlValue(2).IsSelectChecked = Not clsSysDefW.ConvBoolean(intExec(intRow))
            End If

            '4th row
            If mctrlValue(3).IsSelectChecked = True Then
                ' Row 3 carries no value, so only its blind and select flags are restored.
                Dim intRow As Integer = mctrlMain.IsSendCommandIndex(gstrCmdSet01(3))
                mctrlValue(3).IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(intRow))
                mctrlValue(3).IsSelectChecked = Not clsSysDefW.ConvBoolean(intExec(intRow))
            End If

            '5th row
            If mctrlValue(4).IsSelectChecked = True Then
                Dim intRow As Integer = mctrlMain.IsSendCommandIndex(gstrCmdSet01(4))
                Dim udtLimitParam As LIMIT_PARAM = mclsLimitParam.GetLimitParam(3, 4, -1)
                mctrlValue(4).LimitParam = udtLimitParam
                mctrlValue(4).IsNumericValue = CType(strData(intRow), Integer) * 10 ^ (-mclsLimitParam.ValFileDP)
                mctrlValue(4).IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(intRow))
                mctrlValue(4).IsSelectChecked = Not clsSysDefW.ConvBoolean(intExec(intRow))
            End If

            ' The shared blind bar takes the blind state sent with command "001".
            Dim i As Integer = mctrlMain.IsSendCommandIndex("001")
            ctrlBlind.IsBlindChecked = clsSysDefW.ConvBoolean(intBlind(i))

        Catch ex As Exception
            Debug.WriteLine("fWndSEt01 ctrlMain_OnParamReceivedComplete Error : " & ex.Message)
            Dim strMessage As String
            Dim strCaption As String

            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strMessage = "設定データが不正です。" & vbNewLine & _
                             "表示の更新ができません。" & vbNewLine & _
                             ex.Message & vbNewLine & _
                             Me.Name
                strCaption = "表示更新エラー"
            Else
                strMessage = "Configured data is incorrect. " & vbNewLine & _
                             "Unable to update display." & vbNewLine & _
                             ex.Message & vbNewLine & _
                             Me.Name
                strCaption = "Display update error"
            End If

            MessageBox.Show(strMessage, _
                            strCaption, MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

        End Try


    End Sub


End Class
End Namespace
