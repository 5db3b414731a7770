' Builds and runs a settings window for four timers, each with an ON delay and an OFF delay,
' entered as an hour (0–99) and a minute (00–59) in one of eight edit controls. The controls are
' bound by position to the command list gstrCmdSet03, so index i means both mctrlValue(i) and
' gstrCmdSet03(i); GetValue, SelectState and BlindState turn a command into that index. The owner
' passes in the main control and parameter objects through the write-only properties and calls
' InitDisplay to reset the screen. It then reads values and check states out for sending, and
' calls OnParamReceivedComplete to load device replies back into the selected items. Error events
' from the main control mark the matching item, and menu check events from the MDI parent show or
' hide it.
Imports SystemDef.SystemDefWrap
Imports MainControl
Imports EditIfControl
Imports System

Namespace AppExe
Public Class fWndSEt03
    ''' <summary>
    ''' Button captions of the eight items, in control order. The MDI menu also uses them as keys to
    ''' show or hide an item, and CaptionString hands them out.
    ''' </summary>
    Private mstrCaption() As String = {"ont1", "oFt1", "ont2", "oFt2", _
                                        "ont3", "oFt3", "ont4", "oFt4"}
    ''' <summary>
    ''' Item titles: the first index is chosen by gintOsLanguage and the second by item position.
    ''' Row 0 is Japanese and row 1 English, so gintOsLanguage must be 0 or 1 here.
    ''' </summary>
    Private mstrTitle(,) As String = {{"タイムシグナルONディレータイマ１", "タイムシグナルOFFディレータイマ１", "タイムシグナルONディレータイマ２", "タイムシグナルOFFディレータイマ２", _
                                        "タイムシグナルONディレータイマ３", "タイムシグナルOFFディレータイマ３", "タイムシグナルONディレータイマ４", "タイムシグナルOFFディレータイマ４"}, _
                                        {"Timer 1 ON delay", "Timer 1 OFF delay", "Timer 2 ON delay", "Timer 2 OFF delay", _
                                         "Timer 3 ON delay", "Timer 3 OFF delay", "Timer 4 ON delay", "Timer 4 OFF delay"}}

    ''' <summary>
    ''' Unit labels applied in InitDisplay, indexed the same way as mstrTitle; every entry is the
    ''' same in both rows.
    ''' </summary>
    Private mstrUnit(,) As String = {{"[h,m]", "[h,m]", "[h,m]", "[h,m]", _
                                        "[h,m]", "[h,m]", "[h,m]", "[h,m]"}, _
                                        {"[h,m]", "[h,m]", "[h,m]", "[h,m]", _
                                         "[h,m]", "[h,m]", "[h,m]", "[h,m]"}}

    ''' <summary>
    ''' Edit controls for the eight items. The array stays Nothing until InitControl fills it, which
    ''' the select handler checks for.
    ''' </summary>
    Private mctrlValue() As uEditIfControl
    Private WithEvents mctrlMain As uMainControl
    Private WithEvents mclsLimitParam As cLimitParam
    Private WithEvents mclsTypeParam As cTypeParam

    ''' <summary>
    ''' When False, SelectState reports nothing selected and received data is not loaded into the
    ''' controls. InitDisplay sets it back to True.
    ''' </summary>
    Private mblnVisible As Boolean = True
    ''' <summary>
    ''' Assigned from gfrmMdiMain in InitControl so that the menu check event of the MDI parent
    ''' reaches this form.
    ''' </summary>
    Private WithEvents mfrmMdiMain As fMdiMain
    ''' <summary>
    ''' Formインスタンス生成、初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Designer controls must exist before InitControl puts them into mctrlValue.
        Call InitializeComponent()
        Call InitControl()
    End Sub
    ''' <summary>
    ''' フォームコントロールの初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitControl()
        Dim clsSysDef As New cSystemDef
        '編集部品配列

        ReDim mctrlValue(7)
        mctrlValue(0) = ctrlValue00
        ' Each title is chosen by language and item position, then passed through ConvNarrow
        ' before it is shown.
        mctrlValue(0).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 0))
        mctrlValue(1) = ctrlValue01
        mctrlValue(1).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 1))
        mctrlValue(2) = ctrlValue02
        mctrlValue(2).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 2))
        mctrlValue(3) = ctrlValue03
        mctrlValue(3).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 3))
        mctrlValue(4) = ctrlValue04
        mctrlValue(4).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 4))
        mctrlValue(5) = ctrlValue05
        mctrlValue(5).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 5))
        mctrlValue(6) = ctrlValue06
        mctrlValue(6).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 6))
        mctrlValue(7) = ctrlValue07
        mctrlValue(7).CaptionTitle = clsSysDef.ConvNarrow(mstrTitle(gintOsLanguage, 7))
        ' Settings shared by all items. TabIndex follows array order, so tabbing moves through the
        ' ON/OFF pairs timer by timer.
        For i = 0 To mctrlValue.Length - 1
            mctrlValue(i).OsLanguage = gintOsLanguage
            mctrlValue(i).CaptionButton = mstrCaption(i)
            mctrlValue(i).ItemType = 1  '部品設定モード 0:IF 1:EDIT
            mctrlValue(i).ComboCount = 2  '表示調整コンボ個数
            mctrlValue(i).TabIndex = i
            ' Handlers are attached with AddHandler because the array is filled at run time. All
            ' eight items share one handler per event.
            AddHandler mctrlValue(i).OnComboSelectedIndexChanged, AddressOf mctrlValue_OnComboSelectedIndexChanged
            AddHandler mctrlValue(i).OnNumericValueChanged, AddressOf mctrlValue_OnNumericValueChanged
            AddHandler mctrlValue(i).OnHelpButtonClicked, AddressOf mctrlValue_OnHelpButtonClicked
        Next

        ' Must run after mctrlValue is filled, because the lists are pushed to every element.
        Call SetComboItem()

        mfrmMdiMain = gfrmMdiMain

    End Sub
    ''' <summary>
    ''' コンボボックスへ項目の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetComboItem()
        'コンボボックス設定区分をセット 
        'ITEM_LISTS = 時刻シグナル
        Dim strSignalLists(99) As String
        ' The hour list has 100 entries (0 to 99) and the minute list 60 (0 to 59).
        Dim strTimerLists(59) As String
        Dim clsSysDef As New cSystemDef
        For i = 0 To strSignalLists.Length - 1
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                ' Hours are not padded, so 7 becomes "7:時間" or "7:H".
                strSignalLists(i) = i.ToString & ":時間"
            Else
                strSignalLists(i) = i.ToString & ":H"
            End If
        Next
        For i = 0 To strTimerLists.Length - 1
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                ' Minutes are padded to two digits, so 5 becomes "05:分" or "05:M".
                strTimerLists(i) = Format(i, "00") + ":分"
            Else
                strTimerLists(i) = Format(i, "00") + ":M"
            End If
        Next

        ' Combo 0 of every item gets the hour list and combo 1 the minute list, matching
        ' ComboCount = 2 set in InitControl.
        For i = 0 To mctrlValue.Length - 1
            mctrlValue(i).ComboValue(0) = strSignalLists
            mctrlValue(i).ComboValue(1) = strTimerLists
        Next

    End Sub

    ' <summary>
    ' 初期表示
    ' </summary>
    ' <remarks></remarks>
    Public Sub InitDisplay()
        Dim clsSysDef As New cSystemDef
        'ラベル表示のリセット
        clsSysDef.SetLimitMessageState(mctrlValue, 0)
        For i As Integer = 0 To Me.mctrlValue.Length - 1
            ' Selecting index 0 in both combos resets each timer to 0 hours 00 minutes.
            Me.mctrlValue(i).IsComboSelectedIndex(0) = 0
            Me.mctrlValue(i).IsComboSelectedIndex(1) = 0
            Me.mctrlValue(i).IsUnit = mstrUnit(gintOsLanguage, i)
        Next

        ' Each box is set True and then False, so a change is raised even when the box was already
        ' unchecked. The handlers then clear blind and select on every item and on ctrlBlind.
        Me.ctrlFunction.chkBlind.Checked = True
        Me.ctrlFunction.chkSelect.Checked = True
        Me.ctrlFunction.chkBlind.Checked = False
        Me.ctrlFunction.chkSelect.Checked = False
        mblnVisible = True
    End Sub
    ''' <summary>
    ''' 全項目貼付可にする関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetSelectAll() As Integer
        ' No value is assigned to the function result, so callers get the Integer default 0.
        For i As Integer = 0 To mctrlValue.Length - 1
            mctrlValue(i).IsSelectChecked = True
        Next
    End Function

