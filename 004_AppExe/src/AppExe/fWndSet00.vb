' Lets the user build a controller model code by ticking OUT1, OUT2 and option check boxes, each
' of which maps to one character in the global gstrTypeOut1, gstrTypeOut2 and gstrTypeOpt tables.
' Every change is written straight into the cTypeParam object. Captions come from tables whose
' first index is gintOsLanguage. A model read is started through uMainControl.ExecReadType, or
' taken from the debug text boxes, and ends in mctrlMain_OnReadTypeComplete. That method resets
' the form and then decodes the model string by ticking boxes, so the same CheckedChanged handlers
' fill the text boxes and cTypeParam in both cases. ClsTypeParam must be set before any box
' changes, because the handlers write to it without a check.
Namespace AppExe
Public Class fWndSEt00

    ''' <summary>
    ''' The first index is the language from gintOsLanguage, with Japanese in row 0 and English in
    ''' row 1. The second index is the box position used in InitControl, so each row must keep the
    ''' same order as the check box arrays.
    ''' </summary>
    Private mstrCaptionOut1(,) As String = New String(,) {{"ﾘﾚｰ接点出力", _
                                                           "SSR駆動用電圧出力（DC0-12V）"}, _
                                                          {"Relay contact", _
                                                           "SSR Drive ( DC0-12V )"}}
    Private mstrCaptionOut2(,) As String = New String(,) {{"SSR駆動用電圧出力（DC0-12V）", _
                                                           "電流DC4-20mA出力"}, _
                                                          {"SSR Drive ( DC0-12V )", _
                                                           "4-20 mADC"}}
    Private mstrCaptionOpt(,) As String = New String(,) {{"ﾘﾚｰ接点出力，EV１～EV３", _
                                                          "ﾘﾚｰ接点出力，END信号出力", _
                                                          "ｵｰﾌﾟﾝｺﾚｸﾀ出力，TS1～TS4，TIME，EV4出力", _
                                                          "CT入力", _
                                                          "無電圧接点入力", _
                                                          "通信RS-458"}, _
                                                         {"Relay contact, EV1 to EV3", _
                                                          "Relay contact, END Signal", _
                                                          "Open collector, TS1 to TS4, Time, EV4", _
                                                          "CT", _
                                                          "XXX", _
                                                          "RS-458"}}
    ''' <summary>
    ''' These single-language captions replace options 0 and 2 while OUT1 is set to relay contact;
    ''' see mchkFunc_Out1_CheckedChanged.
    ''' </summary>
    Private mstrCaptionOptA() As String = New String() {"ﾘﾚｰ接点出力，EV１～EV２", _
                                                          "Relay contact, EV1, EV2"}
    Private mstrCaptionOptC() As String = New String() {"ｵｰﾌﾟﾝｺﾚｸﾀ出力，TS1～TS4，TIME", _
                                                          "Open collector, TS1 to TS4, Time"}
    Private mstrGrpBase() As String = New String() {"型式設定", _
                                                    "Model setting"}
    Private mstrGrpOut1() As String = New String() {"①OUT１（主制御）", _
                                                    "(1) Output1"}

    Private mstrGrpOut2() As String = New String() {"②OUT２（主制御）", _
                                                    "(2) Output2"}
    Private mstrGrpOpt() As String = New String() {"③オプション", _
                                                    "(3) Option"}
    ''' <summary>
    ''' Each of these arrays is indexed by a box's position, which InitControl also stores in
    ''' TabIndex so that the handlers can find the matching table entry.
    ''' </summary>
    Private mchkFunc_Out1() As CheckBox
    Private mchkFunc_Out2() As CheckBox
    Private mchkFunc_Opt() As CheckBox
    Private mtxtTypeOpt() As TextBox

    '型式読込み完了フラグ
    Private mblnTypeReadFlag = False
#Region "初期化"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitControl()


    End Sub
    Private Sub InitControl()

        lblTitle.Visible = False

        grpBase.Text = mstrGrpBase(gintOsLanguage)
        grpType.Text = grpBase.Text
        grpOut1.Text = mstrGrpOut1(gintOsLanguage)
        grpOut2.Text = mstrGrpOut2(gintOsLanguage)
        grpOpt.Text = mstrGrpOpt(gintOsLanguage)
        If gintOsLanguage = OS_LANGUAGE.JPN Then
            btnHelp.Text = "ヘルプ"
            btnRead.Text = "型式読込み"
        Else
            btnHelp.Text = "Help"
            btnRead.Text = "Read model"
        End If
        ' The arrays take their length from the global type tables, but a fixed number of controls
        ' is assigned to them (six options, two per output). The tables and these control lists
        ' must therefore stay the same length, or the loops would reach empty slots.
        ReDim mtxtTypeOpt(gstrTypeOpt.Length - 1)
        mtxtTypeOpt(0) = txtOptA
        mtxtTypeOpt(1) = txtOptB
        mtxtTypeOpt(2) = txtOptC
        mtxtTypeOpt(3) = txtOptD
        mtxtTypeOpt(4) = txtOptE
        mtxtTypeOpt(5) = txtOptM
        For i As Integer = 0 To mtxtTypeOpt.Length - 1
            ' TabIndex is set to the array position because the handlers use it as the index into
            ' both the control arrays and the type tables. Changing it elsewhere would break that
            ' mapping.
            mtxtTypeOpt(i).TabIndex = i
            mtxtTypeOpt(i).Text = ""
        Next


        ReDim mchkFunc_Out1(gstrTypeOut1.Length - 1)
        mchkFunc_Out1(0) = chkOut1_Relay
        mchkFunc_Out1(1) = chkOut1_SSR
        For i As Integer = 0 To mchkFunc_Out1.Length - 1
            AddHandler mchkFunc_Out1(i).CheckedChanged, AddressOf mchkFunc_Out1_CheckedChanged
            mchkFunc_Out1(i).Text = mstrCaptionOut1(gintOsLanguage, i)
            mchkFunc_Out1(i).TabIndex = i
        Next

        ReDim mchkFunc_Out2(gstrTypeOut2.Length - 1)
        mchkFunc_Out2(0) = chkOut2_SSR
        mchkFunc_Out2(1) = chkOut2_Cur
        For i As Integer = 0 To mchkFunc_Out2.Length - 1
            AddHandler mchkFunc_Out2(i).CheckedChanged, AddressOf mchkFunc_Out2_CheckedChanged
            mchkFunc_Out2(i).Text = mstrCaptionOut2(gintOsLanguage, i)
            mchkFunc_Out2(i).TabIndex = i
        Next

        ReDim mchkFunc_Opt(gstrTypeOpt.Length - 1)
        mchkFunc_Opt(0) = chkOptA
        mchkFunc_Opt(1) = chkOptB
        mchkFunc_Opt(2) = chkOptC
        mchkFunc_Opt(3) = chkOptD
        mchkFunc_Opt(4) = chkOptE
        mchkFunc_Opt(5) = chkOptM
        For i As Integer = 0 To mchkFunc_Opt.Length - 1
            AddHandler mchkFunc_Opt(i).CheckedChanged, AddressOf mchkFunc_Opt_CheckedChanged
            mchkFunc_Opt(i).Text = mstrCaptionOpt(gintOsLanguage, i)
            mchkFunc_Opt(i).TabIndex = i
        Next

        txtOut1.Text = ""
        txtOut2.Text = ""

        For i As Integer = 0 To mtxtTypeOpt.Length - 1
            mtxtTypeOpt(i).Text = ""
        Next

    End Sub
    ''' <summary>
    ''' The old control's handler is removed before the new one is attached, so assigning the
    ''' property twice does not make OnReadTypeComplete run twice. OnCommunicationError is wired by
    ''' WithEvents and follows the field automatically.
    ''' </summary>
    Public WriteOnly Property CtrlMain() As MainControl.uMainControl
        Set(ByVal value As MainControl.uMainControl)
            If mctrlMain IsNot Nothing Then
                RemoveHandler mctrlMain.OnReadTypeComplete, AddressOf mctrlMain_OnReadTypeComplete
            End If
            mctrlMain = value
            If mctrlMain IsNot Nothing Then
                AddHandler mctrlMain.OnReadTypeComplete, AddressOf mctrlMain_OnReadTypeComplete
            End If
        End Set
    End Property
    Private WithEvents mctrlMain As MainControl.uMainControl
    Public WriteOnly Property ClsLimitParam() As cLimitParam
        Set(ByVal value As cLimitParam)
            mclsLimitParam = value
        End Set
    End Property
    Private WithEvents mclsLimitParam As cLimitParam

    Public WriteOnly Property ClsTypeParam() As cTypeParam
        Set(ByVal value As cTypeParam)
            mclsTypeParam = value
        End Set
    End Property
    Private WithEvents mclsTypeParam As cTypeParam
