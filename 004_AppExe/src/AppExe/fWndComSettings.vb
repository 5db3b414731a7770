' Provides the serial communication settings window: it lists usable COM ports and line
' parameters, loads the main control's current COM_SETTINGS and sampling interval on Load, and
' writes them back through Apply. CtrlMain must be assigned before the form loads, because Load,
' Apply and both send buttons read mctrlMain, and mctrlCom is taken from it. Any combo or numeric
' change enables Apply, and mblnApply mirrors that button state. The two send buttons issue a test
' request, record it in minSndManu and keep the main window and settings group disabled until a
' reply, error, time-out or ExecCancel returns the state to IDLE. The check boxes push blind and
' select states into four other MDI child windows.
Imports SystemDef.SystemDefWrap
Imports SystemDef.SystemDefWrap.cSystemDef
Imports MainControl
Imports Rs232cControl

Namespace AppExe
Public Class fWndComSettings

    '初期化用コントロール配列インデックス
    Private Const IDX_PV1 As Integer = 0
    Private Const IDX_TB1 As Integer = 1
    Private Const IDX_TB2 As Integer = 2
    Private Const IDX_TB3 As Integer = 3

    '定数
    Private Const PORT_MAX As Integer = 20

    ''' <summary>
    ''' Which test request is awaiting a reply. IDLE means none is pending; the error and time-out
    ''' handlers ignore events while IDLE.
    ''' </summary>
    Private Enum M_SND_CMD As Integer
        IDLE = 0
        CMD_VER
        CMD_MNU
    End Enum

    Private minSndManu As M_SND_CMD

    'Controlコントロール配列
    Private mcboValue() As ComboBox
    Private mnudValue() As NumericUpDown
    ''' <summary>
    ''' Only the first entry is read, as the key for the blind lookup in the parameter-received
    ''' handler.
    ''' </summary>
    Private mstrCommand() As String = {"PV1", "TB1", "TB2", "TB3"}
    ''' <summary>
    ''' Copy of btnApply.Enabled, kept so the button can be put back after the settings group has
    ''' been disabled during a send.
    ''' </summary>
    Private mblnApply As Boolean

    ''' <summary>
    ''' Assigned through CtrlMain; mctrlCom is the main control's ctrlRs232c, so its response events
    ''' reach the handlers below.
    ''' </summary>
    Private WithEvents mctrlMain As uMainControl
    Private WithEvents mctrlCom As uRs232cControl

    Public Sub New()
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しを追加した後で、初期化を追加します。
        InitControl()
    End Sub

    Private Sub InitControl()
        Dim SysDef As New cSystemDef
        Dim ctrlin As Integer

        ' Only ports for which CheckCommNo returns 1 are listed, so the list may be empty and list
        ' index need not match port number; COM3 may sit at index 0.
        For ctrlin = 1 To PORT_MAX Step 1
            If (SysDef.CheckCommNo(ctrlin) = 1) Then
                cboPort.Items.Add("COM" & ctrlin.ToString)
            End If
        Next

        cboBaudrate.Items.Add("2400")
        cboBaudrate.Items.Add("4800")
        cboBaudrate.Items.Add("9600")
        cboBaudrate.Items.Add("19200")
        cboBaudrate.Items.Add("38400")

        cboDataLen.Items.Add("7")
        cboDataLen.Items.Add("8")

        cboParity.Items.Add("N")
        cboParity.Items.Add("O")
        cboParity.Items.Add("E")

        cboStopBit.Items.Add("1")
        cboStopBit.Items.Add("2")

        If (gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
            cboBcc.Items.Add("なし")
            cboBcc.Items.Add("あり")
        Else
            cboBcc.Items.Add("None")
            cboBcc.Items.Add("Exists")
        End If


        ' The six combos share one handler, so any selection change enables Apply; Apply also
        ' refuses to run while any of them has no selection.
        ReDim mcboValue(5)
        mcboValue(IDX_PV1) = cboPort
        mcboValue(IDX_TB1) = cboBaudrate
        mcboValue(IDX_TB2) = cboDataLen
        mcboValue(IDX_TB3) = cboParity
        mcboValue(4) = cboStopBit
        mcboValue(5) = cboBcc
        For ctrlin = 0 To mcboValue.Length - 1
            AddHandler mcboValue(ctrlin).SelectedIndexChanged, AddressOf mcboValue_SelectedIndexChanged
        Next


        ' These bounds also serve SetNumricUpDownValue, which checks loaded values against the
        ' same Minimum and Maximum.
        nudTimeOut.Minimum = 400D
        nudTimeOut.Maximum = 65000D
        nudTimeOut.Increment = 1D

        nudSmplTime.Minimum = 250D
        nudSmplTime.Maximum = 60000D
        nudSmplTime.Increment = 1D

        nudRetryCount.Minimum = 0D
        nudRetryCount.Maximum = 10D
        nudRetryCount.Increment = 1D

        ' nudAddress is added to the shared handlers but keeps the range set in the designer.
        ReDim mnudValue(3)
        mnudValue(IDX_PV1) = nudTimeOut
        mnudValue(IDX_TB1) = nudSmplTime
        mnudValue(IDX_TB2) = nudRetryCount
        mnudValue(IDX_TB3) = nudAddress

        For ctrlin = 0 To mnudValue.Length - 1
            ' Validating restores a non-numeric entry; ValueChanged enables Apply.
            AddHandler mnudValue(ctrlin).Validating, AddressOf mnudValue_Validating
            AddHandler mnudValue(ctrlin).ValueChanged, AddressOf mnudValue_ValueChanged
        Next ctrlin

        chkSelectAll.Checked = False
        chkSelectAll.Text = "全非選択"
        If (gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
            chkSelectAll.Text = "全選択"
        Else
            chkSelectAll.Text = "All off"
        End If
        cboBlind.Items.Add("00000:PV")
        cboBlind.Items.Add("00001:SV")
        cboBlind.Items.Add("00002:PV/SV")
        cboBlind.Items.Add("00003:PV/TIM")
        cboBlind.Items.Add("00004:SV/TIM")
        cboBlind.Items.Add("00005:PV/SV/TIM")
        cboBlind.Items.Add("00006:PV/MV")
        cboBlind.Items.Add("00007:SV/MV")
        cboBlind.Items.Add("00008:PV/SV/MV")
        cboBlind.Items.Add("00009:PV/TIM/MV")
        cboBlind.Items.Add("00010:SV/TIM/MV")
        cboBlind.Items.Add("00011:PV/SV/TIM/MV")
        ' Index 11 is the last entry, PV/SV/TIM/MV, shown until the parameter-received handler
        ' selects another.
        cboBlind.SelectedIndex = 11

        minSndManu = M_SND_CMD.IDLE

    End Sub

    ''' <summary>
    ''' Resets the line parameters to fixed defaults: 9600 baud, 8 data bits, parity N, 2 stop bits,
    ''' second BCC entry and address 1. Port, time-out, sampling time and retry count are left as
    ''' they are.
    ''' </summary>
    Public Sub InitDisplay()
        cboBaudrate.Text = "9600"
        cboDataLen.Text = 8
        cboParity.Text = "N"
        cboStopBit.Text = 2
        cboBcc.SelectedIndex = 1
        nudAddress.Value = 1
        chkSelectAll.Checked = False
        chkBlindAll.Checked = False
    End Sub
    ''' <summary>
    ''' Must run before the form loads. It also binds mctrlCom, whose events drive the test-response
    ''' handlers.
    ''' </summary>
    Public WriteOnly Property CtrlMain() As uMainControl
        Set(ByVal Value As uMainControl)
            mctrlMain = Value
            mctrlCom = mctrlMain.ctrlRs232c
        End Set
    End Property


    ''' <summary>
    ''' Turns the two send buttons and the whole settings group on or off together.
    ''' </summary>
    Public WriteOnly Property CtrlEnabled() As Boolean
        Set(ByVal Value As Boolean)
            btnSndCmd.Enabled = Value
            btnVer.Enabled = Value
            grpBase.Enabled = Value
        End Set
    End Property

    Private Sub fWndComSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub


    Private Sub fWndComSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub fWndComSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim currentSettings As COM_SETTINGS
        Dim Message As String
        Dim strCaption As String

        btnApply.Enabled = False

        ' Current settings are read from the main control, so the form shows what is in use, not
        ' what was last typed.
        currentSettings = mctrlMain.ComSettings

        ' Setting Text selects the matching list item; a stored port that is not listed leaves
        ' cboPort with no selection, which is handled further down.
        cboPort.Text = "COM" & currentSettings.intPortNo.ToString
        cboBaudrate.Text = currentSettings.intBaudrate
        cboDataLen.Text = currentSettings.intDataLen
        cboParity.Text = currentSettings.strParity
        cboStopBit.Text = currentSettings.intStopBit
        cboBcc.SelectedIndex = currentSettings.intBcc
        ' Stored values outside a control's range are replaced by its Minimum, with a message,
        ' since assigning an out-of-range Value to a NumericUpDown throws.
        nudRetryCount.Value = SetNumricUpDownValue(nudRetryCount, currentSettings.intMaxRetry)
        nudTimeOut.Value = SetNumricUpDownValue(nudTimeOut, currentSettings.intTimeOut)
        nudAddress.Value = SetNumricUpDownValue(nudAddress, CDec(currentSettings.intAddr))
        nudSmplTime.Value = SetNumricUpDownValue(nudSmplTime, mctrlMain.PoolingInterval)


        ' Format pads the address to two digits, so address 1 gives the default command "01RPV1".
        txtSndCmd.Text = Format(currentSettings.intAddr, "00") & "RPV1"

        lblVer.Text = String.Empty
        chkSelectAll.Checked = False

        ' Japanese captions are set first and overwritten below for any other OS language.
        grpBase.Text = "通信設定"
        grp01.Text = "基本設定"
        grp02.Text = "BCC"
        grp03.Text = "ｱﾄﾞﾚｽ"
        grp04.Text = "ﾀｲﾑｱｳﾄ"
        grp05.Text = "ｻﾝﾌﾟﾘﾝｸﾞﾀｲﾑ"
        grp06.Text = "ﾘﾄﾗｲ設定"
        grp07.Text = "通信接続確認"
        grp08.Text = "表示（ﾌﾞﾗｲﾝﾄﾞ機能）"
        lblTitle01.Text = "COMﾎﾟｰﾄ"
        lblTitle02.Text = "通信速度"
        lblTitle03.Text = "ﾃﾞｰﾀﾋﾞｯﾄ"
        lblTitle04.Text = "ﾊﾟﾘﾃｨ"
        lblTitle05.Text = "ｽﾄｯﾌﾟﾋﾞｯﾄ"
        lblTitle08.Text = "回数"
        lblTitle11.Text = "送信"
        lblTitle12.Text = "受信"
        lblTitle13.Text = "送信"
        lblTitle14.Text = "ﾀｲﾑｱｳﾄ"

        btnApply.Text = "適用"
        btnSndCmd.Text = "通信接続確認"
        btnVer.Text = "確認"

        btnHelp.Text = "ヘルプ"

        chkBlindAll.Text = "全非表示"
        chkSelectAll.Text = "全選択"

        If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then

            grpBase.Text = "Communication Setting"
            grp01.Text = "Host Setting"
            grp02.Text = "BCC Setting"
            grp03.Text = "Address"
            grp04.Text = "Time Out"
            grp05.Text = "Sampling Time"
            grp06.Text = "Retry Processing"
            grp07.Text = "Connection confirmation"
            grp08.Text = "Blind Setting"

            lblTitle01.Text = "Com Port"
            lblTitle02.Text = "Speed"
            lblTitle03.Text = "Data Bits"
            lblTitle04.Text = "Party"
            lblTitle05.Text = "Stop Bits"
            lblTitle08.Text = "Count"
            lblTitle11.Text = "Send"
            lblTitle12.Text = "Receive"
            lblTitle13.Text = "Send Lamp"
            lblTitle14.Text = "Time Out"

            btnApply.Text = "Apply"
            btnSndCmd.Text = "Send"
            btnVer.Text = "Send"

            btnHelp.Text = "Help"

            chkBlindAll.Text = "All B.off"
            chkSelectAll.Text = "All on"

        End If

        ' With at least one port listed and none selected, the first listed port is chosen and
        ' saved; with an empty list only a warning is shown.
        If (cboPort.Items.Count > 0) Then

            If (cboPort.SelectedIndex < 0) Then
                cboPort.SelectedIndex = 0
                ' Remove(0, 3) strips the "COM" prefix, so "COM4" stores port 4 back into the main
                ' control.
                currentSettings.intPortNo = CInt(cboPort.Text.Remove(0, 3))
                mctrlMain.ComSettings() = currentSettings
            End If
        Else
            Message = "使用可能なCOMポートが見つかりません。"
            strCaption = "初期化"
            If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
                Message = "Usable COM port not found."
                strCaption = "Initialize"
            End If

            MessageBox.Show(Message, strCaption, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' Filling the combos above fired SelectedIndexChanged, which enabled Apply; it is cleared
        ' again so the form opens with nothing pending.
        btnApply.Enabled = False
        mblnApply = btnApply.Enabled

        ' The window caption follows the group caption, so it is already in the right language.
        Me.Text = grpBase.Text
    End Sub

    ''' <summary>
    ''' Returns intData unchanged when it lies within Minimum to Maximum, bounds included; otherwise
    ''' shows a warning and returns Minimum. A stored time-out of 300 against the 400 minimum yields
    ''' 400.
    ''' </summary>
    Private Function SetNumricUpDownValue(ByVal nudObject As NumericUpDown, ByVal intData As Integer) As Decimal
        Dim Message As String
        Dim strCaption As String

        Message = "範囲外の設定値が読込まれました。" & vbCrLf & _
                    "最小値で設定します。" & vbCrLf & _
                    "通信設定を確認して下さい。"
        strCaption = "設定エラー"
        If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
            Message = "Out-of-Range preset value was read-in." & vbCrLf & _
                        "Set at minimum value." & vbCrLf & _
                        "Check communication setting."
            strCaption = "Setting error"
        End If
        If (nudObject.Minimum > intData) OrElse _
            (nudObject.Maximum < intData) Then
            MessageBox.Show(Message, strCaption, _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return nudObject.Minimum
        End If
        Return intData

    End Function

    Private Sub fWndComSettings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub fWndComSettings_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Any size change, including a restore, forces the window back to maximized.
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub mcboValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (btnApply.Enabled = False) Then
            btnApply.Enabled = True
            mblnApply = btnApply.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text is replaced by the last accepted Value, so leaving the box never keeps a
    ''' non-number.
    ''' </summary>
    Private Sub mnudValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim nudObject As NumericUpDown

        nudObject = CType(sender, NumericUpDown)
        If IsNumeric(nudObject.Text) = False Then
            nudObject.Text = nudObject.Value
        End If
    End Sub

    Private Sub mnudValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (btnApply.Enabled = False) Then
            btnApply.Enabled = True
            mblnApply = btnApply.Enabled
        End If
    End Sub

    Private Sub nudAddress_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (btnApply.Enabled = False) Then
            btnApply.Enabled = True
            mblnApply = btnApply.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 when the new settings were stored and the main control reports enabled again, 0
    ''' otherwise. The selection check comes first, so a missing selection leaves the current
    ''' settings untouched.
    ''' </summary>
    Private Function Apply() As Integer

        Dim newSettings As COM_SETTINGS
        Dim icbo As Integer
        Dim newCommand As String
        Dim Message As String
        Dim strCaption As String

        Message = "不正な基本設定です。"
        strCaption = "基本設定エラー"
        If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
            Message = "Incorrect basic setting."
            strCaption = "Basic setting error"
        End If

        For icbo = 0 To mcboValue.Length - 1 Step 1
            If mcboValue(icbo).SelectedIndex < 0 Then
                MessageBox.Show(Message, strCaption, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
        Next icbo

        ' The main control is disabled while its settings are replaced and enabled again
        ' afterwards; the return value reads back whether enabling took effect.
        mctrlMain.CtrlEnabled = False
        newSettings.intPortNo = CInt(cboPort.SelectedIndex + 1)
        ' The port number is parsed from the text after "COM", so "COM12" gives 12; this is the
        ' value that is stored.
        newSettings.intPortNo = CInt(cboPort.Text.Substring(3, cboPort.Text.Length - 3))
        newSettings.intBaudrate = CInt(cboBaudrate.Text)
        newSettings.intDataLen = CInt(cboDataLen.Text)
        newSettings.strParity = cboParity.Text
        newSettings.intStopBit = CInt(cboStopBit.Text)
        newSettings.intBcc = cboBcc.SelectedIndex
        ' Counts and times are copied from the numeric boxes; the retry interval takes the
        ' time-out box value.
        newSettings.intMaxRetry = CInt(nudRetryCount.Value)
        newSettings.intRetryInterval = CInt(nudTimeOut.Value)
        newSettings.intTimeOut = CInt(nudTimeOut.Value)
        newSettings.intAddr = CInt(nudAddress.Value)

        mctrlMain.ComSettings() = newSettings
        ' The sampling time is held apart from COM_SETTINGS, in the main control's
        ' PoolingInterval.
        mctrlMain.PoolingInterval = CInt(nudSmplTime.Value)

        newCommand = txtSndCmd.Text
        ' Only commands of six or more characters get their first two characters replaced by the
        ' new address: "01RPV1" with address 5 becomes "05RPV1".
        If (newCommand.Length >= 6) Then
            txtSndCmd.Text = Format(newSettings.intAddr, "00") & newCommand.Substring(2, newCommand.Length - 2)
        End If

        mctrlMain.CtrlEnabled = True
        If mctrlMain.CtrlEnabled Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Success disables Apply until the next change; failure keeps it enabled so the user can try
    ''' again. mblnApply is synced either way.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim retApply As Integer

        If btnApply.Enabled = True Then
            retApply = Apply()
            If retApply = 1 Then
                btnApply.Enabled = False
            Else
                btnApply.Enabled = True
            End If
        End If

        mblnApply = btnApply.Enabled
    End Sub

    Private Sub btnSndCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSndCmd.Click


        ' The command is sent exactly as typed in the edit box, address prefix included.
        Dim ctrlCom As uRs232cControl = mctrlMain.ctrlRs232c
        Dim newCmd As String = txtSndCmd.Text
        Dim Caption As String
        Dim Message As String
        Dim rtn As Integer

        Dim dlg As fMdiMain = CType(gfrmMdiMain, fMdiMain)

        Message = "通信ポートの初期化に失敗しました。"
        Caption = "送信エラー"
        If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
            Message = "Communication port initialization failed."
            Caption = "Transmission error"
        End If

        ' Main window controls and this group stay disabled until a reply handler, the error or
        ' time-out handler, or ExecCancel enables them again.
        dlg.ControlEnabled = False
        grpBase.Enabled = False

        ' Old reply text and both lamps are cleared so only the result of this request is shown.
        lblRcvData.Text = String.Empty
        ctrlSndStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF
        ctrlErrStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF


        ' If the main control is not enabled, enabling is tried once; when it still reads False
        ' the port failure is reported and the UI is restored before leaving.
        If mctrlMain.CtrlEnabled = False Then
            mctrlMain.CtrlEnabled = True
            If mctrlMain.CtrlEnabled = False Then
                MessageBox.Show(Message, Caption, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                dlg.ControlEnabled = True
                grpBase.Enabled = True
                Exit Sub
            End If
        End If

        ' A nonzero result counts as sent, and only then is CMD_MNU recorded so the reply lands in
        ' lblRcvData. On zero nothing is pending, so the UI is enabled again at once.
        rtn = ctrlCom.SendTestRequest(newCmd)
        If rtn Then
            minSndManu = M_SND_CMD.CMD_MNU
            Debug.WriteLine("SendTestRequest : OK")
        Else
            dlg.ControlEnabled = True
            grpBase.Enabled = True
            Debug.WriteLine("SendTestRequest : NG")
        End If

End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        '---------------------------------
        'ヘルプ
        '---------------------------------
        gdlgHelp.Hide()
        ' Opens the help window at page 14, scrolled to the top; hiding first makes Show apply the
        ' new page.
        gdlgHelp.PageNo = 14
        gdlgHelp.ScrollPoint = 0
        gdlgHelp.Show()

    End Sub

    Private Sub btnVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVer.Click
        ' Uses the address from the stored settings, not the edit box or unapplied fields; address
        ' 3 sends "03RVER".
        Dim newCmd As String = Format(mctrlMain.ComSettings.intAddr, "00") & "RVER"
        Dim Caption As String
        Dim Message As String
        Dim rtn As Integer

        Dim dlg As fMdiMain = CType(gfrmMdiMain, fMdiMain)

        Message = "通信ポートの初期化に失敗しました。"
        Caption = "送信エラー"
        If (gintOsLanguage <> mMemo.OS_LANGUAGE.JPN) Then
            Message = "Communication port initialization failed."
            Caption = "Transmission error"
        End If

        dlg.ControlEnabled = False
        grpBase.Enabled = False

        ctrlSndStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF
        ctrlErrStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF

        If mctrlMain.CtrlEnabled = False Then
            mctrlMain.CtrlEnabled = True
            If mctrlMain.CtrlEnabled = False Then
                MessageBox.Show(Message, Caption, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

                dlg.ControlEnabled = True
                grpBase.Enabled = True
                Exit Sub
            End If
        End If

        ' On success CMD_VER is recorded so the reply handler extracts a version into lblVer.
        rtn = mctrlCom.SendTestRequest(newCmd)
        If rtn Then
            minSndManu = M_SND_CMD.CMD_VER
            Debug.WriteLine("SendTestRequest : OK")
        Else
            dlg.ControlEnabled = True
            grpBase.Enabled = True
            Debug.WriteLine("SendTestRequest : NG")
        End If
    End Sub

    Private Sub chkBlindAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlindAll.CheckedChanged
        Dim strNormal As String
        Dim strInverse As String
        Dim chkObject As CheckBox

        ' The other windows are updated before this box's caption changes.
        BlindAll(sender)

        chkObject = CType(sender, CheckBox)

        If (gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
            strNormal = "全非表示"
            strInverse = "全表示"
        Else
            strNormal = "All B.off"
            strInverse = "All B.on"
        End If

        ' The caption offers the next click's action: when checked it offers showing all, when
        ' unchecked hiding all.
        If (chkObject.Checked = True) Then
            chkObject.Text = strInverse
        Else
            chkObject.Text = strNormal
        End If
    End Sub

    ''' <summary>
    ''' gfrmMdiChild slots 2 to 5 are cast to these four window types, and the sender's Checked
    ''' state is copied to the blind box of each.
    ''' </summary>
    Private Sub BlindAll(ByVal sender As System.Object)
        Dim dlgSet01 As fWndSEt01 = CType(gfrmMdiChild(3), fWndSEt01)
        Dim dlgSet02 As fWndSEt02 = CType(gfrmMdiChild(4), fWndSEt02)
        Dim dlgSet03 As fWndSEt03 = CType(gfrmMdiChild(5), fWndSEt03)
        Dim dlgProg As fWndProg = CType(gfrmMdiChild(2), fWndProg)
        Dim chk As CheckBox = CType(sender, CheckBox)

        '全非表示/全表示
        dlgSet01.ctrlFunction.chkBlind.Checked = chk.Checked
        dlgSet02.ctrlFunction.chkBlind.Checked = chk.Checked
        dlgSet03.ctrlFunction.chkBlind.Checked = chk.Checked
        dlgProg.ctrlFunction.chkBlind.Checked = chk.Checked

    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim chkObject As CheckBox
        Dim strNooff As String
        Dim stron As String

        SelectAll(sender)

        chkObject = CType(sender, CheckBox)

        If (gintOsLanguage = mMemo.OS_LANGUAGE.JPN) Then
            strNooff = "全非選択"
            stron = "全選択"
        Else
            strNooff = "All off"
            stron = "All on"
        End If

        ' As with the blind box, the caption names the next click's action: checked shows the
        ' "off" text.
        If (chkObject.Checked = True) Then
            chkObject.Text = strNooff
        Else
            chkObject.Text = stron
        End If
    End Sub


    Private Sub SelectAll(ByVal sender As Object)
        Dim dlgSet01 As fWndSEt01 = CType(gfrmMdiChild(3), fWndSEt01)
        Dim dlgSet02 As fWndSEt02 = CType(gfrmMdiChild(4), fWndSEt02)
        Dim dlgSet03 As fWndSEt03 = CType(gfrmMdiChild(5), fWndSEt03)
        Dim dlgProg As fWndProg = CType(gfrmMdiChild(2), fWndProg)
        Dim chk As CheckBox = CType(sender, CheckBox)
        Dim frmM As fMdiMain = CType(gfrmMdiMain, fMdiMain)
        Dim blnFunc() As Boolean

        ' FunctionButton flags, at the same indices as the gfrmMdiChild slots, decide which
        ' windows follow the sender; a window whose flag is False is unchecked. With flag 4 False,
        ' only slots 2, 3 and 5 can become checked.
        blnFunc = frmM.FunctionButton
        If blnFunc(3) = True Then
            dlgSet01.ctrlFunction.chkSelect.Checked = chk.Checked
        Else
            dlgSet01.ctrlFunction.chkSelect.Checked = False
        End If

        If blnFunc(4) = True Then
            dlgSet02.ctrlFunction.chkSelect.Checked = chk.Checked
        Else
            dlgSet02.ctrlFunction.chkSelect.Checked = False
        End If

        If blnFunc(5) = True Then
            dlgSet03.ctrlFunction.chkSelect.Checked = chk.Checked
        Else
            dlgSet03.ctrlFunction.chkSelect.Checked = False
        End If

        If blnFunc(2) = True Then
            dlgProg.ctrlFunction.chkSelect.Checked = chk.Checked
        Else
            dlgProg.ctrlFunction.chkSelect.Checked = False
        End If

    End Sub

    Private Sub mctrlCom_OnErrorResponse(ByVal intErrCode As Integer, ByVal strErrCmd As String) Handles mctrlCom.OnErrorResponse
        Dim dlg As fMdiMain

        ' Ignored unless a test request is pending, so errors from other traffic leave the lamps
        ' alone.
        If (minSndManu = M_SND_CMD.IDLE) Then Exit Sub
        minSndManu = M_SND_CMD.IDLE

        dlg = CType(gfrmMdiMain, fMdiMain)

        dlg.ControlEnabled = True
        grpBase.Enabled = True
        ' An error reply still lights the send lamp and leaves the error lamp off.
        ctrlSndStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_ON
        ctrlErrStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF
    End Sub

    Private Sub mctrlCom_OnResponseTimeOut(ByVal strMessage As String) Handles mctrlCom.OnResponseTimeOut
        Dim dlg As fMdiMain

        ' Same guard as the error handler, so only a time-out of this form's own request changes
        ' the lamps.
        If (minSndManu = M_SND_CMD.IDLE) Then Exit Sub
        minSndManu = M_SND_CMD.IDLE

        dlg = CType(gfrmMdiMain, fMdiMain)

        dlg.ControlEnabled = True
        grpBase.Enabled = True
        ctrlSndStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_OFF
        ' A time-out clears the send lamp and sets the error lamp blinking.
        ctrlErrStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_BLINK
    End Sub

    Private Sub mctrlCom_OnTestResponce(ByVal strData As String) Handles mctrlCom.OnTestResponce
        Dim newCommand As String
        Dim dlg As fMdiMain

        ' With no request pending neither label changes, but the UI below is still enabled again.
        Select Case minSndManu
            Case M_SND_CMD.CMD_MNU
                lblRcvData.Text = strData

            Case M_SND_CMD.CMD_VER
                ' Takes the text between the first "R" and the last "[": with "R" at index 2 and
                ' the last "[" at index 9, characters 3 to 8 are kept. A reply with no "[" after
                ' the "R" gives a negative length and Substring throws.
                newCommand = strData.Substring(strData.IndexOf("R") + 1, strData.LastIndexOf("[") - strData.IndexOf("R") - 1)

                lblVer.Text = newCommand

        End Select
        ' Back to idle, so later error and timeout events from polling are ignored. The error and
        ' timeout handlers clear the outstanding request too.
        minSndManu = M_SND_CMD.IDLE

        dlg = CType(gfrmMdiMain, fMdiMain)

        dlg.ControlEnabled = True
        grpBase.Enabled = True
        ' Only the send lamp is set here; the error lamp keeps the off state set when the request
        ' was sent.
        ctrlSndStatus.LampStatus = SystemDef.SystemDefWrap.cSystemDef.LAMP_STATUS.LAMP_ON

    End Sub

    ''' <summary>
    ''' Enables the UI again on any communication error from the main control, without checking or
    ''' resetting minSndManu.
    ''' </summary>
    Private Sub mctrlMain_OnCommunicationError() Handles mctrlMain.OnCommunicationError
        Dim dlg As fMdiMain = CType(gfrmMdiMain, fMdiMain)
        dlg.ControlEnabled = True
        grpBase.Enabled = True
    End Sub

    Private Sub ctrlMain_OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer) Handles mctrlMain.OnParamReceivedComplete
        Dim SysDef As New cSystemDef
        Dim nIdx As Integer
        Try

            'Blind
            nIdx = mctrlMain.IsSendCommandIndex(mstrCommand(0))
            If nIdx >= 0 Then
                nIdx = intBlind(nIdx)
                If nIdx >= 0 And nIdx < cboBlind.Items.Count Then
                    cboBlind.SelectedIndex = nIdx
                End If
            End If

        Catch ex As Exception
            ' Any failure, such as an index past the end of intBlind, is only written to the debug
            ' output and leaves the selection unchanged.
            Debug.WriteLine("fWndComSettings mctrlMain_OnParamReceivedComplete Error : " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the selected blind entry for "PV1", for example 11 for PV/SV/TIM/MV.
    ''' </summary>
    Public ReadOnly Property BlindState(Optional ByVal strCmd As String = "PV1") As Integer
        Get
            If (strCmd = "PV1") Then
                Return cboBlind.SelectedIndex
            Else

            End If
        End Get
    End Property


    Private Sub grpBase_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grp As GroupBox = CType(sender, GroupBox)

        ' When the group is enabled again, Apply returns to the state saved in mblnApply, since
        ' the button may have changed while the group was disabled.
        If grp.Enabled = True Then
            btnApply.Enabled = mblnApply
        End If
    End Sub

    Public Sub ExecCancel()
        ' Acts only while a test request is pending; with nothing outstanding the UI is left
        ' alone.
        If minSndManu <> M_SND_CMD.CMD_MNU AndAlso minSndManu <> M_SND_CMD.CMD_VER Then Exit Sub
        Dim dlg As fMdiMain = CType(gfrmMdiMain, fMdiMain)

        ' The request is dropped too, so its resends and time-out no longer hold the link.
        mctrlCom.RetryCancel()
        minSndManu = M_SND_CMD.IDLE

        dlg.ControlEnabled = True
        grpBase.Enabled = True
    End Sub


    ''' <summary>
    ''' Only baud rate, data length, parity, stop bit, BCC and address are taken from Value; port,
    ''' retry count, time-out and retry interval keep the main control's current values.
    ''' </summary>
    Public WriteOnly Property SetCommSettings() As COM_SETTINGS
        '---------------------------------
        '通信設定
        '---------------------------------
        Set(ByVal Value As COM_SETTINGS)
            Dim DataBuff As COM_SETTINGS

            ' The main control is disabled before its settings are replaced.
            mctrlMain.CtrlEnabled = False

            DataBuff = mctrlMain.ComSettings()

            DataBuff.intBaudrate = Value.intBaudrate
            DataBuff.intDataLen = Value.intDataLen
            DataBuff.strParity = Value.strParity
            DataBuff.intStopBit = Value.intStopBit
            DataBuff.intBcc = Value.intBcc
            DataBuff.intAddr = Value.intAddr

            cboBaudrate.Text = DataBuff.intBaudrate
            cboDataLen.Text = DataBuff.intDataLen
            cboParity.Text = DataBuff.strParity
            cboStopBit.Text = DataBuff.intStopBit
            cboBcc.SelectedIndex = DataBuff.intBcc
            ' The address goes through the same range check as on Load, so an out-of-range value
            ' shows the warning and falls to the minimum in the display.
            nudAddress.Value = SetNumricUpDownValue(nudAddress, CDec(DataBuff.intAddr))

            ' The merged settings are stored in the main control; the range check above affects
            ' only the display, and the stored address comes from Value.
            mctrlMain.ComSettings() = DataBuff

        End Set
    End Property

End Class
End Namespace