#Region "プロパティ設定・参照"
    ''' <summary>
    ''' Stores the flag read by SelectState and OnParamReceivedComplete; there is no getter.
    ''' </summary>
    Public WriteOnly Property CtrlVisible() As Boolean
        Set(ByVal value As Boolean)
            mblnVisible = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this hooks up the parameter error events handled below. OnParamReceivedComplete also
    ''' uses it to find commands in the send list.
    ''' </summary>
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
    ''' 機器コマンド配列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CommandString() As String()
        Get
            ' Positions in this list match positions in mctrlValue, and every index lookup in this
            ' form relies on that.
            CommandString = gstrCmdSet03
        End Get
    End Property
    ''' <summary>
    ''' コントロールキャプション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CaptionString() As String()
        Get
            CaptionString = mstrCaption
        End Get
    End Property

    ''' <summary>
    ''' コントロール有効無効設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal value As Boolean)
            ' The group is disabled while its children change and enabled again afterwards, so
            ' only the items, ctrlBlind and ctrlFunction carry the new state.
            Me.grpBase.Enabled = False
            For i As Integer = 0 To Me.mctrlValue.Length - 1
                Me.mctrlValue(i).Enabled = value
                If value = False Then
                    ' Disabling an item clears any send or receive error state left on it.
                    Me.mctrlValue(i).SendStatus = cSystemDef.SEND_STATUS.NORMAL
                End If
            Next

            Me.ctrlBlind.Enabled = value
            Me.ctrlFunction.Enabled = value

            Me.grpBase.Enabled = True
        End Set
    End Property

    ''' <summary>
    ''' 設定値
    ''' </summary>
    ''' <param name="strCmd"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetValue(ByVal strCmd As String) As String
        Get
            Dim index As Integer
            Dim Ret As String = String.Empty

            ' A command not in the list gives -1, which falls to Case Else and yields an empty
            ' string.
            index = Array.IndexOf(gstrCmdSet03, strCmd)
            Select Case index
                Case 0, 2, 4, 6
                    ' Both branches build the same text: the combo value formatted to three
                    ' digits, followed by the text of combo 1.
                    Ret = Format(mctrlValue(index).IsComboValue, "000") + mctrlValue(index).IsComboValueString(1)
                Case 1, 3, 5, 7
                    Ret = Format(mctrlValue(index).IsComboValue, "000") + mctrlValue(index).IsComboValueString(1)
                Case Else
                    Ret = String.Empty
            End Select
            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' 設定値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetValue() As String()
        Get
            ' One result per item, in gstrCmdSet03 order.
            Dim Ret(mctrlValue.Length - 1) As String
            For i As Integer = 0 To mctrlValue.Length - 1
                Ret(i) = Me.GetValue(gstrCmdSet03(i))
            Next
            Return Ret
        End Get
    End Property
    ''' <summary>
    ''' 選択チェック値取得（機器コマンド指定）
    ''' </summary>
    ''' <param name="strCmd"></param>
    ''' <value></value>
    ''' <returns> 0:未選択、1:選択済</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectState(ByVal strCmd As String) As Integer
        Get
            Dim index As Integer

            ' A hidden form reports every item as not selected.
            If mblnVisible = False Then
                Return 0
            End If

            index = Array.IndexOf(gstrCmdSet03, strCmd)
            If mctrlValue(index).IsSelectChecked = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' 選択チェック値取得（アレイ返し）
    ''' </summary>
    ''' <value></value>
    ''' <returns> 0:未選択、1:選択済</returns>
    ''' <remarks>機器からの受信データ展開時の使用（データ抽出後、選択チェックを解除する）</remarks>
    Public ReadOnly Property SelectState() As Integer()
        Get
            Dim Ret(mctrlValue.Length - 1) As Integer

            If mblnVisible = False Then
                For i As Integer = 0 To mctrlValue.Length - 1
                    Ret(i) = 0
                Next

                Return Ret
            End If

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsSelectChecked = True Then
                    Ret(i) = 1
                Else
                    Ret(i) = 0
                End If
            Next

            Return Ret
        End Get
    End Property

    ''' <summary>
    ''' ブラインドチェック値取得
    ''' </summary>
    ''' <param name="strCmd"></param>
    ''' <value></value>
    ''' <returns>0:未チェック, 1:チェック済</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BlindState(ByVal strCmd As String) As Integer
        Get
            Dim index As Integer
            index = Array.IndexOf(gstrCmdSet03, strCmd)

            ' A checked blind box gives 0 and an unchecked one gives 1, the reverse of the select
            ' mapping.
            If mctrlValue(index).IsBlindChecked = True Then
                Return 0
            Else
                Return 1
            End If
        End Get
    End Property

    ''' <summary>
    ''' ブラインドチェック値取得（アレイ返し）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BlindState() As Integer()
        Get
            Dim Ret(mctrlValue.Length - 1) As Integer

            For i As Integer = 0 To mctrlValue.Length - 1
                If mctrlValue(i).IsBlindChecked = True Then
                    Ret(i) = 0
                Else
                    Ret(i) = 1
                End If
            Next

            Return Ret
        End Get
    End Property