#End Region

#Region "イベント処理"
    ''' <summary>
    ''' Makes the OUT1 boxes act like radio buttons that can all be off. The option 0 and 2 captions
    ''' are reset first and then swapped only when relay contact (index 0) is chosen.
    ''' </summary>
    Private Sub mchkFunc_Out1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Acb As CheckBox = sender
        mchkFunc_Opt(0).Text = mstrCaptionOpt(gintOsLanguage, 0)
        mchkFunc_Opt(2).Text = mstrCaptionOpt(gintOsLanguage, 2)
        If Acb.Checked Then
            ' Unchecking a sibling re-enters this handler, which blanks txtOut1 and ValOut1. That
            ' is why the loop runs before txtOut1 gets the new value below; the other order would
            ' leave it empty.
            For i As Integer = 0 To mchkFunc_Out1.Length - 1
                If i <> Acb.TabIndex Then
                    If mchkFunc_Out1(i).Checked Then
                        mchkFunc_Out1(i).Checked = False
                        mchkFunc_Out1(i).BackColor = Control.DefaultBackColor
                    End If
                End If
            Next
            Acb.BackColor = Color.Yellow
            Select Case Acb.TabIndex
                Case 0
                    txtOut1.Text = gstrTypeOut1(0)
                    mchkFunc_Opt(0).Text = mstrCaptionOptA(gintOsLanguage)
                    mchkFunc_Opt(2).Text = mstrCaptionOptC(gintOsLanguage)
                Case 1
                    txtOut1.Text = gstrTypeOut1(1)
            End Select
        Else
            Acb.BackColor = Control.DefaultBackColor
            txtOut1.Text = ""

        End If
        ' Runs on both check and uncheck, so unticking the only box leaves ValOut1 as an empty
        ' string.
        mclsTypeParam.ValOut1 = txtOut1.Text
    End Sub
    ''' <summary>
    ''' Same one-or-none rule as OUT1, without the caption swap. The sibling is unchecked before
    ''' txtOut2 is set, for the same re-entry reason.
    ''' </summary>
    Private Sub mchkFunc_Out2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Acb As CheckBox = sender
        If Acb.Checked Then
            For i As Integer = 0 To mchkFunc_Out2.Length - 1
                If i <> Acb.TabIndex Then
                    If mchkFunc_Out2(i).Checked Then
                        mchkFunc_Out2(i).Checked = False
                        mchkFunc_Out2(i).BackColor = Control.DefaultBackColor
                    End If
                End If
            Next
            Acb.BackColor = Color.Yellow
            Select Case Acb.TabIndex
                Case 0
                    txtOut2.Text = gstrTypeOut2(0)
                Case 1
                    txtOut2.Text = gstrTypeOut2(1)
            End Select
        Else
            Acb.BackColor = Control.DefaultBackColor
            txtOut2.Text = ""

        End If
        mclsTypeParam.ValOut2 = txtOut2.Text
    End Sub
    Private Sub mchkFunc_Opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Acb As CheckBox = sender
        ' The options are independent of each other. TabIndex is the option's position.
        If Acb.Checked Then
            Acb.BackColor = Color.Yellow
            mtxtTypeOpt(Acb.TabIndex).Text = gstrTypeOpt(Acb.TabIndex)
        Else
            Acb.BackColor = Control.DefaultBackColor
            mtxtTypeOpt(Acb.TabIndex).Text = ""
        End If
        ' Uses cTypeParam's default indexed property, with the option position as the slot number.
        mclsTypeParam(Acb.TabIndex) = mtxtTypeOpt(Acb.TabIndex).Text
    End Sub
    Private Sub fWnd200SEt00_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = grpBase.Text
    End Sub

    Private Sub fWnd200SEt00_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub fWnd200SEt00_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Any size change, whether from the user or the host, puts the form back to maximized.
        Me.WindowState = FormWindowState.Maximized
    End Sub

