' Main MDI window of a desktop tool that reads, writes, saves and loads a device's setting pages
' through the ctrlMain control, using serial settings kept in an XML file beside the executable.
' It builds a column of radio buttons that switch between six maximized child pages held in
' gfrmMdiChild. The button for slot 1 is hidden. Reads, writes and saves flatten the pages into
' parallel arrays whose order is fixed by IsSendCommand: PV1, the three SEt lists, the program
' commands, then the blind commands. IsSetData, IsExecState and IsBlindState must keep that same
' order. Each request to ctrlMain disables input through ControlEnabled, and ctrlMain's completion
' and error events turn it back on and colour the function buttons. mclsLimitParam and
' mclsTypeParam are shared with the pages, and mblnReadFlag links a maker-setting read to the
' parameter read that follows it.
Imports System.Runtime.InteropServices
Imports SystemDef.SystemDefWrap
Imports Trend
Namespace AppExe
Public Class fMdiMain

    Private Const CMD_SEND As Integer = 0
    Private Const CMD_RECV As Integer = 1
    Private Const CMD_WRIT As Integer = 2
    Private Const CMD_READ As Integer = 3
    Private Const CMD_TRND As Integer = 4
    Private Const CMD_PORT As Integer = 5

    Private Const CMD_WIDTH As Integer = 80

    Private Const OFFSET As Integer = 10

    Private Const DEFAULT_FILE As String = "Default.csv"

    ''' <summary>
    ''' Captions for the six function slots. The first index is gintOsLanguage and the second is the
    ''' slot, in the order communication, model, program, SEt01, SEt02, SEt03. This order matches
    ''' the pages built in GetMdiChild and the radio buttons in mrdoFunc. GetUpperBound(1), here 5,
    ''' sizes both mrdoFunc and the page array.
    ''' </summary>
    Private mstrFunc(,) As String = {{"通信設定", "型式設定", "プログラム", "SEt01", "SEt02", "SEt03"}, _
                                     {"Set Com", "Model", "Program", "SEt01", "SEt02", "SEt03"}}

    Private mcboMlc As ComboBox
    Private mrdoFunc As RadioButton()
    Private mbtnCancel, mbtnRun, mbtnEnd As Button
    ''' <summary>
    ''' Run and stop captions, one per language, picked with gintOsLanguage in InitControl and again
    ''' in InitDisplay. The arrays are Object-typed, so each element is converted to String when it
    ''' is assigned to a button's Text.
    ''' </summary>
    Private mstrRunStart() = New Object() {"運転開始", "Run Start"}
    Private mstrRunStop() = New Object() {"運転停止", "Run Stop"}
    ''' <summary>スペック上下限値管理クラス</summary>
    Private WithEvents mclsLimitParam As New cLimitParam
    ''' <summary>機種型式管理クラス</summary>
    Private WithEvents mclsTypeParam As New cTypeParam

    ''' <summary>トレンドグラフ管理クラス</summary>
    Private WithEvents mfrmTrend As fWndTrend
    ''' <summary>
    ''' Holds the current program file. Its FilePath is empty until a save or load sets it, and that
    ''' empty value is what sends SaveFile to SaveAsFile. SaveData fills every property just before
    ''' writing, and LoadData reads them back after LoadFile returns 1.
    ''' </summary>
    Private mclsFile As New cFile
    ''' <summary>
    ''' True only between a successful maker-setting request from btnRead_Click and the first of
    ''' ctrlMain_OnReadMakerSettingComplete or mclsTypeParam_OnReadTypeComplete that sees it. Each
    ''' of those handlers starts the parameter read and clears the flag, and mbtnCancel_Click clears
    ''' it too. IsExecState also passes it to the program page's SelectState.
    ''' </summary>
    Private mblnReadFlag As Boolean = False
    ''' <summary>
    ''' Raised with a sub-item's caption and new checked state whenever a function sub-menu item is
    ''' toggled.
    ''' </summary>
    Public Event OnMenuCheckedStatusChanged(ByVal strCaption As String, ByVal blnChecked As Boolean)

    ''' <summary>
    ''' InitControl must run after InitializeComponent because it sizes and fills the panels, menus
    ''' and status strip created there. It also publishes this form through gfrmMdiMain before Load
    ''' runs.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitControl()
    End Sub

    ''' <summary>
    ''' 親フォーム上のコントロール初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitControl()
        Dim p As Point
        Dim s As Size
        Dim i As Integer

        ' Every generated control is placed in the column at x = 0 and sized 115 × 25; p and s are
        ' reused as the position and size for all of them.
        With p
            .X = 0
            .Y = 0
        End With
        With s
            .Width = 115
            .Height = 25
        End With

        ' Leaves 8 pixels beside the 115-pixel buttons, so the function panel is 123 pixels wide.
        pnlFunction.Width = s.Width + 8
        pnlRadio.Location = p
        pnlRadio.Height = pnlFunction.Height - mnuBase.Height - tspMain.Height - stbMain.Height
        pnlRadio.Width = s.Width

        ' mstrFunc has columns 0 to 5, so this makes six radio buttons, one per page slot.
        ReDim mrdoFunc(mstrFunc.GetUpperBound(1))
        If Not mstrFunc Is Nothing Then
            ' Nothing converts to 0 for an Integer, so the loop starts at the first slot.
            For i = Nothing To mrdoFunc.Length - 1
                mrdoFunc(i) = New RadioButton()
                pnlRadio.Controls.Add(mrdoFunc(i))
                ' The slot index is kept in Name, and mrdoFunc_CheckedChanged switches on this
                ' text to pick the page. It must therefore stay the plain number.
                mrdoFunc(i).Name = i.ToString
                mrdoFunc(i).Text = mstrFunc(mMemo.gintOsLanguage, i)
                mrdoFunc(i).TextAlign = ContentAlignment.MiddleLeft
                mrdoFunc(i).UseVisualStyleBackColor = True
                ' Button appearance lets the radio buttons look like a column of push buttons
                ' while keeping one-at-a-time checking within pnlRadio.
                mrdoFunc(i).Appearance = Appearance.Button
                mrdoFunc(i).FlatStyle = FlatStyle.Standard
                mrdoFunc(i).Size = s
                ' Slot 1 is hidden, and every slot after it moves up one row so no gap is left.
                ' Slot 0 is at y 0, slot 1 at 25 (invisible), slot 2 at 50 − 25 = 25, slot 3 at
                ' 50, slot 4 at 75 and slot 5 at 100.
                p.Y = s.Height * i
                If i > 1 Then p.Y = p.Y - s.Height
                If i = 1 Then mrdoFunc(i).Visible = False
                mrdoFunc(i).Location = p
                ' One handler serves all six buttons. It runs for the button losing the check as
                ' well as for the one gaining it.
                AddHandler mrdoFunc(i).CheckedChanged, AddressOf mrdoFunc_CheckedChanged
            Next i
        End If

        mbtnRun = New Button()
        pnlFunction.Controls.Add(mbtnRun)
        mbtnRun.Name = "mbtnRun"

        ' The caption language follows gintOsLanguage; InitDisplay sets the same text again once
        ' the pages are ready.
        mbtnRun.Text = mstrRunStart(mMemo.gintOsLanguage)
        mbtnRun.UseVisualStyleBackColor = True
        mbtnRun.Size = s
        p.Y = pnlFunction.Height
        mbtnRun.Location = p
        AddHandler mbtnRun.Click, AddressOf mbtnRun_Click

        mbtnEnd = New Button()
        pnlFunction.Controls.Add(mbtnEnd)
        mbtnEnd.Name = "mbtnEnd"

        mbtnEnd.Text = mstrRunStop(mMemo.gintOsLanguage)
        mbtnEnd.UseVisualStyleBackColor = True
        mbtnEnd.Size = s
        p.Y = pnlFunction.Height
        mbtnEnd.Location = p
        AddHandler mbtnEnd.Click, AddressOf mbtnEnd_Click

        mbtnCancel = New Button()
        pnlFunction.Controls.Add(mbtnCancel)
        mbtnCancel.Name = "mbtnCancel"

        mbtnCancel.Text = "Cancel"
        mbtnCancel.UseVisualStyleBackColor = True
        mbtnCancel.Size = s
        p.Y = pnlFunction.Height
        mbtnCancel.Location = p
        AddHandler mbtnCancel.Click, AddressOf mbtnCancel_Click

        ' The radio panel's height leaves room for four button heights and the status strip. For
        ' example, a 600-pixel function panel and a 22-pixel status strip give 600 − 4 × 25 − 22 =
        ' 478. This replaces the height set earlier from the menu and toolbar heights, and
        ' fMdiMain_Resize repeats the rule when the window changes size.
        s = mbtnCancel.Size
        pnlRadio.Height = pnlFunction.Height - s.Height * 4 - stbMain.Height

        ' Published during construction so other code can reach this window through gfrmMdiMain
        ' once the constructor has run.
        gfrmMdiMain = Me

        ' The function menu gets four entries: the program column first, then SEt01 to SEt03
        ' (columns 3 to 5). The communication and model columns get no entry. mnuFuncSEtxx_Click
        ' later reads the number out of each caption, and ctrlMain_OnReadMakerSettingComplete
        ' reaches the SEt03 entry as item 3.
        mnuFunction.DropDownItems.Add(mstrFunc(mMemo.gintOsLanguage, 2), Nothing, AddressOf mnuFuncSEtxx_Click)
        For i = 1 To 3
            mnuFunction.DropDownItems.Add(mstrFunc(mMemo.gintOsLanguage, i + 2), Nothing, AddressOf mnuFuncSEtxx_Click)
        Next i

        Dim str As String = Application.ExecutablePath
        ' Replaces the last three characters of the executable path with "xml", so the settings
        ' file has the program's base name in the same folder; for example, App.exe becomes
        ' App.xml. GetXmlFile reads it in Load, and SetXmlFile writes it back on close.
        Dim strFile As String = Strings.Left(str, str.Length - 3) & "xml"

        gclsXml.FileName = strFile

        ' Japanese captions are set unconditionally and then overwritten below whenever
        ' gintOsLanguage is not JPN.
        mnuFile.Text = "ファイル"
        mnuFileOpen.Text = "開く"
        mnuFileSave.Text = "上書き保存"
        mnuFileSaveAs.Text = "名前を付けて保存"
        mnuCom.Text = "通信設定"
        mnuComSettings.Text = "設定"
        mnuFunction.Text = "ローダー設定"
        mnuSelect.Text = "切替"
        mnuSelectTrend.Text = "トレンド"
        mnuInit.Text = "初期化"
        mnuInitLoader.Text = "ローダー設定"
        mnuEnd.Text = "終了"
        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            mnuFile.Text = "File"
            mnuFileOpen.Text = "Open"
            mnuFileSave.Text = "Save"
            mnuFileSaveAs.Text = "Save As"
            mnuCom.Text = "Com"
            mnuComSettings.Text = "Com Setting"
            mnuFunction.Text = "Loader Setting"

            mnuSelect.Text = "Select"
            mnuSelectTrend.Text = "Trend"

            mnuInit.Text = "Initialize"
            mnuInitLoader.Text = "loader"
            mnuEnd.Text = "Exit"
        End If
        mnuDebug.Visible = False

        Return
    End Sub

    ''' <summary>
    ''' ラジオボタンの背景色を初期色に設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitRdoFuncBackColor()
        ' Clears the Lime and Red marks left by the get and set error handlers. Callers run this
        ' before each new read or write and after a save or load, so the colours only describe the
        ' latest transfer.
        Dim i As Integer
        For i = 0 To mrdoFunc.Length - 1
            mrdoFunc(i).BackColor = SystemColors.Control
        Next i

    End Sub

    ''' <summary>
    ''' 子フォームの新規作成
    ''' </summary>
    ''' <returns>作成された子フォーム</returns>
    ''' <remarks></remarks>
    Private Function GetMdiChild() As Form()
        ' Array positions must match the mstrFunc columns and the radio button names: 0
        ' communication settings, 1 SEt00, 2 program, 3 to 5 SEt01 to SEt03. Every other method
        ' here indexes gfrmMdiChild by these fixed numbers and casts to the matching page type.
        ' Reordering the array would make those DirectCast calls throw InvalidCastException.
        Dim frmRet() As Form
        Dim upper As Integer = mstrFunc.GetUpperBound(1)

        ' upper is 5, giving six slots, all filled below. ControlEnabled later loops over every
        ' slot without a null check.
        ReDim frmRet(upper)

        frmRet(0) = New fWndComSettings()
        frmRet(1) = New fWndSEt00()
        frmRet(2) = New fWndProg()
        frmRet(3) = New fWndSEt01()
        frmRet(4) = New fWndSEt02()
        frmRet(5) = New fWndSEt03()

        Return frmRet
    End Function

    ''' <summary>
    ''' Runs only after fMdiMain_FormClosing has let the close go ahead. The settings are written to
    ''' the XML file first, with an error box if that fails. Only after that is ctrlMain's control
    ''' switched off, since SetXmlFile still reads its settings.
    ''' </summary>
    Private Sub fMdiMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim msgTitle As String
        Dim strMsg As String


        ' SetXmlFile returns 1 only when every key was set and the file was saved. Any other
        ' result takes the error branch, including the 0 produced by its Return Nothing.
        Select Case SetXmlFile()
            Case 1
                Debug.WriteLine("XMLファイル:保存 正常終了")
            Case Else
                If mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN Then
                    strMsg = "XMLファイルの保存に失敗しました。"
                    msgTitle = "終了エラー"
                Else
                    strMsg = "Failed to save XML file."
                    msgTitle = "File error"
                End If
                MessageBox.Show(strMsg, msgTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Select

        ctrlMain.CtrlEnabled = False

    End Sub

    ''' <summary>フォーム終了時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks>かならず呼ばれる処理</remarks>
    Private Sub fMdiMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Every close request passes through this question, including Me.Close from the Exit menu.
        ' Answering No sets e.Cancel, so the window stays open and FormClosed does not run.
        Dim strMsg As String = "終了します。" & vbCrLf & "よろしいですか？"
        Dim strTitle As String = "終了"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Ok to exit?"
            strTitle = "Exit"
        End If
        If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>フォームロード時の初期化</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks>最初にフォームが表示される時に一度だけ呼ばれる</remarks>
    Private Sub fMdiMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of steps matters. The XML settings are loaded before anything uses ctrlMain.
        ' The pages are created and wired before InitDisplay casts them. The send command list is
        ' built from the initialised program page before the first maker-setting read starts.
        Dim i As Integer
        Dim prg As ToolStripProgressBar
        Dim lbl As ToolStripLabel

        ' Fills ctrlMain's serial settings and polling interval and the help and manual paths from
        ' the XML file; gstrHelpFileTif is used a few lines below.
        GetXmlFile()

        prg = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        lbl = DirectCast(stbMain.Items("lblStatus"), ToolStripLabel)

        ' Nothing is 0 for an Integer, so the progress bar is emptied with a range of 0 to 0.
        prg.Minimum = Nothing
        prg.Maximum = Nothing
        prg.Value = Nothing

        lbl.Text = String.Empty

        ' The file name label stays empty until a save or load puts mclsFile.FilePath into it.
        lbl = stbMain.Items("lblFileName")
        lbl.Text = String.Empty

        pnlRadio.AutoScroll = True

        ' Each page becomes an MDI child that is maximized and hidden; mrdoFunc_CheckedChanged
        ' later shows one at a time.
        gfrmMdiChild = GetMdiChild()
        If Not gfrmMdiChild Is Nothing Then
            For i = 0 To gfrmMdiChild.Length - 1
                If Not gfrmMdiChild(i) Is Nothing Then
                    gfrmMdiChild(i).MdiParent = Me
                    gfrmMdiChild(i).ControlBox = False
                    ' Mono still puts a maximized child's close button in the menu bar; a page
                    ' closes only with the main window.
                    AddHandler gfrmMdiChild(i).FormClosing, Sub(s, ev) ev.Cancel = (ev.CloseReason = CloseReason.UserClosing)
                    gfrmMdiChild(i).MaximizeBox = False
                    gfrmMdiChild(i).MinimizeBox = False
                    gfrmMdiChild(i).WindowState = FormWindowState.Maximized
                    gfrmMdiChild(i).Hide()
                End If
            Next
        End If

        ' The window title is the fixed program name followed by gstrVersion.
        Me.Text = "WelveDor" & gstrVersion
        gstrHelpFile = gstrHelpFileTif
        ctrlMain.OsLanguage = gintOsLanguage    ' before the pages, whose set-up may already report a port error
        InitDisplay()
        ' Checks slot 0, so the communication settings page is shown first through
        ' mrdoFunc_CheckedChanged.
        mrdoFunc(0).PerformClick()
        ' IsSendCommand reads the program page's command list, so this call must come after
        ' InitDisplay. The list it returns sets the index layout that every array passed to
        ' ctrlMain follows.
        ctrlMain.SendCommand = IsSendCommand()
        ' Its completion is handled in ctrlMain_OnReadMakerSettingComplete. mblnReadFlag is still
        ' False at this point, so that handler only updates the limits and the SEt03 visibility
        ' and starts no parameter read.
        ctrlMain.ExecReadMakerSetting(gstrMakerSettingCmd)
        gdlgHelp = New fDlgHelp(gstrHelpFile)

    End Sub

    ''' <summary>
    ''' Wires each page to ctrlMain. Every page except the communication page also gets the shared
    ''' mclsLimitParam and mclsTypeParam objects, so all of them and this form work on the same
    ''' instances. Each page's own InitDisplay runs after its references are set, and SEt00 is
    ''' handled last.
    ''' </summary>
    Private Sub InitDisplay()
        Dim i As Integer = Nothing
        Dim frm As fWndSEt00                'スペックＳＥｔフォーム

        With DirectCast(gfrmMdiChild(0), fWndComSettings)

            .CtrlMain = ctrlMain
        End With

        With DirectCast(gfrmMdiChild(2), fWndProg)

            .CtrlMain = ctrlMain
            .ClsLimitParam = mclsLimitParam
            .ClsTypeParam = mclsTypeParam
            .InitDisplay()
        End With

        With DirectCast(gfrmMdiChild(3), fWndSEt01)
            .CtrlMain = ctrlMain
            .ClsLimitParam = mclsLimitParam
            .ClsTypeParam = mclsTypeParam
            .InitDisplay()
        End With
        i += 1
        With DirectCast(gfrmMdiChild(4), fWndSEt02)
            .CtrlMain = ctrlMain
            .ClsLimitParam = mclsLimitParam
            .ClsTypeParam = mclsTypeParam
            .InitDisplay()
        End With
        i += 1
        With DirectCast(gfrmMdiChild(5), fWndSEt03)
            .CtrlMain = ctrlMain
            .ClsLimitParam = mclsLimitParam
            .ClsTypeParam = mclsTypeParam
            .InitDisplay()
        End With
        i += 1

        frm = DirectCast(gfrmMdiChild(1), fWndSEt00)    'ＳＥｔ00フォーム設定
        With frm
            .CtrlMain = ctrlMain
            .ClsLimitParam = mclsLimitParam
            .ClsTypeParam = mclsTypeParam
            .InitDisplay()
        End With


        mnuInitWork.Visible = False

        mbtnRun.Text = mstrRunStart(gintOsLanguage)
        mbtnEnd.Text = mstrRunStop(gintOsLanguage)

    End Sub

    ''' <summary>
    ''' メニューバーのファンクションにｶｽﾀﾑﾒﾆｭｰｱｲﾃﾑを追加する
    ''' </summary>
    ''' <param name="intIdx">Integer ｶｽﾀﾑﾒﾆｭｰｱｲﾃﾑを追加するﾒﾆｭｰｱｲﾃﾑのｲﾝﾃﾞｯｸｽ</param>
    ''' <remarks></remarks>
    Private Sub SetFunctionMenu(ByVal intIdx As Integer, ByVal strCaption As String())
        ' Adds each caption as a sub-item of the function menu entry at intIdx, checked at the
        ' start and hooked to both the click handler and the checked-changed handler. It fetches
        ' each new item back by index i, so the entry must have no sub-items beforehand.
        ' GetMenuState and SetMenuState then see these items in caption order.
        Dim i As Integer
        Dim mnuFunc As ToolStripMenuItem

        For i = 0 To strCaption.Length - 1
            mnuFunc = mnuFunction.DropDownItems(intIdx)
            mnuFunc.DropDownItems.Add(strCaption(i), Nothing, AddressOf mnuFuncSEtxxItems_Click)
            mnuFunc = mnuFunc.DropDownItems(i)
            mnuFunc.Checked = True
            AddHandler mnuFunc.CheckedChanged, AddressOf mnuFuncSEtxxItems_CheckStateChanged
        Next i
    End Sub

    ''' <summary>
    ''' mbtnCancel is Nothing if Resize is raised before InitControl has created the buttons, for
    ''' instance while the designer code sizes the form. The height rule matches the one at the end
    ''' of InitControl.
    ''' </summary>
    Private Sub fMdiMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim s As Size
        If Not mbtnCancel Is Nothing Then
            s = mbtnCancel.Size
            pnlRadio.Height = pnlFunction.Height - s.Height * 4 - stbMain.Height
        End If
    End Sub

    ''' <summary>
    ''' The sender's Name, which holds its slot index as text, selects a FORM_NO value that then
    ''' indexes gfrmMdiChild. An unexpected name returns without touching the pages. All pages are
    ''' hidden before the chosen one is maximized and shown, so only the chosen child stays visible.
    ''' </summary>
    Private Sub mrdoFunc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intIdx As mMemo.FORM_NO
        Dim frm As fWndProg
        Dim i As Integer

        Select Case DirectCast(sender, RadioButton).Name

            Case "0"
                intIdx = mMemo.FORM_NO.COM
            Case "1"
                intIdx = mMemo.FORM_NO.SET00
            Case "2"
                intIdx = mMemo.FORM_NO.PROG
            Case "3"
                intIdx = mMemo.FORM_NO.SET01
            Case "4"
                intIdx = mMemo.FORM_NO.SET02
            Case "5"
                intIdx = mMemo.FORM_NO.SET03
            Case Else
                Return
        End Select

        For i = 0 To gfrmMdiChild.Length - 1

            If Not gfrmMdiChild(i) Is Nothing Then

                gfrmMdiChild(i).Hide()

            End If
        Next i

        gfrmMdiChild(intIdx).WindowState = FormWindowState.Maximized
        gfrmMdiChild(intIdx).Show()

    End Sub

    ''' <summary>
    ''' ExecRUNCommand(-1) returns 1 when the request was accepted. The controls then stay disabled
    ''' until ctrlMain raises OnRUNCommandComplete or OnCommunicationError. Any other result leaves
    ''' the controls as they were and only shows a warning.
    ''' </summary>
    Private Sub mbtnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case ctrlMain.ExecRUNCommand(-1)
            Case 1
                Debug.WriteLine("運転開始要求:開始")
                ControlEnabled = False
            Case Else
                Dim strMsgTitle As String
                Dim strMsg As String
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "運転開始要求に失敗しました。"
                    strMsgTitle = "Message"
                Else
                    strMsg = "Run start failed."
                    strMsgTitle = "Message"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as the run button: a result of 1 disables the controls until
    ''' OnSTOCommandComplete or a communication error, and any other result only warns.
    ''' </summary>
    Private Sub mbtnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case ctrlMain.ExecSTOCommand(-1)
            Case 1
                Debug.WriteLine("運転停止要求:停止")
                ControlEnabled = False
            Case Else
                Dim strMsgTitle As String
                Dim strMsg As String

                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "運転停止要求に失敗しました。"
                    strMsgTitle = "Message"
                Else
                    strMsg = "Run stop failed."
                    strMsgTitle = "Message"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

    ''' <summary>読取り、書込みのキャンセル処理ボタンクリック時の処理</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks>読取り、書込みを中断する</remarks>
    Private Sub mbtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' If ctrlMain is busy (MainStatus is not None), the transfer is cancelled, the progress
        ' bar is emptied, a notice is shown and the controls are re-enabled here. When ctrlMain is
        ' idle, the cancel goes to the communication settings page instead.
        Dim frmSEt00 As fWndSEt00
        Dim prg As ToolStripProgressBar
        Dim frmComSettings As fWndComSettings
        Dim strMsg As String
        Dim strTitle As String

        If ctrlMain.MainStatus <> eMainStatus.None Then

            ctrlMain.ExecCancel()

            prg = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
            prg.Minimum = Nothing
            prg.Maximum = Nothing
            prg.Value = Nothing

            strMsg = "読取り、又は、書込み処理を中断しました。"
            strTitle = "処理中断"

            If gintOsLanguage <> OS_LANGUAGE.JPN Then
                strMsg = "Read or write process was interrupted."
                strTitle = "Process interrupted"
            End If

            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ControlEnabled = True
        Else


            frmComSettings = DirectCast(gfrmMdiChild(0), fWndComSettings)
            frmComSettings.ExecCancel()
        End If
        ' In both cases the SEt00 page is also told to cancel. mblnReadFlag is cleared so that a
        ' later maker-setting completion does not start a parameter read.
        frmSEt00 = DirectCast(gfrmMdiChild(1), fWndSEt00)
        frmSEt00.ExecCancel()

        mblnReadFlag = False
    End Sub

    ''' <summary>プログラムファイルの上書き保存</summary>
    ''' <returns>1 : 書込み要求成功、0 : 書込み要求失敗</returns>
    ''' <remarks>セーブファイルの名前を取得し、データを書込む</remarks>
    Private Function SaveFile() As Integer
        ' An empty FilePath means no file has been saved or loaded yet, so the Save As dialog is
        ' used instead. Otherwise the data is written to the same path. SaveData disables the
        ' controls, and this method re-enables them whether or not the write returned 1. The
        ' status bar shows the path only on success.
        Dim intRet As Integer
        Dim strMsgTitle As String
        Dim strMsg As String
        Dim strFileName As String = mclsFile.FilePath
        Dim lbl As ToolStripLabel

        If strFileName.Equals(String.Empty) Then
            Return SaveAsFile()
        Else
            If SaveData(strFileName) = 1 Then
                InitRdoFuncBackColor()

                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "ファイル保存が完了しました。"
                    strMsgTitle = "ファイル保存"
                Else
                    strMsg = "File saved."
                    strMsgTitle = "Save file"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                lbl = DirectCast(stbMain.Items("lblFileName"), ToolStripLabel)
                lbl.Text = mclsFile.FilePath
                intRet = 1
            Else
                intRet = 0
            End If
            ControlEnabled = True
            Return intRet
        End If

    End Function

    ''' <summary>プログラムファイルの名前を付けて保存</summary>
    ''' <returns>1 : 書込み要求成功、0 : 書込み要求失敗</returns>
    ''' <remarks>新規に保存するプログラムファイルの名前を取得し、データを書込む</remarks>
    Private Function SaveAsFile() As Integer
        ' Returns 0 without writing if the dialog is cancelled, before SaveData has disabled
        ' anything. Otherwise it follows the same success and failure handling as SaveFile.
        Dim sdlg As New SaveFileDialog()
        Dim intRet As Integer
        Dim strMsgTitle As String
        Dim strMsg As String
        Dim strFileName As String
        Dim lbl As ToolStripLabel

        ' The dialog starts on the current file when that file still exists on disk, and otherwise
        ' on a new name in the current language.
        If System.IO.File.Exists(mclsFile.FilePath) Then
            sdlg.FileName = mclsFile.FilePath
        Else
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                sdlg.FileName = "新規ファイル.txt"
            Else
                sdlg.FileName = "NewFile.txt"
            End If
        End If
        sdlg.InitialDirectory = mclsFile.FilePath

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            sdlg.Filter = _
                "TXTファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        Else
            sdlg.Filter = _
                "Text Documents(*.txt)|*.txt|All Files(*.*)|*.*"
        End If


        ' FilterIndex is 1-based, so 1 selects the *.txt filter.
        sdlg.FilterIndex = 1
        If gintOsLanguage = OS_LANGUAGE.JPN Then
            sdlg.Title = "ファイル名を付けて保存"
        Else
            sdlg.Title = "Save As"
        End If

        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        ' CheckPathExists makes the dialog reject a missing folder, and OverwritePrompt asks
        ' before an existing file is replaced.
        sdlg.RestoreDirectory = True


        sdlg.CheckPathExists = True


        sdlg.OverwritePrompt = True


        If sdlg.ShowDialog() = DialogResult.OK Then
            strFileName = sdlg.FileName
        Else
            Return 0
        End If

        If SaveData(strFileName) = 1 Then
            InitRdoFuncBackColor()

            strMsg = "ファイル保存が完了しました。"
            strMsgTitle = "ファイル保存"
            If gintOsLanguage <> OS_LANGUAGE.JPN Then
                strMsg = "File saved"
                strMsgTitle = "Save"
            End If
            MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            lbl = DirectCast(stbMain.Items("lblFileName"), ToolStripLabel)
            lbl.Text = mclsFile.FilePath
            intRet = 1
        Else
            intRet = 0
        End If

        ControlEnabled = True
        Return intRet

    End Function

    ''' <summary>
    ''' Collects every page's values into mclsFile and writes them to strFileName, returning
    ''' mclsFile.SaveFile's result; callers treat 1 as success. The flat arrays come from IsSetData,
    ''' IsBlindState and IsExecState(1) and share IsSendCommand's index layout. ctrlMain.SendCommand
    ''' is stored with them, and LoadData restores it from the file.
    ''' </summary>
    Private Function SaveData(ByVal strFileName As String) As Integer
        Dim frmProg As fWndProg
        Dim strSetData() As String
        Dim strSetProgramData() As String
        Dim intBlind() As Integer
        Dim intExec() As Integer
        Dim udtMenuState() As cSystemDef.MenuState
        frmProg = DirectCast(gfrmMdiChild(mMemo.FORM_NO.PROG), fWndProg)

        strSetData = IsSetData()
        strSetProgramData = frmProg.GetStepSendData(True)
        intBlind = IsBlindState()
        intExec = IsExecState(1)
        udtMenuState = GetMenuState()

        Me.mclsFile.Command = ctrlMain.SendCommand
        Me.mclsFile.Data = strSetData
        Me.mclsFile.Blind = intBlind
        Me.mclsFile.Exec = intExec
        Me.mclsFile.MenuData = udtMenuState
        Me.mclsFile.SetProgramPattInfo = frmProg.GetPattInfoSendData(True)
        Me.mclsFile.SetProgramData = strSetProgramData
        Me.mclsFile.SetProgramPatternNum = frmProg.PatternNum
        Me.mclsFile.SetProgramStepNum = frmProg.StepNum
        ' The model version and type and the limits' decimal point are saved too. LoadData hands
        ' the first two to ctrlMain.LoadFile and puts the decimal point into ValFileDP.
        Me.mclsFile.WorkVersion = Me.mclsTypeParam.ValVer
        Me.mclsFile.WorkType = CStr(Me.mclsTypeParam.ValType)
        Me.mclsFile.ValDP = Me.mclsLimitParam.ValDP
        ' Controls are disabled during the write; SaveFile and SaveAsFile turn them back on
        ' afterwards.
        ControlEnabled = False
        Return Me.mclsFile.SaveFile(strFileName)

    End Function

    ''' <summary>
    ''' Asks for a file and loads it into mclsFile using the current send command list. It then
    ''' resets the pages with InitLoader and passes the file's data to ctrlMain.LoadFile, whose
    ''' result becomes the return value. A cancelled dialog, or a LoadFile result other than 1,
    ''' returns 0 and leaves the pages untouched.
    ''' </summary>
    Private Function LoadData() As Integer
        Dim dlg As New OpenFileDialog
        Dim strMsgTitle As String
        Dim strMsg As String
        Dim strFileName As String
        Dim frmComSettings As fWndComSettings
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03

        ' As in SaveAsFile, the dialog starts on the current file only when that file still
        ' exists.
        If System.IO.File.Exists(mclsFile.FilePath) Then
            dlg.FileName = mclsFile.FilePath
        Else
            dlg.FileName = ""
        End If

        dlg.InitialDirectory = mclsFile.FilePath


        If gintOsLanguage = OS_LANGUAGE.JPN Then
            dlg.Filter = _
                "TXTファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        Else
            dlg.Filter = _
                "Text Documents(*.txt)|*.txt|All Files(*.*)|*.*"
        End If


        dlg.FilterIndex = 1

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            dlg.Title = "読み取り先のファイルを選択して下さい。"
        Else
            dlg.Title = "Open"
        End If

        dlg.RestoreDirectory = True


        dlg.CheckPathExists = True

        If dlg.ShowDialog() = DialogResult.OK Then
            Debug.WriteLine("LoadData : " & dlg.FileName)

            If mclsFile.LoadFile(dlg.FileName, ctrlMain.SendCommand) = 1 Then
                ' InitLoader resets the limits, so the file's decimal point must be applied after
                ' it. The device's limits are put back until its new reply, or the rows would hold
                ' the file's values to the reset ones.
                Dim intDP As Integer = mclsLimitParam.ValDP
                Dim decSLH As Decimal = mclsLimitParam.ValSLH
                Dim decSLL As Decimal = mclsLimitParam.ValSLL
                InitLoader()
                mclsLimitParam.ValDP = intDP
                mclsLimitParam.ValSLH = decSLH
                mclsLimitParam.ValSLL = decSLL
                frmComSettings = DirectCast(gfrmMdiChild(0), fWndComSettings)
                frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
                frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
                frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
                frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

                frmSEt01.SetSelectAll()
                frmSEt02.SetSelectAll()
                frmSEt03.SetSelectAll()
                frmProg.SetSelectAll()

                ' ValFileDP takes the decimal point stored in the file, while ValDP keeps the
                ' device's value restored above.
                mclsLimitParam.ValFileDP = mclsFile.ValDP

                ' The command list saved with the file replaces the current one before
                ' ctrlMain.LoadFile runs, so the file's arrays are matched against the list they
                ' were written with.
                ctrlMain.SendCommand = mclsFile.Command
                Return ctrlMain.LoadFile(mclsFile.Data, mclsFile.Blind, mclsFile.Exec, _
                                         mclsFile.GetProgramPattData, mclsFile.GetProgramData, _
                                         mclsFile.WorkVersion, mclsFile.WorkType)

            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Builds the blind flags in IsSendCommand's order: one PV1 flag from the communication page,
    ''' then the SEt01, SEt02, SEt03 and program sections, then one flag per blind command. For
    ''' example, with 10, 8 and 5 SEt commands, 4 program commands and 3 blind commands, the result
    ''' has 1 + 10 + 8 + 5 + 4 + 3 = 31 entries.
    ''' </summary>
    Private Function IsBlindState() As Integer()
        Dim intBlind() As Integer
        Dim i, j, k As Integer
        Dim udtSdef As cSystemDef
        Dim frmComSettings As fWndComSettings
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03
        Dim intBlindState() As Integer

        ReDim intBlind(gstrCmdBlind.Length - 1)
        frmComSettings = DirectCast(gfrmMdiChild(0), fWndComSettings)
        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        ReDim intBlindState(0)
        intBlindState(0) = frmComSettings.BlindState("PV1")

        j = intBlindState.Length
        ' ReDim Preserve takes an upper bound, so j + n − 1 grows the array to length j + n; it
        ' goes from 1 to 11 when SEt01 has 10 commands. Each copy starts at the old length j.
        ' ConstrainedCopy throws if a page's array is longer than the slot reserved for it.
        ReDim Preserve intBlindState(j + gstrCmdSet01.Length - 1)
        Array.ConstrainedCopy(frmSEt01.BlindState, 0, intBlindState, j, frmSEt01.BlindState.Length)

        j = intBlindState.Length
        ReDim Preserve intBlindState(j + gstrCmdSet02.Length - 1)
        Array.ConstrainedCopy(frmSEt02.BlindState, 0, intBlindState, j, frmSEt02.BlindState.Length)

        j = intBlindState.Length
        ReDim Preserve intBlindState(j + gstrCmdSet03.Length - 1)
        Array.ConstrainedCopy(frmSEt03.BlindState, 0, intBlindState, j, frmSEt03.BlindState.Length)

        j = intBlindState.Length
        ReDim Preserve intBlindState(j + frmProg.GetCommandLength - 1)
        Array.ConstrainedCopy(frmProg.BlindState, 0, intBlindState, j, frmProg.GetCommandLength)

        udtSdef = New cSystemDef

        ' The blind command flags default to 1. The first three are then replaced by the blind
        ' check boxes of SEt01, SEt02 and SEt03, so gstrCmdBlind needs at least three entries.
        For i = 0 To intBlind.Length - 1
            intBlind(i) = 1
        Next i

        intBlind(0) = udtSdef.ConvInteger(frmSEt01.ctrlBlind.IsBlindChecked)
        intBlind(1) = udtSdef.ConvInteger(frmSEt02.ctrlBlind.IsBlindChecked)
        intBlind(2) = udtSdef.ConvInteger(frmSEt03.ctrlBlind.IsBlindChecked)

        j = intBlindState.Length
        ReDim Preserve intBlindState(j + intBlind.Length - 1)
        Array.ConstrainedCopy(intBlind, 0, intBlindState, j, intBlind.Length)

        Return intBlindState


    End Function

    ''' <summary>実行の有無を配列にして返す</summary>
    ''' <param name="intLoadFile">読み込みファイル選択</param>
    ''' <returns>実行の有無を配列に値を設定して返す</returns>
    ''' <remarks>実行の有無を配列にして返す</remarks>
    Private Function IsExecState(Optional ByVal intLoadFile As Integer = 0) As Integer()
        ' Uses the same layout as IsBlindState. PV1 and every blind command are always 1, and the
        ' page sections come from each page's SelectState. The program section depends on
        ' mblnReadFlag, so a read started from btnRead_Click and a write or save can select
        ' different program items.
        Dim i, j, k As Integer

        Dim intExec(gstrCmdBlind.Length - 1) As Integer
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03
        Dim intExecAll() As Integer

        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        ReDim intExecAll(0)
        intExecAll(0) = 1   'PV1(スーパー少数数値)

        j = intExecAll.Length                                        'コピー元の配列長を取得
        ReDim Preserve intExecAll(j + gstrCmdSet01.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt01.SelectState, 0, intExecAll, j, frmSEt01.SelectState.Length)

        j = intExecAll.Length                                        'コピー元の配列長を取得
        ReDim Preserve intExecAll(j + gstrCmdSet02.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt02.SelectState, 0, intExecAll, j, frmSEt02.SelectState.Length)

        j = intExecAll.Length                                        'コピー元の配列長を取得
        ReDim Preserve intExecAll(j + gstrCmdSet03.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt03.SelectState, 0, intExecAll, j, frmSEt03.SelectState.Length)

        j = intExecAll.Length                                        'コピー元の配列長を取得
        ReDim Preserve intExecAll(j + frmProg.GetCommandLength - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmProg.SelectState(mblnReadFlag), 0, intExecAll, j, frmProg.GetCommandLength)

        For i = 0 To intExec.Length - 1
            intExec(i) = 1
        Next i

        j = intExecAll.Length
        ReDim Preserve intExecAll(j + intExec.Length - 1)
        Array.ConstrainedCopy(intExec, 0, intExecAll, j, intExec.Length)
        Return intExecAll

    End Function

    ''' <summary>
    ''' Values to send, in IsSendCommand's order: an empty string for PV1, each page's GetValue, and
    ''' "00000" for every blind command. Only as many values as each global command list holds are
    ''' copied, so each page's GetValue must return at least that many or ConstrainedCopy throws.
    ''' </summary>
    Private Function IsSetData() As String()
        Dim i, j As Integer
        Dim strSetData(gstrCmdBlind.Length - 1) As String     'マスク(選択されていない場合再送)
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03
        Dim strSetAllData() As String

        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        ReDim strSetAllData(0)
        strSetAllData(0) = String.Empty   'PV1（スーパー少数数値）

        j = strSetAllData.Length                                        'コピー元の配列長を取得
        ReDim Preserve strSetAllData(j + gstrCmdSet01.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt01.GetValue, 0, strSetAllData, j, mMemo.gstrCmdSet01.Length)

        j = strSetAllData.Length                                        'コピー元の配列長を取得
        ReDim Preserve strSetAllData(j + gstrCmdSet02.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt02.GetValue, 0, strSetAllData, j, mMemo.gstrCmdSet02.Length)

        j = strSetAllData.Length                                        'コピー元の配列長を取得
        ReDim Preserve strSetAllData(j + gstrCmdSet03.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmSEt03.GetValue, 0, strSetAllData, j, mMemo.gstrCmdSet03.Length)

        j = strSetAllData.Length                                        'コピー元の配列長を取得
        ReDim Preserve strSetAllData(j + frmProg.GetCommandLength - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(frmProg.GetValue(), 0, strSetAllData, j, frmProg.GetCommandLength)

        For i = 0 To strSetData.Length - 1
            strSetData(i) = "00000"
        Next


        j = strSetAllData.Length
        ReDim Preserve strSetAllData(j + strSetData.Length - 1)
        Array.ConstrainedCopy(strSetData, 0, strSetAllData, j, strSetData.Length)

        Return strSetAllData

    End Function

    ''' <summary>メニュ−の状態を取得する</summary>
    ''' <returns>メニュ−の状態を配列にして返す</returns>
    ''' <remarks></remarks>
    Private Function GetMenuState() As cSystemDef.MenuState()
        ' Returns one entry per function menu item, each holding 1 or 0 per sub-item for its
        ' checked state. An item with no sub-items gets an empty intChecked array, because ReDim
        ' to upper bound −1 makes zero elements. SetMenuState applies such an array back.
        Dim intMenuCount As Integer = mnuFunction.DropDownItems.Count
        Dim intCount As Integer
        Dim intSuffixCount As Integer
        Dim i, j As Integer
        Dim mnuSuffix As ToolStripMenuItem
        Dim mnuChild As ToolStripMenuItem
        Dim udtMenuState(intMenuCount - 1) As cSystemDef.MenuState


        For i = 0 To intMenuCount - 1
            mnuSuffix = DirectCast(mnuFunction.DropDownItems(i), ToolStripMenuItem)     'MODEL(i)を取得

            intSuffixCount = mnuSuffix.DropDownItems.Count                          'MODEL(i)のSet項目数

            ReDim udtMenuState(i).intChecked(intSuffixCount - 1)                    'Set項目数コピー先の配列を宣言
            For j = 0 To intSuffixCount - 1
                mnuChild = DirectCast(mnuSuffix.DropDownItems(j), ToolStripMenuItem)
                'チェックされているかチェックする
                If mnuChild.Checked Then
                    'チェックされている場合
                    udtMenuState(i).intChecked(j) = 1
                Else
                    udtMenuState(i).intChecked(j) = 0
                End If
            Next j
        Next i

        Return udtMenuState

    End Function

    ''' <summary>
    ''' メニュ−の状態をセットする
    ''' </summary>
    ''' <param name="udtMenuState">メニュー状態の構造体</param>
    ''' <returns>1:セット終了。0:失敗</returns>
    ''' <remarks></remarks>
    Private Function SetMenuState(ByVal udtMenuState() As cSystemDef.MenuState) As Integer
        ' Applies the saved check marks only where the counts match the menu. A top-level count
        ' mismatch returns 0 with nothing changed. A sub-item count mismatch returns 0 after the
        ' earlier items were already updated. Any value other than 1 unchecks an item.
        Dim intMnuCount As Integer
        Dim mnuSuffix As ToolStripMenuItem
        Dim mnuChild As ToolStripMenuItem
        Dim i, j As Integer

        If mnuFunction.DropDownItems.Count = udtMenuState.Length Then   'Model数が一致すれば

            For i = 0 To udtMenuState.Length - 1
                mnuSuffix = DirectCast(mnuFunction.DropDownItems(i), ToolStripMenuItem)
                If mnuSuffix.DropDownItems.Count = udtMenuState(i).intChecked.Length Then    'Set数が一致すれば

                    For j = 0 To udtMenuState(i).intChecked.Length - 1
                        mnuChild = DirectCast(mnuSuffix.DropDownItems(j), ToolStripMenuItem)

                        If udtMenuState(i).intChecked(j) = 1 Then
                            mnuChild.Checked = True
                        Else
                            mnuChild.Checked = False
                        End If

                    Next j

                Else
                    Return 0
                End If
            Next i
        Else
            Return 0
        End If

        Return 1

    End Function

    ''' <summary>
    ''' Reads the serial settings, the polling interval and the help and manual paths from the XML
    ''' file named in InitControl. Every call passes a value of the key's type last, such as 9600
    ''' for Baudrate or "N" for Parity. The keys match SetXmlFile one for one, so what is saved on
    ''' close is read back on the next start.
    ''' </summary>
    Private Sub GetXmlFile()
        Dim udtSDef As cSystemDef

        udtSDef = New cSystemDef

        Dim udtCom As cSystemDef.COM_SETTINGS

        udtCom.intPortNo = gclsXml.GetParameter("SETTINGS", "RS232C", "PortNo", 1)
        udtCom.intBaudrate = gclsXml.GetParameter("SETTINGS", "RS232C", "Baudrate", 9600)
        udtCom.intStopBit = gclsXml.GetParameter("SETTINGS", "RS232C", "StopBit", 2)
        udtCom.strParity = gclsXml.GetParameter("SETTINGS", "RS232C", "Parity", "N")
        udtCom.intDataLen = gclsXml.GetParameter("SETTINGS", "RS232C", "DataLen", 8)
        udtCom.intBcc = gclsXml.GetParameter("SETTINGS", "RS232C", "BCC", 1)
        udtCom.intMaxRetry = gclsXml.GetParameter("SETTINGS", "RS232C", "MaxRetry", 10)
        udtCom.intRetryInterval = gclsXml.GetParameter("SETTINGS", "RS232C", "RetryInterval", 1000)
        udtCom.intTimeOut = gclsXml.GetParameter("SETTINGS", "RS232C", "TimeOut", 1000)
        udtCom.intAddr = gclsXml.GetParameter("SETTINGS", "RS232C", "Address", 1)
        ctrlMain.ComSettings = udtCom

        ctrlMain.PoolingInterval = gclsXml.GetParameter("MAIN_CONTROL", "CONNECT", "PoolingInterval", 1000)

        ' The help and manual file names depend on the language and are built under the
        ' application folder. SetXmlFile stores whichever paths are in use, so a later start reads
        ' the stored path under either language.
        If gintOsLanguage = OS_LANGUAGE.JPN Then
            gstrHelpFileTif = gclsXml.GetParameter("APPLICATION", "FILE", "HELP_TIF", IO.Path.Combine(Application.StartupPath, "user_m.tif"))
            gstrManualFile = gclsXml.GetParameter("APPLICATION", "FILE", "MANUAL_FILE", IO.Path.Combine(Application.StartupPath, "WelveDorManual.pdf"))
        Else
            gstrHelpFileTif = gclsXml.GetParameter("APPLICATION", "FILE", "HELP_TIF", IO.Path.Combine(Application.StartupPath, "user_m_e.tif"))
            gstrManualFile = gclsXml.GetParameter("APPLICATION", "FILE", "MANUAL_FILE", IO.Path.Combine(Application.StartupPath, "WelveDorManual_e.pdf"))
        End If
    End Sub

    ''' <summary>
    ''' Writes the same keys GetXmlFile reads, taking the serial settings back from ctrlMain so its
    ''' current values are kept. The first SetParameter that does not return 1 stops the method.
    ''' Return Nothing gives 0 in an Integer function, the later keys are skipped and the file is
    ''' not saved. The method returns 1 only when SaveXmlFile returns 1.
    ''' </summary>
    Private Function SetXmlFile() As Integer
        Dim udtSDef As New cSystemDef
        Dim udtCom As cSystemDef.COM_SETTINGS

        udtCom = ctrlMain.ComSettings

        If gclsXml.SetParameter("SETTINGS", "RS232C", "PortNo", udtCom.intPortNo) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "Baudrate", udtCom.intBaudrate) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "StopBit", udtCom.intStopBit) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "Parity", udtCom.strParity) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "DataLen", udtCom.intDataLen) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "BCC", udtCom.intBcc) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "MaxRetry", udtCom.intMaxRetry) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "RetryInterval", udtCom.intRetryInterval) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "TimeOut", udtCom.intTimeOut) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("SETTINGS", "RS232C", "Address", udtCom.intAddr) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("MAIN_CONTROL", "CONNECT", "PoolingInterval", ctrlMain.PoolingInterval) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("APPLICATION", "FILE", "HELP_TIF", gstrHelpFileTif) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SetParameter("APPLICATION", "FILE", "MANUAL_FILE", gstrManualFile) <> 1 Then
            Return Nothing
        End If
        If gclsXml.SaveXmlFile() = 1 Then
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>Senceコマンドの取得</summary>
    ''' <returns>Senceコマンドの配列</returns>
    ''' <remarks>Senceコマンドの宣言、及び、配列の作成</remarks>
    Private Function IsSendCommand() As String()
        ' Builds the command list that fixes the index layout for every array exchanged with
        ' ctrlMain and saved to file. The order is "PV1", gstrCmdSet01, gstrCmdSet02,
        ' gstrCmdSet03, the program page's GetCommand, then gstrCmdBlind. IsSetData, IsExecState
        ' and IsBlindState fill their sections in this same order, so a change here must be made
        ' there too.
        Dim i As Integer
        Dim strCmd(), strCmd2() As String
        Dim frmProg As fWndProg
        Dim strModule As String() = New String() {"PV1"}

        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        ' strCmd starts as the one-element PV1 array. Each step grows it with ReDim Preserve and
        ' copies the next list in at the old length.
        strCmd = strModule

        i = strCmd.Length
        ReDim Preserve strCmd(i + gstrCmdSet01.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(gstrCmdSet01, 0, strCmd, i, gstrCmdSet01.Length)

        i = strCmd.Length                                        'コピー元の配列長を取得
        ReDim Preserve strCmd(i + gstrCmdSet02.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(gstrCmdSet02, 0, strCmd, i, gstrCmdSet02.Length)

        i = strCmd.Length                                        'コピー元の配列長を取得
        ReDim Preserve strCmd(i + gstrCmdSet03.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(gstrCmdSet03, 0, strCmd, i, gstrCmdSet03.Length)

        strCmd2 = frmProg.GetCommand

        i = strCmd.Length                                        'コピー元の配列長を取得
        ReDim Preserve strCmd(i + strCmd2.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(strCmd2, 0, strCmd, i, strCmd2.Length)

        i = strCmd.Length                                        'コピー元の配列長を取得
        ReDim Preserve strCmd(i + gstrCmdBlind.Length - 1)    'コピー先の配列を拡張
        Array.ConstrainedCopy(gstrCmdBlind, 0, strCmd, i, gstrCmdBlind.Length)

        Return strCmd

    End Function

    ''' <summary>メインコントロールのすべてのコントロールを操作不能、又は、操作可能にする</summary>
    ''' <value>true : 操作可能にする。、false : 操作不能にする</value>
    ''' <remarks></remarks>
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal value As Boolean)
            ' Turns user input off while ctrlMain is busy, and back on from the completion and
            ' error events. mbtnCancel is not in this list, so it stays usable during a transfer.
            ' Every gfrmMdiChild slot must hold a page, since the loop has no null check.
            pnlRadio.Enabled = value
            mnuBase.Enabled = value
            tspMain.Enabled = value

            For i As Integer = 0 To gfrmMdiChild.Length - 1
                gfrmMdiChild(i).Enabled = value
            Next i

            mbtnRun.Enabled = value
            mbtnEnd.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Enabled state of each function radio button in slot order. Control.Enabled also
    ''' reports False while a parent is disabled, so every entry reads False while ControlEnabled
    ''' has switched pnlRadio off.
    ''' </summary>
    Public ReadOnly Property FunctionButton() As Boolean()
        Get
            Dim strRet(mrdoFunc.Length - 1) As Boolean
            Dim i As Integer

            For i = 0 To strRet.Length - 1
                strRet(i) = mrdoFunc(i).Enabled
            Next

            Return strRet

        End Get
    End Property

#Region "通信メインコントロール処理"
    ''' <summary>AT開始、停止時のイベント</summary>
    ''' <param name="intSw">1: AT開始、2: AT停止</param>
    ''' <remarks>Val(1) or (2) = (0)時のイベント</remarks>
    Private Sub ctrlMain_OnAtCommandComplete(ByVal intSw As Integer) Handles ctrlMain.OnAtCommandComplete
        ' intSw 1 reports that auto-tuning started, and any other value that it stopped. In either
        ' case the controls disabled by btnAtStart_Click or btnAtStop_Click are turned back on.
        Dim strMsg As String
        Dim strTitle As String

        If intSw = 1 Then
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strMsg = "AT起動しました。"
                strTitle = "オートチューニング"
            Else
                strMsg = "AT started."
                strTitle = "Auto-Tuning"
            End If
        Else
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strMsg = "AT停止しました。"
                strTitle = "オートチューニング"
            Else
                strMsg = "AT stopped."
                strTitle = "Auto-Tuning"
            End If
        End If

        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ControlEnabled = True

    End Sub

    ''' <summary>AT中に通信要求を行った時のイベント</summary>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnAutoTuneExecute() Handles ctrlMain.OnAutoTuneExecute
        ' Raised when a request is refused because auto-tuning is running. The controls are
        ' re-enabled so the user can stop auto-tuning.
        Dim strMsg As String = "AT起動中の為、終了または停止してから行って下さい。"
        Dim strTitle As String = "オートチューニング中"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "AT booting, exit or stop first."
            strTitle = "Auto-Tuning in progress"
        End If
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ControlEnabled = True


    End Sub

    ''' <summary>運転開始コマンド(Run)完了時のイベント</summary>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnRUNCommandComplete() Handles ctrlMain.OnRUNCommandComplete
        ' Ends the busy state started by mbtnRun_Click.
        ControlEnabled = True
    End Sub

    ''' <summary>運転停止コマンド(Stop)完了時のイベント</summary>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnSTOCommandComplete() Handles ctrlMain.OnSTOCommandComplete
        ' Ends the busy state started by mbtnEnd_Click.
        ControlEnabled = True
    End Sub

    ''' <summary>通信エラー時のイベント</summary>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnCommunicationError() Handles ctrlMain.OnCommunicationError
        ' After a communication error the progress bar is emptied and the controls are re-enabled,
        ' so a failed transfer does not leave the window locked.
        Dim prg As ToolStripProgressBar


        prg = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        prg.Minimum = Nothing
        prg.Maximum = Nothing
        prg.Value = Nothing

        ControlEnabled = True

    End Sub

    ''' <summary>製品初期化要求完了時のイベント</summary>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnInitWorkComplete() Handles ctrlMain.OnInitWorkComplete
        Dim strMsg As String = "製品初期化が完了しました。"
        Dim strTitle As String = "製品初期化"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Product initialization completed."
            strTitle = "Product initialization"
        End If
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ControlEnabled = True

    End Sub
#End Region

#Region "主要パラメータ処理"

#Region "主要パラメータ取得成功"
    ''' <summary>主要パラメータ取得時エラーイベント</summary>
    ''' <param name="strCommand">エラーの発生したコマンド値</param>
    ''' <remarks>主要パラメータ取得エラー発生時のイベント</remarks>
    Private Sub mctrlMain_OnGetParamError(ByVal strCommand As String) Handles ctrlMain.OnGetParamError
        ' Marks in Lime the function button of every page whose command list contains the failed
        ' command. SEt01 is looked up in the global gstrCmdSet01, SEt02 and SEt03 in their pages'
        ' CommandString, and the program page in GetCommand. A command found in several lists
        ' marks several buttons, and the colours stay until InitRdoFuncBackColor or InitLoader
        ' clears them.
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03
        Dim intIdx As Integer

        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        intIdx = Array.IndexOf(mMemo.gstrCmdSet01, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(3).BackColor = Color.Lime
        End If
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        intIdx = Array.IndexOf(frmSEt02.CommandString, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(4).BackColor = Color.Lime
        End If
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        intIdx = Array.IndexOf(frmSEt03.CommandString, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(5).BackColor = Color.Lime
        End If
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)
        intIdx = Array.IndexOf(frmProg.GetCommand, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Lime
        End If

    End Sub
#End Region

#Region "主要パラメータ書込み成功"
    ''' <summary>主要パラメータ書込み時エラーイベント</summary>
    ''' <param name="strCommand">エラーの発生したコマンド値</param>
    ''' <remarks>主要パラメータ書込みエラー発生時のイベント</remarks>
    Private Sub ctrlMain_OnSetParamError(ByVal strCommand As String) Handles ctrlMain.OnSetParamError
        ' Uses the same lookup as the read-error handler, but write failures are marked Red.
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03
        Dim intIdx As Integer

        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        intIdx = Array.IndexOf(mMemo.gstrCmdSet01, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(3).BackColor = Color.Red
        End If
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        intIdx = Array.IndexOf(frmSEt02.CommandString, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(4).BackColor = Color.Red
        End If
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        intIdx = Array.IndexOf(frmSEt03.CommandString, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(5).BackColor = Color.Red
        End If
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)
        intIdx = Array.IndexOf(frmProg.GetCommand, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Red
        End If

    End Sub
#End Region

#Region "プログラムパラメータ書込み成功"
    ''' <summary>プログラムパラメータ書込み時エラーイベント</summary>
    ''' <param name="strCommand">エラーの発生したコマンド値</param>
    ''' <param name="intPattern">エラーの発生したパターン番号</param>
    ''' <param name="intStep">エラーの発生したステップ番号</param>
    ''' <remarks>プログラムパラメータ書込みエラー発生時のイベント</remarks>
    Private Sub ctrlMain_OnSetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer) Handles ctrlMain.OnSetProgramError
        ' Program pattern and step commands both belong to the program page, so a match in either
        ' list marks slot 2 Red. The mark is per page, not per pattern or step.
        Dim frmProg As fWndProg
        Dim intIdx As Integer

        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        intIdx = Array.IndexOf(mMemo.gstrCmdPattProg, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Red
        End If
        intIdx = Array.IndexOf(mMemo.gstrCmdStepProg, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Red
        End If
    End Sub
#End Region

#Region "プログラムパラメータ取得成功"
    ''' <summary>プログラムパラメータ取得時エラーイベント</summary>
    ''' <param name="strCommand">エラーの発生したコマンド値</param>
    ''' <param name="intPattern">エラーの発生したパターン番号</param>
    ''' <param name="intStep">エラーの発生したステップ番号</param>
    ''' <remarks>プログラムパラメータ取得エラー発生時のイベント</remarks>
    Private Sub ctrlMain_OnGetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer) Handles ctrlMain.OnGetProgramError
        ' Uses the same lists as the program write-error handler, but read failures are marked
        ' Lime.
        Dim frmProg As fWndProg
        Dim intIdx As Integer

        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        intIdx = Array.IndexOf(mMemo.gstrCmdPattProg, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Lime
        End If
        intIdx = Array.IndexOf(mMemo.gstrCmdStepProg, strCommand)
        If intIdx >= 0 Then
            mrdoFunc(2).BackColor = Color.Lime
        End If
    End Sub
#End Region

#Region "主要パラメータ、プログラムパラメータ取得成功後処理"
    ''' <summary>主要パラメータ、プログラムパラメータ取得終了時イベント</summary>
    ''' <param name="strData">読込んだデータの配列</param>
    ''' <param name="intBlind">非表示にするかの配列</param>
    ''' <param name="intExec">操作実行可否の配列</param>
    ''' <remarks>主要パラメータ、プログラムパラメータ取得が終了時に呼ばれるイベント</remarks>
    Private Sub ctrlMain_OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer) Handles ctrlMain.OnParamReceivedComplete

        ' The full arrays, in IsSendCommand's order, go to the three SEt pages and the program
        ' page alike. SEt00 and the communication page receive nothing here.
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03


        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        frmSEt01.OnParamReceivedComplete(strData, intBlind, intExec)
        frmSEt02.OnParamReceivedComplete(strData, intBlind, intExec)
        frmSEt03.OnParamReceivedComplete(strData, intBlind, intExec)
        frmProg.OnParamReceivedComplete(strData, intBlind, intExec)

    End Sub

#End Region

#End Region

#Region "主要パラメータ書込み処理"
    ''' <summary>主要パラメータ書込み終了時イベント</summary>
    ''' <remarks>主要パラメータ書込みが終了時に呼ばれるイベント</remarks>
    Private Sub ctrlMain_OnParamSendComplete() Handles ctrlMain.OnParamSendComplete
        ' Clears the progress bar and status text when the main parameters have been written. This
        ' handler does not re-enable the controls; ctrlMain_OnSetProgramComplete does that and
        ' also shows the completion message.
        Dim prg As ToolStripProgressBar = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        Dim lbl As ToolStripLabel

        prg.Minimum = Nothing
        prg.Maximum = Nothing
        prg.Value = Nothing

        lbl = DirectCast(stbMain.Items("lblStatus"), ToolStripLabel)
        lbl.Text = String.Empty

    End Sub
#End Region

#Region "プログラムパラメータ書込み処理"
    ''' <summary>プログラムパラメータ書込み終了時イベント</summary>
    ''' <remarks>プログラムパラメータ書込みが終了時に呼ばれるイベント</remarks>
    Private Sub ctrlMain_OnSetProgramComplete() Handles ctrlMain.OnSetProgramComplete
        Dim prg As ToolStripProgressBar
        Dim lbl As ToolStripLabel
        Dim strMsg As String
        Dim strTitle As String

        prg = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        prg.Minimum = Nothing
        prg.Maximum = Nothing
        prg.Value = Nothing

        lbl = DirectCast(stbMain.Items("lblStatus"), ToolStripLabel)
        lbl.Text = String.Empty

        strMsg = "書込み処理が完了しました。"
        strTitle = "書込み"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Writing process completed."
            strTitle = "Write"
        End If

        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ControlEnabled = True

    End Sub
#End Region

#Region "プログラムパラメータ取得処理"

    ''' <summary>プログラムパラメータとプログラムパターン情報の取得処理終了時</summary>
    ''' <param name="udtPattData">プログラムパターン情報を格納している構造体</param>
    ''' <param name="udtData">プログラムパラメータを格納している構造体</param>
    ''' <remarks>プログラムパラメータ取得が終了時に呼ばれるイベント</remarks>
    Private Sub ctrlMain_OnGetProgramComplete1(ByVal udtPattData() As cSystemDef.PattInfo, ByVal udtData(,) As cSystemDef.StepInfo) Handles ctrlMain.OnGetProgramComplete
        ' Handles the end of a read: it clears the progress bar and status text, reports
        ' completion and re-enables the controls that were disabled when GetParam was accepted.
        Dim prg As ToolStripProgressBar
        Dim lbl As ToolStripLabel
        Dim strMsg As String
        Dim strTitle As String


        prg = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        prg.Minimum = Nothing
        prg.Maximum = Nothing
        prg.Value = Nothing

        lbl = DirectCast(stbMain.Items("lblStatus"), ToolStripLabel)
        lbl.Text = String.Empty

        strMsg = "読取り処理が完了しました。"
        strTitle = "読取り"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Reading process completed."
            strTitle = "Read"

        End If

        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ControlEnabled = True



    End Sub

#End Region

#Region "通信状態でのステータスバー表示"

    ''' <summary>主要パラメータまたはプログラムパラメータの通信、言地、及び、書込みの状態をステータスバーに表示</summary>
    ''' <param name="strMessage">ステータス状態を表す文字列</param>
    ''' <remarks>主要パラメータまたはプログラムパラメータの通信、言地、書込みの状態のイベント</remarks>

    Private Sub ctrlMain_OnStatusChangedMessage(ByVal strMessage As String) Handles ctrlMain.OnStatusChangedMessage
        ' Shows ctrlMain's status text for the transfer in progress; the completion and cancel
        ' paths clear it again.
        Dim lbl As ToolStripLabel = DirectCast(stbMain.Items("lblStatus"), ToolStripLabel)
        lbl.Text = strMessage
    End Sub
#End Region

#Region "主要パラメータ書込み成功時のステータスバー表示"
    ''' <summary>主要パラメータ送信完了の状態をステータスバーに表示</summary>
    ''' <param name="intCurrent">現在の送信完了件数</param>
    ''' <param name="intTotal">状態数</param>
    ''' <remarks></remarks>
    Private Sub ctrlMain_OnProgresStatusChanged(ByVal intCurrent As Integer, ByVal intTotal As Integer) Handles ctrlMain.OnProgresStatusChanged
        ' Minimum and Maximum are set before Value because a ProgressBar rejects a Value outside
        ' its range. For example, 5 of 20 fills a quarter of the bar, while an intCurrent above
        ' intTotal raises ArgumentOutOfRangeException.
        Dim prg As ToolStripProgressBar = DirectCast(stbMain.Items("prgStatus"), ToolStripProgressBar)
        prg.Minimum = 0
        prg.Maximum = intTotal
        prg.Value = intCurrent
    End Sub
#End Region

#Region "メーカー設定情報読取り状態での処理"

    ''' <summary>メーカー設定情報取得完了のイベント</summary>
    ''' <param name="strCommand">コマンド値</param>
    ''' <param name="strData">データ値</param>
    ''' <remarks>メーカー設定取得が終了時に呼ばれるイベント</remarks>
    Private Sub ctrlMain_OnReadMakerSettingComplete(ByVal strCommand() As String, ByVal strData() As String) Handles ctrlMain.OnReadMakerSettingComplete
        ' Applies the maker-setting reply and, when btnRead_Click started it, continues with the
        ' parameter read. strData is read with the same index as strCommand, so it must be at
        ' least as long. A Nothing entry is skipped and keeps the earlier value.
        Dim i As Integer
        Dim blnsts As Boolean
        Dim udtMenu As ToolStripMenuItem
        Dim frmProg As fWndProg
        Dim frmSEt03 As fWndSEt03

        If Not (strCommand Is Nothing) And Not (strData Is Nothing) Then
            Dim frmSEt01 As fWndSEt01
            Dim frmSEt02 As fWndSEt02
            Dim frmComSettings As fWndComSettings

            frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
            frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

            For i = 0 To strCommand.Length - 1

                If strData(i) Is Nothing Then
                    Continue For
                End If

                ' Positions 0 to 6 go into gintOXF, position 7 is the decimal point, and positions
                ' 8 and 9 are the high and low limits; later positions are ignored. Each value
                ' goes through CType to Integer, so a non-numeric reply raises
                ' InvalidCastException.
                Select Case i
                    Case 0 To 6 'ID、取得パラメータ名〜PV3選択、コントロール入力選択
                        gintOXF(i) = CType(strData(i), Integer)
                    Case 7  '小数点位置
                        mclsLimitParam.ValDP = CType(strData(i), Integer)
                    Case 8  'SL-H
                        ' The raw limits are scaled by the decimal point stored at position 7,
                        ' which the loop reaches before positions 8 and 9. With DP 1, a raw 1200
                        ' gives 1200 × 10^-1 = 120.
                        mclsLimitParam.ValSLH = CType(strData(i), Integer) * 10 ^ (-mclsLimitParam.ValDP)
                    Case 9  'SL-L
                        mclsLimitParam.ValSLL = CType(strData(i), Integer) * 10 ^ (-mclsLimitParam.ValDP)
                    Case Else

                End Select

            Next i

            ' SEt03 is offered only when some gintOXF entry is 6 or 7. That single flag drives its
            ' radio button (slot 5), its menu entry (item 3) and the page's own controls.
            blnsts = False
            For i = 0 To gintOXF.Length - 1
                If gintOXF(i) = 6 Or gintOXF(i) = 7 Then
                    blnsts = True
                    Exit For
                End If
            Next i

            mrdoFunc(5).Visible = blnsts

            udtMenu = CType(mnuFunction.DropDownItems(3), ToolStripMenuItem)
            udtMenu.Visible = blnsts

            frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
            frmSEt03.CtrlVisible = blnsts

            frmProg = DirectCast(gfrmMdiChild(2), fWndProg)
            frmProg.SetControlVisibled()

        End If


        ' Continues a read requested by btnRead_Click. ValFileDP is set to the device's decimal
        ' point, and GetParam is then sent with IsExecState's selection. The flag is cleared in
        ' every case, so the replies to the maker-setting reads from Load and InitLoader do not
        ' start a parameter read.
        If mblnReadFlag = True Then
            Dim intState() As Integer
            Dim intRet As Integer
            Dim strMsgTitle As String
            Dim strMsg As String

            mclsLimitParam.ValFileDP = mclsLimitParam.ValDP
            intState = IsExecState()
            intRet = ctrlMain.GetParam(intState, "0000")

            If intRet = 1 Then
                InitRdoFuncBackColor()
                ControlEnabled = False
            Else
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "読取り要求に失敗しました。"
                    strMsgTitle = "通信エラー"
                Else
                    strMsg = "Read request failed."
                    strMsgTitle = "Communication error"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        End If
        mblnReadFlag = False

    End Sub
#End Region

#Region "ファイルメニュークリック時の処理"
    ''' <summary>ファイルメニューの開くクリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click

        ' Opening a file goes through btnFileOpen_Click, so the menu and the toolbar share one
        ' path.
        btnFileOpen.PerformClick()

    End Sub

    ''' <summary>ファイルメニューの上書き保存クリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click

        ' Same path as btnFileSave_Click; the result only goes to the debug output.
        Select Case SaveFile()
            Case 1
                Debug.WriteLine("上書き保存：正常終了")
            Case Else
                Debug.WriteLine("上書き保存：異常終了、又は、キャンセル")
        End Select
    End Sub

    ''' <summary>ファイルメニューの名前を付けて保存クリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Select Case SaveAsFile()
            Case 1
                Debug.WriteLine("上書き保存：正常終了")
            Case Else
                Debug.WriteLine("上書き保存：異常終了、又は、キャンセル")
        End Select
    End Sub
#End Region

#Region "通信設定メニュークリック時の処理"
    ''' <summary>通信設定メニュークリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuComSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComSettings.Click
        ' Selecting slot 0 shows the communication settings page through mrdoFunc_CheckedChanged.
        mrdoFunc(0).PerformClick()
    End Sub
#End Region

#Region "ファンクションメニュー（SET xx)クリック時の処理"

    ''' <summary>ファンクションメニュー（SET xx)クリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFuncSEtxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Maps a function menu entry to its radio button by reading characters 3 and 4 of the
        ' caption. "SEt02" gives "02", so the slot is 2 + 2 = 4. A caption whose characters there
        ' are not numeric, such as "Program", falls back to slot 2. The caption must be at least
        ' five characters long, or Substring throws.
        Dim intChar As Integer
        Dim mnu As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        If IsNumeric(mnu.ToString.Substring(3, 2).ToString) = False Then
            intChar = 2
        Else
            intChar = CType(mnu.ToString.Substring(3, 2), Integer) + 2
        End If

        mrdoFunc(intChar).PerformClick()

    End Sub

#Region "ファンクションメニュー（SET XX)サブアイテムチェック状態変更時の処理"
    ''' <summary>ファンクションメニュー（SET XX)サブアイテムチェック状態変更時</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFuncSEtxxItems_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Forwards a sub-item's check change to the listeners of OnMenuCheckedStatusChanged.
        Dim mnuSetIn As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        RaiseEvent OnMenuCheckedStatusChanged(mnuSetIn.Text, mnuSetIn.Checked)
    End Sub
#End Region

#Region "ファンクションメニュー（SET XX)クリック時の処理"

    ''' <summary>ファンクションメニュー（SET xx)サブアイテムクリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuFuncSEtxxItems_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Toggles the check itself. The change also fires the CheckedChanged handler attached in
        ' SetFunctionMenu, so listeners receive OnMenuCheckedStatusChanged from both handlers for
        ' one click.
        Dim mnuSetIn As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        If mnuSetIn.Checked Then
            mnuSetIn.Checked = False
        Else
            mnuSetIn.Checked = True
        End If
        RaiseEvent OnMenuCheckedStatusChanged(mnuSetIn.Text, mnuSetIn.Checked)
    End Sub

#End Region
#End Region

#Region "トレンドメニュークリック時の処理"
    ''' <summary>シーケンメニューの自動モニタークリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuSelectAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>シーケンメニューのトレンドクリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuSelectTrend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectTrend.Click
        ' Passes the language, version, decimal symbol, CSV separator and auto-save settings to a
        ' new trend window that uses the same ctrlMain. The trend window's Load handler hides this
        ' window, and its FormClosed handler shows this window again.
        Dim udtParam As cSystemDef.TransToTrendInfo


        udtParam = New cSystemDef.TransToTrendInfo

        udtParam.intOsLanguage = gintOsLanguage
        udtParam.strVersion = gstrVersion
        udtParam.strOsDecimalSymbol = gstrOsDecimalSymbol
        udtParam.strOSCsvSeparator = gstrOsCsvSeparator
        udtParam.blnTrendAutoSave = gblnTrendAutoSave
        udtParam.intTrendAutoSaveInterval = gintTrendAutoSaveInterval

        mfrmTrend = New fWndTrend(udtParam)
        mfrmTrend.CtrlMain = ctrlMain
        mfrmTrend.Show()

    End Sub
#End Region

#Region "初期化メニュークリック時の処理"
    ''' <summary>初期化メニュークリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>

    Private Sub mnuInitLoader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInitLoader.Click

        ' The pages are reset only after the user confirms with OK.
        Dim strMsg As String = "ローダーを初期値に設定します。" & vbCrLf & "よろしいですか？"
        Dim strTitle As String = "初期値設定"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Welvedor will be set to initial value, OK?"
            strTitle = "Initial value setting"
        End If

        If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            InitLoader()

        End If
    End Sub

    ''' <summary>
    ''' Returns every page to its start state. The controls are disabled and the button colours
    ''' cleared. The limits are set to DP 0, low 0 and high 1200 before the pages' InitDisplay calls
    ''' run, and then the maker settings are requested again.
    ''' </summary>
    Private Sub InitLoader()
        Dim frmSEt00 As fWndSEt00
        Dim frmProg As fWndProg
        Dim frmSEt01 As fWndSEt01
        Dim frmSEt02 As fWndSEt02
        Dim frmSEt03 As fWndSEt03


        ControlEnabled = False

        For i As Integer = Nothing To mrdoFunc.Length - 1
            mrdoFunc(i).BackColor = SystemColors.Control
        Next i

        frmSEt00 = DirectCast(gfrmMdiChild(1), fWndSEt00)
        frmSEt01 = DirectCast(gfrmMdiChild(3), fWndSEt01)
        frmSEt02 = DirectCast(gfrmMdiChild(4), fWndSEt02)
        frmSEt03 = DirectCast(gfrmMdiChild(5), fWndSEt03)
        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        mclsLimitParam.ValFileDP = 0
        mclsLimitParam.ValDP = 0
        mclsLimitParam.ValSLL = 0
        mclsLimitParam.ValSLH = 1200

        frmSEt00.InitDisplay()
        frmSEt01.InitDisplay()
        frmSEt02.InitDisplay()
        frmSEt03.InitDisplay()
        frmProg.InitDisplay()


        ' With mblnReadFlag False, the reply only refreshes the limits and the SEt03 visibility.
        ' ControlEnabled is turned back on right after the request is made, not when the reply
        ' arrives.
        ctrlMain.ExecReadMakerSetting(gstrMakerSettingCmd)

        ControlEnabled = True

    End Sub


#End Region

#Region "終了メニュークリック時の処理"

    ''' <summary>終了メニュークリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub mnuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnd.Click
        ' Goes through fMdiMain_FormClosing, so the exit question is asked here too.
        Me.Close()

    End Sub
#End Region


#Region "ファイルオープンボタンクリック時の処理"
    ''' <summary>
    ''' Controls are off while the dialog and the load run, and they are turned back on whatever
    ''' LoadData returns. Only a result of 1 clears the error colours and shows the file path.
    ''' </summary>
    Private Sub btnFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileOpen.Click
        Dim lbl As ToolStripLabel

        ControlEnabled = False
        Select Case LoadData()
            Case 1
                InitRdoFuncBackColor()
                Debug.WriteLine("LoadData : 読み取り 正常終了")
                lbl = DirectCast(stbMain.Items("lblFileName"), ToolStripLabel)
                lbl.Text = mclsFile.FilePath
            Case Else
                Debug.WriteLine("LoadData : 読み取り キャンセル、又は、異常終了")
        End Select

        ControlEnabled = True

    End Sub
#End Region
#Region "ファイル上書き保存ボタンクリック時の処理"
    ''' <summary>ファイル上書き保存ボタンクリックイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>

    Private Sub btnFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileSave.Click

        Select Case SaveFile()
            Case 1
                Debug.WriteLine("上書き保存：正常終了")
            Case Else
                Debug.WriteLine("上書き保存：異常終了、又は、キャンセル")
        End Select
    End Sub
#End Region
#Region "読取りボタンクリック時の処理"

    ''' <summary>読取りボタンクリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        ' A read takes two steps. The maker settings are requested first; once that request is
        ' accepted, mblnReadFlag makes whichever of ctrlMain_OnReadMakerSettingComplete or
        ' mclsTypeParam_OnReadTypeComplete sees it first send GetParam. The controls are not
        ' disabled here; that happens when GetParam is accepted.
        Dim strMsgTitle As String
        Dim strMsg As String
        Dim blnsts As Boolean

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            strMsg = "製品の設定値を読取ります。" & vbCrLf & "よろしいですか？"
            strMsgTitle = "読取り"
        Else
            strMsg = "A Set-Value of the product will be read-out, OK?"
            strMsgTitle = "Read"
        End If

        If MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

            blnsts = (ctrlMain.ExecReadMakerSetting(mMemo.gstrMakerSettingCmd) = 1)

            If blnsts = True Then
                Debug.WriteLine("メーカー設定情報読取り要求:開始")
                mblnReadFlag = True
            Else
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "メーカー設定情報読取りに失敗しました。"
                    strMsgTitle = "メーカー設定情報読取り"
                Else
                    strMsg = "Maker settings read-out failed."
                    strMsgTitle = "Read"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If


    End Sub
#End Region

#Region "書込みボタンクリック時の処理"
    ''' <summary>書込みボタンクリック時のイベント</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        ' Sends the page values, their selection and the blind flags with SetParam, all in
        ' IsSendCommand's order. It then hands the program pattern and step data to ctrlMain as
        ' properties. The controls are disabled only when SetParam returned 1, and the completion
        ' or error events re-enable them.
        Dim intRet As Integer
        Dim strMsgTitle As String
        Dim strMsg As String
        Dim intBlind() As Integer
        Dim intExec() As Integer
        Dim strSetData() As String
        Dim frmProg As fWndProg

        frmProg = DirectCast(gfrmMdiChild(2), fWndProg)

        If gintOsLanguage = OS_LANGUAGE.JPN Then
            strMsg = "設定値を製品に書込みます。" & vbCrLf & "よろしいですか？"
            strMsgTitle = "書込み"
        Else
            strMsg = "Preset value will be written to the product, OK?"
            strMsgTitle = "Write"
        End If

        If MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then

            strSetData = IsSetData()

            intExec = IsExecState()
            intBlind = IsBlindState()
            intRet = ctrlMain.SetParam(strSetData, intExec, intBlind, "0000")

            ctrlMain.ProgramPattInfoData = frmProg.GetPattInfoSendData(False)
            ctrlMain.ProgramData = frmProg.GetStepSendData(False)


            If intRet = 1 Then
                InitRdoFuncBackColor()
                ControlEnabled = False
            Else
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "書込み要求に失敗しました。"
                    strMsgTitle = "通信エラー"
                Else
                    strMsg = "Write request failed."
                    strMsgTitle = "Communication error"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        End If
    End Sub
#End Region
#Region "ボタンバーAT起動ボタンクリック時の処理"
    ''' <summary>ボタンバーAT起動ボタンクリック時</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub btnAtStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtStart.Click
        Dim strMsg As String = "AT起動します。" & vbCrLf & "よろしいですか？"
        Dim strTitle As String = "オートチューニング"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "Start AT,  OK?"
            strTitle = "Auto-Tuning"
        End If

        If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            ' Argument 1 starts auto-tuning; if the request is accepted, the controls stay off
            ' until ctrlMain_OnAtCommandComplete.
            If ctrlMain.ExecAtCommand(1) = 1 Then ControlEnabled = False
        End If

    End Sub
#End Region

#Region "ボタンバーAT停止ボタンクリック時の処理"

    ''' <summary>ボタンバーAT停止ボタンクリック時</summary>
    ''' <param name="sender">イベント発生までのいかなるイベントがあったか</param>
    ''' <param name="e">このイベントに関する情報を保持するオブジェクト</param>
    ''' <remarks></remarks>

    Private Sub btnAtStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtStop.Click
        Dim strMsg As String = "AT停止します。" & vbCrLf & "よろしいですか？"
        Dim strTitle As String = "オートチューニング"

        If gintOsLanguage <> OS_LANGUAGE.JPN Then
            strMsg = "AT will stop, OK?"
            strTitle = "Auto-Tuning"
        End If

        If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            ' Argument 0 requests the stop, with the same disable-until-complete handling as the
            ' start button.
            If ctrlMain.ExecAtCommand(0) = 1 Then ControlEnabled = False
        End If
    End Sub
#End Region

#Region "ボタンバーヘルプボタンクリック時の処理"
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles btnHelp.Click
        ' Mono does not hand a document to the desktop's viewer itself, so there xdg-open is asked.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The path is wrapped in double quotes so a manual path with spaces reaches xdg-open
            ' as one argument. On other platforms, Process.Start opens the file with its
            ' associated program.
            Process.Start("xdg-open", """" & gstrManualFile & """")
        Else
            Process.Start(gstrManualFile)
        End If
    End Sub
#End Region

#Region "トレンドフォーム時のイベント処理"
    ''' <summary>
    ''' Shows this window again after the trend window's Load handler hid it.
    ''' </summary>
    Private Sub mfrmTrend_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles mfrmTrend.FormClosed
        Me.Show()
        mfrmTrend.Dispose()
    End Sub

    Private Sub mfrmTrend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mfrmTrend.Load
        Me.Hide()
    End Sub
#End Region

#Region "スペック上下限値管理クラスのイベント処理"
    ''' <summary>ValCNTが変化したときに呼ばれるイベント処理</summary>
    ''' <param name="intValCNT">変化したValCNT</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnValCNTChanged(ByVal intValCNT As Integer) Handles mclsLimitParam.OnValCNTChanged
    End Sub
#End Region

#Region "機種型式管理クラスイベント処理"
    ''' <summary>
    ''' Runs the same continuation as ctrlMain_OnReadMakerSettingComplete. If a read from
    ''' btnRead_Click is pending, GetParam is sent and the flag is cleared, so only the first of the
    ''' two handlers to see the flag sends the request. Unlike that handler, this one leaves
    ''' ValFileDP unchanged.
    ''' </summary>
    Private Sub mclsTypeParam_OnReadTypeComplete() Handles mclsTypeParam.OnReadTypeComplete
        Dim intState() As Integer
        Dim intRet As Integer
        Dim strMsgTitle As String
        Dim strMsg As String


        If mblnReadFlag = True Then
            intState = IsExecState()
            intRet = ctrlMain.GetParam(intState, "0000")
            If intRet = 1 Then
                InitRdoFuncBackColor()
                ControlEnabled = False
            Else
                If gintOsLanguage = OS_LANGUAGE.JPN Then
                    strMsg = "読取り要求に失敗しました。"
                    strMsgTitle = "通信エラー"
                Else
                    strMsg = "Read request failed."
                    strMsgTitle = "Communication error"
                End If
                MessageBox.Show(strMsg, strMsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        End If
        mblnReadFlag = False

    End Sub

    ''' <summary>機種型式のOut1_SSR選択が変更された時に呼ばれる処理</summary>
    ''' <param name="blnVal">変更後の値</param>
    ''' <remarks></remarks>
    Private Sub mclsTypeParam_OnValChanged_Out1_SSR(ByVal blnVal As Boolean) Handles mclsTypeParam.OnValChanged_Out1_SSR
    End Sub

    ''' <summary>機種型式のOptA選択が変更された時に呼ばれる処理</summary>
    ''' <param name="blnVal">変更後の値</param>
    ''' <remarks></remarks>
    Private Sub mclsTypeParam_OnValChanged_OptA(ByVal blnVal As Boolean) Handles mclsTypeParam.OnValChanged_OptA

    End Sub


    ''' <summary>機種型式のOptC選択が変更された時に呼ばれる処理</summary>
    ''' <param name="blnVal">OptCが無効になったときTrue</param>
    ''' <remarks></remarks>
    Private Sub mclsTypeParam_OnValChanged_OptC(ByVal blnVal As Boolean) Handles mclsTypeParam.OnValChanged_OptC

    End Sub

#End Region

    ''' <summary>
    ''' Reports one function button's Enabled state; intFrmNo must be a slot index from 0 to 5.
    ''' </summary>
    Public Function GetFunctionButtonStatus(ByVal intFrmNo As Integer) As Boolean
        Return mrdoFunc(intFrmNo).Enabled
    End Function

End Class
End Namespace