#End Region

#Region "イベント処理"
    ''' <summary>
    ''' EBableプロパティ変更時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub fWndSEt03_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles MyBase.EnabledChanged
        ' Passes the form's own Enabled state down to the child controls through ControlEnabled.
        Me.ControlEnabled = Me.Enabled
    End Sub

    Private Sub fWndSEt03_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    Private Sub fWndSEt03_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub
    Private Sub fWndSEt03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The window title follows the group box caption, and ctrlBlind is given this form's set
        ' number.
        Me.Text = grpBase.Text
        Me.ctrlBlind.SetNo = "03"
    End Sub
    Private Sub fWndSEt03_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

    End Sub

    Private Sub fWndSEt03_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Any size change puts the form back into the maximized state.
        Me.WindowState = FormWindowState.Maximized
    End Sub
    ''' <summary>
    ''' [bind,選択]ボタン押下時
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ctrlFunction_OnBlindCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnBlindCheckedChanged
        Dim i As Integer
        For i = 0 To mctrlValue.Length - 1
            ' Only items whose selection is enabled take the new blind state; the rest are forced
            ' to unchecked. ctrlBlind then mirrors the button.
            If mctrlValue(i).SelectEnabled = True Then
                mctrlValue(i).IsBlindChecked = blnChecked
            Else
                mctrlValue(i).IsBlindChecked = False
            End If
        Next

        Me.ctrlBlind.IsBlindChecked = blnChecked

    End Sub

    Private Sub ctrlFunction_OnSelectCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnSelectCheckedChanged
        Dim i As Integer
        ' mctrlValue is Nothing until InitControl runs after InitializeComponent, so an event
        ' raised before then is ignored.
        If mctrlValue Is Nothing Then
            Exit Sub
        End If

        For i = 0 To mctrlValue.Length - 1
            If mctrlValue(i).SelectEnabled = True Then
                mctrlValue(i).IsSelectChecked = blnChecked
            Else
                mctrlValue(i).IsSelectChecked = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' メインコントロール イベント処理
    ''' </summary>
    ''' <param name="strCommand"></param>
    ''' <remarks></remarks>
    Private Sub mctrlMain_OnGetParamError(ByVal strCommand As String) Handles mctrlMain.OnGetParamError
        Dim index As Integer
        index = Array.IndexOf(gstrCmdSet03, strCommand)
        ' The main control can name any command. Only commands found in gstrCmdSet03 are marked;
        ' anything else gives -1 and is ignored.
        If index >= 0 Then
            mctrlValue(index).SendStatus = cSystemDef.SEND_STATUS.RECEIVE_ERROR 'コントロールの背景色を変更
        End If


    End Sub
    Private Sub mctrlMain_OnSetParamError(ByVal strCommand As String) Handles mctrlMain.OnSetParamError
        Dim index As Integer
        index = Array.IndexOf(gstrCmdSet03, strCommand)
        If index >= 0 Then
            ' A send failure sets SEND_ERROR, which is a separate state from the RECEIVE_ERROR set
            ' on read failures.
            mctrlValue(index).SendStatus = cSystemDef.SEND_STATUS.SEND_ERROR
        End If
    End Sub

    ''' <summary>
    ''' コンボボックス選択変更イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mctrlValue_OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal intComboIndex As Integer, ByVal intSelectedIndex As Integer)
        Dim clsSysDef As New cSystemDef
        Dim strControlName As String = CType(sender, uEditIfControl).Name()
        Dim intSelectNo As Integer
        ' The sender's control name is turned into an item number by IsContorlNo.
        intSelectNo = clsSysDef.IsContorlNo(strControlName)

        ' Nothing happens until ClsLimitParam has been set.
        If mclsLimitParam Is Nothing Then
            Exit Sub
        End If
        With mclsLimitParam
            Select Case intSelectNo
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                Case 6
            End Select

        End With
    End Sub

    ''' <summary>
    ''' 数値セット時イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mctrlValue_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)
        Dim clsSysDef As New cSystemDef
        Dim strControlName As String = CType(sender, uEditIfControl).Name()
        Dim intSelectNo As Integer
        intSelectNo = clsSysDef.IsContorlNo(strControlName)

        If mclsLimitParam Is Nothing Then
            Exit Sub
        End If
        With mclsLimitParam
            Select Case intSelectNo
                Case 0
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                Case 6
            End Select

        End With
    End Sub

    Private Sub mctrlValue_OnHelpButtonClicked(sender As Object, e As EventArgs)

        ' Every item's help button opens the same help page and scroll point. The dialog is hidden
        ' first and then shown again.
        gdlgHelp.Hide()
        gdlgHelp.PageNo = 9
        gdlgHelp.ScrollPoint = 220
        gdlgHelp.Show()


    End Sub
    Private Sub mfrmMdiMain_OnMenuCheckedStatusChanged(ByVal strCaption As String, ByVal blnChecked As Boolean) Handles mfrmMdiMain.OnMenuCheckedStatusChanged
        Dim index As Integer
        ' The menu caption is matched against mstrCaption, so the menu must use the same captions
        ' as the buttons; an unmatched caption does nothing.
        index = Array.IndexOf(mstrCaption, strCaption)
        If index >= 0 Then
            mctrlValue(index).ControlVisible = blnChecked
        Else
        End If
    End Sub
#End Region


#Region "その他メソッド処理"
    ''' <summary>
    ''' 通信中指示
    ''' </summary>
    ''' <param name="intSW"></param>
    ''' <remarks></remarks>
    Public Sub SetLimitMessageState(ByVal intSW As Integer)
        Dim clsSysDef As New cSystemDef
        ' Passes the state straight to cSystemDef for all eight items.
        clsSysDef.SetLimitMessageState(mctrlValue, intSW)
    End Sub

    ''' <summary>
    ''' パラメータ受信完了（機器からの受信データを展開する）
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <param name="intBlind"></param>
    ''' <param name="intExec"></param>
    ''' <remarks></remarks>
    Public Sub OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer)
        Dim clsSysDef As New cSystemDef
        Dim index As Integer
        Dim intBlindIndex As Integer
        Dim strCaption As String
        Dim strMessage As String
        Dim strcTimerO As String
        Dim strcTimerF As String

        Try
            ' Nothing is loaded while the form is hidden.
            If mblnVisible = True Then
                For i As Integer = 0 To gstrCmdSet03.Length - 1
                    ' Only items with their select box checked take the received data.
                    If mctrlValue(i).IsSelectChecked = True Then
                        ' strData, intBlind and intExec are indexed by position in the main
                        ' control's send list, not by item position, so that position is looked up
                        ' first.
                        index = mctrlMain.IsSendCommandIndex(gstrCmdSet03(i))
                        ' Characters 1–2 are taken as hours and 3–4 as minutes. For a value such
                        ' as "00530", that gives "05" and "30", so the combos get 5 and 30.
                        strcTimerO = strData(index).Substring(1, 2)
                        strcTimerF = strData(index).Substring(3, 2)
                        mctrlValue(i).IsComboValue(0) = CInt(strcTimerO)
                        mctrlValue(i).IsComboValue(1) = CInt(strcTimerF)
                        mctrlValue(i).IsBlindChecked = clsSysDef.ConvBoolean(intBlind(index))
                        ' The select check becomes the inverse of the exec flag after ConvBoolean.
                        mctrlValue(i).IsSelectChecked = Not clsSysDef.ConvBoolean(intExec(index))
                    End If
                Next
                ' The shared blind box takes its state from the entry for command "003" in the
                ' send list.
                intBlindIndex = mctrlMain.IsSendCommandIndex("003")
                ctrlBlind.IsBlindChecked = clsSysDef.ConvBoolean(intBlind(intBlindIndex))

            End If

        Catch ex As Exception
            ' A short or non-numeric string or a bad index ends up here. Items updated before the
            ' failure keep their new values, and a warning in the current language names this
            ' form.
            System.Diagnostics.Debug.WriteLine("fWndSEt03 ctrlMain_OnParamReceivedComplete Error : " + ex.Message)
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strMessage = "設定データが不正です。" + vbCrLf + "表示の更新ができません。" + vbCrLf + _
                              ex.Message + vbCrLf + Me.Name
                strCaption = "表示更新エラー"
            Else
                strMessage = "Configured data is incorrect. " + vbCrLf + "Unable to update display." + vbCrLf + _
                              ex.Message + vbCrLf + Me.Name
                strCaption = "Display update error"
            End If
            MessageBox.Show(strMessage, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
#End Region

End Class
End Namespace