#Region "リード・ライト・クリア処理"
    ''' <summary>
    ''' Back to the start state: nothing chosen, no read pending. The debug inputs txtVer and txtType
    ''' are kept, because btnRead_Click reads them after this call.
    ''' </summary>
    Public Sub InitDisplay()
        ' Unchecking fires each box's handler, which writes an empty string into cTypeParam. The
        ' "0" values below must come after this loop, or the handlers would overwrite them.
        For Each chk As CheckBox In mchkFunc_Out1.Concat(mchkFunc_Out2).Concat(mchkFunc_Opt)
            chk.Checked = False
        Next
        mclsTypeParam.ValSeries = ""
        mclsTypeParam.ValOut1 = "0"
        mclsTypeParam.ValOut2 = "0"
        For i As Integer = 0 To mchkFunc_Opt.Length - 1
            mclsTypeParam(i) = "0"
        Next
        mclsTypeParam.ValVer = ""
        btnRead.Enabled = True
        mblnTypeReadFlag = False
    End Sub

    ''' <summary>
    ''' A type read (VER, then TTM) or a loaded file ends here. The model code is the series
    ''' (gstrTypeSeries), then OUT1, OUT2 and the option letters; a "0" in a slot chooses nothing.
    ''' Version "-99999" marks a failed read.
    ''' </summary>
    Private Sub mctrlMain_OnReadTypeComplete(ByVal strVersion As String, ByVal strType As String)
        Dim strRest As String = strType
        Dim intIdx As Integer
        ' A failed read only re-enables reading and leaves the current selection as it is.
        If strVersion = "-99999" Then
            ExecCancel()
            Return
        End If
        ' The reset comes first so that any slot not named in the new model string ends up as "0".
        InitDisplay()
        txtVer.Text = strVersion
        mclsTypeParam.ValVer = strVersion
        ' Each matching prefix is removed from strRest. For example, if a series three characters
        ' long matches, a type string seven characters long leaves four characters: position 0 for
        ' OUT1, position 1 for OUT2, and positions 2 and 3 looked up in the option table.
        For Each strSeries As String In gstrTypeSeries
            If strRest.StartsWith(strSeries) Then
                mclsTypeParam.ValSeries = strSeries
                Label3.Text = strSeries
                strRest = strRest.Substring(strSeries.Length)
            End If
        Next
        ' Ticking a box runs its handler, which fills the text box and cTypeParam. A character
        ' that is not in the table, such as "0", gives index -1 and leaves that slot at "0".
        ' Option letters may appear in any order, because each one is looked up on its own.
        For i As Integer = 0 To strRest.Length - 1
            Select Case i
                Case 0
                    intIdx = Array.IndexOf(gstrTypeOut1, strRest.Substring(i, 1))
                    If intIdx >= 0 Then mchkFunc_Out1(intIdx).Checked = True
                Case 1
                    intIdx = Array.IndexOf(gstrTypeOut2, strRest.Substring(i, 1))
                    If intIdx >= 0 Then mchkFunc_Out2(intIdx).Checked = True
                Case Else
                    intIdx = Array.IndexOf(gstrTypeOpt, strRest.Substring(i, 1))
                    If intIdx >= 0 Then mchkFunc_Opt(intIdx).Checked = True
            End Select
        Next
        ' Called after all boxes are set, so cTypeParam sees the complete decoded model.
        mclsTypeParam.AnalizeTypeComplete()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        InitDisplay()
    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Dim strMsg As String
        Dim strCap As String
        ' Resetting here also clears ValVer and the pending flag before a new request. The debug
        ' text boxes survive it, so the debug path can still read them.
        InitDisplay()
        '型式読込み
        If chkDebug.Checked Then
            mctrlMain_OnReadTypeComplete(txtVer.Text, txtType.Text)
        Else
            ' A return value of 1 means the request was accepted. Until the completion event,
            ' ExecCancel or a communication error, the button stays disabled, so a second read
            ' cannot be requested.
            If mctrlMain.ExecReadType() = 1 Then
                btnRead.Enabled = False
                Debug.WriteLine("型式読取り要求:開始")
                mblnTypeReadFlag = True
            Else
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "型式読取りに失敗しました。"
                Else
                    strMsg = "Model read-out failed."
                End If
                strCap = btnRead.Text
                MessageBox.Show(strMsg, strCap, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End If
    End Sub
    Public Sub ExecCancel()
        mblnTypeReadFlag = False
        btnRead.Enabled = True
    End Sub
    Private Sub mctrlMain_OnCommunicationError() Handles mctrlMain.OnCommunicationError
        ' Only re-enables the button. mblnTypeReadFlag stays True until ExecCancel or InitDisplay
        ' runs.
        btnRead.Enabled = True
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

    End Sub

#End Region
    Private Sub mclsTypeParam_OnReadTypeComplete() Handles mclsTypeParam.OnReadTypeComplete
        mblnTypeReadFlag = False
    End Sub
#End Region

End Class
End Namespace
