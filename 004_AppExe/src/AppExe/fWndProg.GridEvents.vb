' Partial form logic for editing a pattern/step program. It keeps the single-row dgdBlind grid and
' the per-step dgdStep grid in step with mProgramSetting, and colours each cell from its status
' code and select flag. Column 0 step values are normalised to intDP decimals and clamped to the
' decSLL..decSLH range, and columns 1 and 2 are edited and selected as a pair. Global select and
' blind checks are pushed to every parameter control and every stored pattern. Handlers return
' early while mblnInitialize is set. Step handlers index the pattern given by intIdx_ActivePatt,
' which the tab change or the pattern-number control sets.
Option Explicit On

Imports System.Windows.Forms
Imports SystemDef.SystemDefWrap
Imports System.math

Namespace AppExe
Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

    'EditIfControl配列

    Private Sub SetGridBlindCellBackColor(ByVal intColIdx As Integer)

        ' Status 1 paints red and 2 paints lime whatever the select flag; status 0 paints yellow
        ' when selected and white otherwise. Any other status leaves the colour as it was.
        Select Case mProgramSetting.intBlindStatus(intColIdx)
            Case 0
                If mProgramSetting.blnBlindSelect(intColIdx) Then
                    dgdBlind.Rows(0).Cells(intColIdx).Style.BackColor = Color.Yellow
                Else
                    dgdBlind.Rows(0).Cells(intColIdx).Style.BackColor = Color.White
                End If
            Case 2
                dgdBlind.Rows(0).Cells(intColIdx).Style.BackColor = Color.Lime
            Case 1
                dgdBlind.Rows(0).Cells(intColIdx).Style.BackColor = Color.Red
        End Select

    End Sub
    ''' <summary>
    ''' Same colour rule as the blind grid, read from the active pattern's step data; dgdStep rows
    ''' stand for that pattern's steps.
    ''' </summary>
    Private Sub SetGridStepCellBackColor(ByVal intRowIdx As Integer, ByVal intColIdx As Integer)

        ' With no active pattern there is no step data to read, so the cell keeps its colour.
        If mProgramSetting.intIdx_ActivePatt < 0 Then Exit Sub

        Select Case mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(intRowIdx).intStatus(intColIdx)
            Case 0
                If mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(intRowIdx).blnSelect(intColIdx) Then
                    dgdStep.Rows(intRowIdx).Cells(intColIdx).Style.BackColor = Color.Yellow
                Else
                    dgdStep.Rows(intRowIdx).Cells(intColIdx).Style.BackColor = Color.White
                End If
            Case 2
                dgdStep.Rows(intRowIdx).Cells(intColIdx).Style.BackColor = Color.Lime
            Case 1
                dgdStep.Rows(intRowIdx).Cells(intColIdx).Style.BackColor = Color.Red
        End Select

    End Sub
    ''' <summary>
    ''' Normalises a numeric string to intDP decimals by truncating, not rounding. It splits at the
    ''' OS decimal symbol and always rejoins with ".". Example with "." as the OS symbol: "12.5" and
    ''' intDP 2 gives "12" and "5", and the padded "50000" is cut to "50", so the result is "12.50".
    ''' With intDP 0, "12.5" returns "12".
    ''' </summary>
    Private Function AdjustDecimal(ByVal strData As String, ByVal intDP As Integer) As String

        Const PD As String = "."
        Dim system As New cSystemDef

        strData = system.ConvNarrow(strData)

        ' In VB an empty string equals Nothing, so both empty input and a lone "." become "0".
        If strData = Nothing Or strData = "." Then
            strData = "0"
        End If


        ' Only the first decimal symbol counts; anything after it goes into the fraction part.
        Dim i As Integer = strData.IndexOf(gstrOsDecimalSymbol)

        Dim str1 As String = ""
        Dim str2 As String = ""

        If i < 0 Then
            str1 = strData
        Else
            ' A leading symbol such as ".5" gets an integer part of "0", giving "0.50" for intDP
            ' 2.
            If i = 0 Then
                str1 = "0"
                str2 = strData.Substring(i + 1)
            Else
                str1 = strData.Substring(0, i)
                ' A trailing symbol such as "7." leaves the fraction empty, so padding alone gives
                ' "7.00".
                If i < strData.Length - 1 Then
                    str2 = strData.Substring(i + 1)
                End If
            End If
        End If


        If intDP = 0 Then
            Return (str1)
        Else
            ' Four zeros are padded, so intDP must not exceed the fraction length plus four or
            ' Substring throws.
            str2 = str2 & "0000"
            str2 = str2.Substring(0, intDP)
            strData = str1 & PD & str2
        End If
        Return strData

    End Function
    ''' <summary>
    ''' Runs when the limit values change. It clamps every stored column 0 step value in all
    ''' patterns to the new range, then records the range and refreshes the display. Passing blnFlag
    ''' False forces the pass even when the limits are unchanged.
    ''' </summary>
    Private Sub OnValSLL_SLHChanged(Optional ByVal blnFlag As Boolean = True)

        If mblnInitialize Then Exit Sub

        ' AndAlso binds looser than And, so the exit needs both limits unchanged and blnFlag True.
        If mProgramSetting.decSLH = mclsLimitParam.ValSLH _
            And mProgramSetting.decSLL = mclsLimitParam.ValSLL AndAlso blnFlag Then Exit Sub

        With mclsLimitParam

            mctrlValue(1).LimitParam = .GetLimitParam(2, 1, -1)

            Dim val As Decimal
            For intBlock As Integer = 0 To mProgramSetting.intPattNum - 1
                For intLine As Integer = 0 To mProgramSetting.intStepNum - 1
                    'マイナスが入っている場合
                    If mProgramSetting.Pattern(intBlock).SetStep(intLine).strValue(0) = "-" Then Continue For
                    val = CDec(mProgramSetting.Pattern(intBlock).SetStep(intLine).strValue(0))
                    ' Both tests use the original val, so at most one rewrites the value when SLL
                    ' <= SLH. Example: ValSLH 100, intDP 1 and a stored 120 becomes "100.0".
                    If val > .ValSLH Then mProgramSetting.Pattern(intBlock).SetStep(intLine).strValue(0) = AdjustDecimal(.ValSLH.ToString(), mProgramSetting.intDP)
                    If val < .ValSLL Then mProgramSetting.Pattern(intBlock).SetStep(intLine).strValue(0) = AdjustDecimal(.ValSLL.ToString(), mProgramSetting.intDP)
                Next
            Next

            ' The limits are stored only after clamping, so a repeat call with the same values
            ' exits at the early check.
            mProgramSetting.decSLL = .ValSLL
            mProgramSetting.decSLH = .ValSLH

            SetTextTempRange()
            SetParamSetting()

        End With

    End Sub

    ''' <summary>
    ''' Main control used to issue the maker-setting read when the run mode changes; it must be set
    ''' before that combo fires.
    ''' </summary>
    Public WriteOnly Property CtrlMain() As MainControl.uMainControl
        Set(ByVal value As MainControl.uMainControl)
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
    ''' Shows or hides optional inputs from the codes in gintOXF. Code 5 shows the third program
    ''' control, 6 shows column 3 of both grids and 7 shows column 4. An empty gintOXF hides all
    ''' three.
    ''' </summary>
    Public Sub SetControlVisibled()

        '計算式選択が含まれているかどうか（0:なし 1:あり）
        Dim HasDE As Boolean = False    'D
        Dim HasCE As Boolean = False    'C
        Dim HasBE As Boolean = False    'B

        '保存しているデータの中から、計算式を含んでいるならtrue
        For intIdx = 0 To gintOXF.Length - 1
            Select Case gintOXF(intIdx)
                Case 5
                    HasDE = True
                Case 6
                    HasCE = True
                Case 7
                    HasBE = True
            End Select
        Next

        '表示先の切り替え
        If HasDE Then
            mctrlValueProg(2).Visible = True
        Else
            mctrlValueProg(2).Visible = False
        End If
        If HasCE Then
            dgdBlind.Columns(3).Visible = True
            dgdStep.Columns(3).Visible = True
        Else
            dgdBlind.Columns(3).Visible = False
            dgdStep.Columns(3).Visible = False
        End If
        If HasBE Then
            dgdBlind.Columns(4).Visible = True
            dgdStep.Columns(4).Visible = True
        Else
            dgdBlind.Columns(4).Visible = False
            dgdStep.Columns(4).Visible = False

        End If
    End Sub

    '使用可能フラグ
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal value As Boolean)

            ' Disabling clears send status and selection status everywhere. Enabling only sets
            ' Enabled and leaves all state untouched.
            If value = False Then

                '送信状態クリア
                '選択中ステータスクリア

                'パラメータ
                For intIdx As Integer = 0 To mctrlValue.Length - 1
                    mctrlValue(intIdx).SendStatus = cSystemDef.SEND_STATUS.NONE

                Next

                'ブック処理（1行目～3行目）
                For intIdx As Integer = 0 To mctrlValueProg.Length - 1
                    mctrlValueProg(intIdx).SendStatus = cSystemDef.SEND_STATUS.NONE
                Next

                'パターン処理
                For intNameIdx As Integer = 0 To mctrlValuePattProg.Length - 1
                    mctrlValuePattProg(intNameIdx).SendStatus = cSystemDef.SEND_STATUS.NONE
                    '選択中ステータスクリア
                    For intPatt As Integer = 0 To mProgramSetting.intPattNum - 1
                        ' The name index of the pattern controls is also the index into each
                        ' pattern's SetParam.intStatus, for every pattern.
                        mProgramSetting.Pattern(intPatt).SetParam.intStatus(intNameIdx) = 0
                    Next
                Next

                'ブランド時のBlind
                For intColIdx As Integer = 0 To dgdBlind.ColumnCount - 1
                    ' Only the status is reset; blnBlindSelect is kept, so the cell goes back to
                    ' yellow or white.
                    mProgramSetting.intBlindStatus(intColIdx) = 0
                    SetGridBlindCellBackColor(intColIdx)
                Next

                'ステップ時のGrid
                For intPatt As Integer = 0 To mProgramSetting.intPattNum - 1
                    For intStep As Integer = 0 To mProgramSetting.intStepNum - 1
                        ' The length of gstrCmdStepProg gives the number of step columns.
                        For intColIdx As Integer = 0 To gstrCmdStepProg.Length - 1
                            mProgramSetting.Pattern(intPatt).SetStep(intStep).intStatus(intColIdx) = 0
                            ' The grid shows only the active pattern, so each pass over intPatt
                            ' repaints the same cells; the final colours show the active pattern's
                            ' cleared status.
                            SetGridStepCellBackColor(intStep, intColIdx)
                        Next
                    Next
                Next


            End If

            ' Set last, so the cleanup above runs while the form is still enabled.
            Me.Enabled = value

        End Set
    End Property

    Public ReadOnly Property PatternNum() As Integer
        Get
            Return mProgramSetting.intPattNum
        End Get
    End Property
    Public ReadOnly Property StepNum() As Integer
        Get
            Return mProgramSetting.intStepNum
        End Get
    End Property
    Public ReadOnly Property GetRunMode() As Integer
        Get
            ' Index 0 of mctrlValue is the run-mode combo; its change handler calls
            ' RunMode_SelectedIndexChanged.
            Return mctrlValue(0).IsComboValue
        End Get
    End Property

    ''' <summary>
    ''' Tab index and pattern number are kept as inverse mappings: tab index 2 shows pattern number
    ''' 3, and the pattern-number handler sets the tab to value - 1.
    ''' </summary>
    Private Sub tabPattern_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPattern.SelectedIndexChanged

        ' Or does not short-circuit, but both operands are plain reads.
        If mblnInitialize Or tabPattern.SelectedIndex < 0 Then Exit Sub

        mProgramSetting.intIdx_ActivePatt = tabPattern.SelectedIndex

        'アクティブのパターン値設定
        mctrlValueProg(0).IsNumericValue = (mProgramSetting.intIdx_ActivePatt + 1)

        ' Reloads the parameter display for the newly active pattern.
        SetParamSetting()

    End Sub

    '変更内容（変更日)
    'GridにFocusが当たらないようにする。
    '行列選択し、コピーした内容が制御モニタのGridにコピーされてしまう。
    '対応としては、行列選択を行った時点でF8が押された場合に該当行のブロパラメータを呼び出し可としたことに起因する。
    '結果制御モニタのコンテキストメニューはすべてGridLostFocus時に動作が有効となる。
    '⇒F8押下時は、制御サーバから読み込んだ現在値を、制御モニタのパラメータにコピーするため、
    '制御モニタは他Gridが選択されていなくても作動が可能である。
    Private Sub dgdBlind_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgdBlind.LostFocus
        dgdBlind.ClearSelection()
    End Sub

    ''' <summary>
    ''' A right click toggles the column's select flag and resets its status to 0, so a red or lime
    ''' cell turns yellow or white.
    ''' </summary>
    Private Sub dgdBlind_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgdBlind.CellMouseClick

        '右クリック以外ははじく
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        If (mblnInitialize Or e.ColumnIndex < 0 Or e.RowIndex < 0) Then
            Exit Sub
        End If

        'ステータス変更
        mProgramSetting.intBlindStatus(e.ColumnIndex) = 0

        'データが反転していれば元に戻す
        If mProgramSetting.blnBlindSelect(e.ColumnIndex) Then
            mProgramSetting.blnBlindSelect(e.ColumnIndex) = False
            SetGridBlindCellBackColor(e.ColumnIndex)
        Else
            mProgramSetting.blnBlindSelect(e.ColumnIndex) = True
            SetGridBlindCellBackColor(e.ColumnIndex)
        End If

        'グリッドの選択
        dgdBlind.CurrentCell = dgdBlind.Rows(e.RowIndex).Cells(e.ColumnIndex)
        dgdBlind.ClearSelection()

    End Sub

    Private Sub dgdStep_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgdStep.LostFocus
        dgdStep.ClearSelection()
    End Sub

    ''' <summary>
    ''' Checks only column 0. Empty input and "-" are accepted, and a non-numeric entry sets Cancel
    ''' so the user stays in the cell. Clamping and decimals are handled later in CellValueChanged.
    ''' </summary>
    Private Sub gridStep_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgdStep.CellValidating

        If (mblnInitialize Or e.ColumnIndex < 0 Or e.RowIndex < 0) Then
            Exit Sub
        End If

        Dim strValueTmp As String = e.FormattedValue

        If e.ColumnIndex = 0 Then

            If strValueTmp = Nothing Or strValueTmp = "-" Then
                Exit Sub
            End If

            ' IsNumeric follows the current culture's number format.
            If Not IsNumeric(strValueTmp) Then
                e.Cancel = True
                Exit Sub
            Else
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies grid edits into the active pattern and marks the edited cell as selected. Columns 1
    ''' and 2 are paired: "-" in one writes "-" into the other, and leaving "-" replaces a "-"
    ''' partner with a zero value. Writing the partner cell raises this handler again for that
    ''' column, which stores it in turn.
    ''' </summary>
    Private Sub dgdStep_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgdStep.CellValueChanged
        Dim strValueTmp As String
        Dim value As Decimal


        If (mblnInitialize Or e.ColumnIndex < 0 Or e.RowIndex < 0) Then
            Exit Sub
        End If

        If (e.ColumnIndex <> 0) Then
            ' Only a real change marks the cell selected, so re-raised events carrying equal
            ' values leave the flags alone.
            If mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).strValue(e.ColumnIndex) <> dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Then

                mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex) = True
                mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).strValue(e.ColumnIndex) = dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                SetGridStepCellBackColor(e.RowIndex, e.ColumnIndex)
                'SLL＋SLH　onf 対応 <---- add 2013/11/04
                If e.ColumnIndex = 1 Then
                    If dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "-" Then
                        dgdStep.Rows(e.RowIndex).Cells(2).Value = "-"
                    Else
                        If dgdStep.Rows(e.RowIndex).Cells(2).Value = "-" Then
                            dgdStep.Rows(e.RowIndex).Cells(2).Value = "00"
                        End If
                    End If
                    '反転チェック
                    mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(2) = mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex)
                    SetGridStepCellBackColor(e.RowIndex, 2)
                ElseIf e.ColumnIndex = 2 Then
                    If dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "-" Then
                        dgdStep.Rows(e.RowIndex).Cells(1).Value = "-"
                    Else
                        If dgdStep.Rows(e.RowIndex).Cells(1).Value = "-" Then
                            dgdStep.Rows(e.RowIndex).Cells(1).Value = "0"
                        End If
                    End If
                    '反転チェック
                    mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(1) = mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex)
                    SetGridStepCellBackColor(e.RowIndex, 1)

                End If
                'SLL＋SLH　onf　対応 ----> add 2013/11/04

            End If
            Exit Sub
        Else

            ' Column 0 holds the numeric step value and is clamped to the stored range. Example:
            ' intDP 1, SLL 0 and SLH 50: "75.46" becomes "75.4", which is over 50, so "50.0" is
            ' written; "12.345" becomes "12.3" and stays as entered.
            strValueTmp = dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            If strValueTmp <> "-" Then

                strValueTmp = AdjustDecimal(strValueTmp, mProgramSetting.intDP)
                value = CDec(strValueTmp)

                If value < mProgramSetting.decSLL Then
                    strValueTmp = AdjustDecimal(mProgramSetting.decSLL.ToString(), mProgramSetting.intDP)
                ElseIf value > mProgramSetting.decSLH Then
                    strValueTmp = AdjustDecimal(mProgramSetting.decSLH.ToString(), mProgramSetting.intDP)
                Else
                    ' Decimal keeps the scale it was parsed with, so "12.30" stays "12.30" and the
                    ' intDP digits survive.
                    strValueTmp = value.ToString
                End If
                ' Only a change is written back: Mono raises CellValueChanged on every assignment
                ' (.NET only on a change), which would re-enter this handler without end.
                If Not strValueTmp.Equals(dgdStep.Rows(e.RowIndex).Cells(0).Value) Then dgdStep.Rows(e.RowIndex).Cells(0).Value = strValueTmp

            End If

            ' Compares against the cell after any write-back, so the stored string is the clamped,
            ' normalised value.
            If mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).strValue(e.ColumnIndex) <> dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Then
                mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex) = True
                mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).strValue(e.ColumnIndex) = dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                SetGridStepCellBackColor(e.RowIndex, e.ColumnIndex)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Step-grid version of the right-click toggle; it assumes an active pattern is set and also
    ''' copies the new flag to the paired column 1 or 2.
    ''' </summary>
    Private Sub dgdStep_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgdStep.CellMouseClick


        '右クリック以外ははじく
        If (e.Button <> Windows.Forms.MouseButtons.Right) Then
            Exit Sub
        ElseIf (mblnInitialize Or e.ColumnIndex < 0 Or e.RowIndex < 0) Then
            Exit Sub
        End If

        '選択中ステータスクリア
        mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).intStatus(e.ColumnIndex) = 0

        'データが反転していれば元に戻す
        If mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex) Then
            mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex) = False
            SetGridStepCellBackColor(e.RowIndex, e.ColumnIndex)
        Else
            mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex) = True
            SetGridStepCellBackColor(e.RowIndex, e.ColumnIndex)
        End If

        'SLL＋SLH 選択対応 ---->2013/11/04
        If e.ColumnIndex = 1 Then
            '反転チェック
            mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(2) = mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex)
            SetGridStepCellBackColor(e.RowIndex, 2)
        ElseIf e.ColumnIndex = 2 Then
            '反転チェック
            mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(1) = mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetStep(e.RowIndex).blnSelect(e.ColumnIndex)
            SetGridStepCellBackColor(e.RowIndex, 1)
        End If
        'SLL＋SLH 選択対応 <----2013/11/04

        'グリッドの選択
        dgdStep.CurrentCell = dgdStep.Rows(e.RowIndex).Cells(e.ColumnIndex)
        dgdStep.ClearSelection()

    End Sub

    Private Sub mctrlValue_OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal intComboIndex As Integer, ByVal intSelectedIndex As Integer)

        Dim intIdx As Integer

        If mblnInitialize Then Exit Sub

        ' TabIndex of the sending control serves as its index in mctrlValue; only index 0, the run
        ' mode, is handled.
        intIdx = CType(sender, EditIfControl.uEditIfControl).TabIndex

        If intIdx = 0 Then
            RunMode_SelectedIndexChanged()
            ' The maker-setting read is only requested while the form is enabled, so a disabled
            ' form makes no request.
            If Me.Enabled Then
                mctrlMain.ExecReadMakerSetting(gstrMakerSettingCmd)
            End If
        End If

    End Sub

    Private Sub mctrlValue_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)

    End Sub

    Private Sub mctrlValue_OnSelectCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub mctrlValue_OnBlindCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Maps the run-mode selection to a help page: 0 to 1, 1 to 2, 2 to 3, 3 to 4 and 4 to 6. Any
    ''' other index keeps page 1, and the scroll point is always 0.
    ''' </summary>
    Private Sub mctrlValue_OnHelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim intPageNo As Integer
        Dim intScrollPoint As Integer

        intPageNo = 1
        intScrollPoint = 0

        Select Case mctrlValue(0).IsComboSelectedIndex
            Case 0
            Case 1
                intPageNo = 2
            Case 2
                intPageNo = 3
            Case 3
                intPageNo = 4
            Case 4
                intPageNo = 6
        End Select
        ' Hiding first and showing after puts the page and scroll point in place before the dialog
        ' is shown again.
        gdlgHelp.Hide()
        gdlgHelp.PageNo = intPageNo
        gdlgHelp.ScrollPoint = intScrollPoint
        gdlgHelp.Show()

    End Sub

    'ブック処理
    Private Sub mctrlValueProg_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)

        Dim intIdx As Integer

        If mblnInitialize Then Exit Sub

        ' TabIndex is the control's index in mctrlValueProg; index 0 holds the 1-based pattern
        ' number.
        intIdx = CType(sender, EditIfControl.uEditIfControl).TabIndex

        If intIdx = 0 Then
            '受信なら、パターン変更
            '送信なら、パターン選択状態のみ
            tabPattern.SelectedIndex = mctrlValueProg(intIdx).IsNumericValue - 1
            ' A tab control with no window yet (its page or group never shown) keeps the index but
            ' raises no SelectedIndexChanged, so the pattern is made the active one here too.
            mProgramSetting.intIdx_ActivePatt = tabPattern.SelectedIndex

        End If

    End Sub

    'パターン処理
    Private Sub mctrlValuePattProg_OnNumericValueChanged(ByVal sender As Object, ByVal e As System.EventArgs, ByVal decValue As Decimal)

        If mblnInitialize Then Exit Sub

        Dim intIdx As Integer = CType(sender, EditIfControl.uEditIfControl).TabIndex

        ' The control's TabIndex doubles as the parameter index inside the active pattern's
        ' SetParam.
        mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetParam.strValue(intIdx) = mctrlValuePattProg(intIdx).IsNumericValue.ToString

    End Sub

    Private Sub mctrlValuePattProg_OnSelectCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If mblnInitialize Then Exit Sub

        Dim intIdx As Integer = CType(sender, EditIfControl.uEditIfControl).TabIndex

        mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt).SetParam.blnSelect(intIdx) = mctrlValuePattProg(intIdx).IsSelectChecked


    End Sub

    ''' <summary>
    ''' Applies the global blind check. Controls with SelectEnabled take the new state and the
    ''' others are forced off. Pattern parameters take it without that test, and it is written into
    ''' every pattern, not only the active one.
    ''' </summary>
    Private Sub ctrlFunction_OnBlindCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnBlindCheckedChanged

        Dim intIdx As Integer                       'インデックス
        Dim intPatt As Integer                      'パターン

        If mblnInitialize Then Exit Sub

        'パラメータ
        For intIdx = 0 To mctrlValue.Length - 1
            If mctrlValue(intIdx).SelectEnabled Then
                mctrlValue(intIdx).IsBlindChecked = blnChecked
            Else
                mctrlValue(intIdx).IsBlindChecked = False
            End If
        Next

        'ブック処理（1行目～3行目）
        For intIdx = 0 To mctrlValueProg.Length - 1
            If mctrlValueProg(intIdx).SelectEnabled Then
                mctrlValueProg(intIdx).IsBlindChecked = blnChecked
            Else
                mctrlValueProg(intIdx).IsBlindChecked = False
            End If
        Next

        'ブック処理（5行目）
        For intIdx = 0 To mctrlValueBlindPattProg.Length - 1
            If mctrlValueBlindPattProg(intIdx).SelectEnabled Then
                mctrlValueBlindPattProg(intIdx).IsBlindChecked = blnChecked
            Else
                mctrlValueBlindPattProg(intIdx).IsBlindChecked = False
            End If
        Next

        'パターン処理
        For intIdx = 0 To mctrlValuePattProg.Length - 1
            ' Not gated by SelectEnabled, unlike the other control arrays.
            mctrlValuePattProg(intIdx).IsBlindChecked = blnChecked

            For intPatt = 0 To mProgramSetting.intPattNum - 1
                'パターン処理
                mProgramSetting.Pattern(intPatt).SetParam.blnBlind(intIdx) = blnChecked

            Next
        Next

        'ブランドステータス/ブランド対象
        For intIdx = 0 To dgdBlind.ColumnCount - 1
            ' Blind grid cell values take the Boolean state directly; the cell colours are not
            ' touched here.
            dgdBlind.Rows(0).Cells(intIdx).Value = blnChecked
        Next
    End Sub
    ''' <summary>
    ''' Applies the global select check to the controls, to the select flags of every pattern's
    ''' parameters and steps, and to the blind columns. Status codes are left as they are, so red
    ''' and lime cells keep their colour.
    ''' </summary>
    Private Sub ctrlFunction_OnSelectCheckedChanged(ByVal blnChecked As Boolean) Handles ctrlFunction.OnSelectCheckedChanged

        Dim intIdx As Integer                       'インデックス
        Dim intPatt As Integer                      'パターン
        Dim intStep As Integer                      'ステップ
        Dim intJudge As Integer                     '判定種

        If mblnInitialize Then Exit Sub

        'パラメータ
        If mctrlValue IsNot Nothing Then
            For intIdx = 0 To mctrlValue.Length - 1
                If mctrlValue(intIdx).SelectEnabled Then
                    mctrlValue(intIdx).IsSelectChecked = blnChecked
                Else
                    mctrlValue(intIdx).IsSelectChecked = False
                End If
            Next
        End If

        'ブック処理（1行目～3行目）
        If mctrlValueProg IsNot Nothing Then
            For intIdx = 0 To mctrlValueProg.Length - 1
                If mctrlValueProg(intIdx).SelectEnabled Then
                    mctrlValueProg(intIdx).IsSelectChecked = blnChecked
                Else
                    mctrlValueProg(intIdx).IsSelectChecked = False
                End If
            Next
        End If

        'ブック処理（5行目）
        If mctrlValueBlindPattProg IsNot Nothing Then
            For intIdx = 0 To mctrlValueBlindPattProg.Length - 1
                If mctrlValueBlindPattProg(intIdx).SelectEnabled Then
                    mctrlValueBlindPattProg(intIdx).IsSelectChecked = blnChecked
                Else
                    mctrlValueBlindPattProg(intIdx).IsSelectChecked = False

                End If
            Next
        End If

        'パターン処理
        If mctrlValuePattProg IsNot Nothing Then
            For intIdx = 0 To mctrlValuePattProg.Length - 1
                If mctrlValuePattProg(intIdx).SelectEnabled Then
                    mctrlValuePattProg(intIdx).IsSelectChecked = blnChecked
                Else
                    mctrlValuePattProg(intIdx).IsSelectChecked = False

                End If

                ' Stored pattern flags take blnChecked even where the control itself was forced
                ' off.
                For intPatt = 0 To mProgramSetting.intPattNum - 1
                    'パターン処理
                    mProgramSetting.Pattern(intPatt).SetParam.blnSelect(intIdx) = blnChecked

                Next
            Next
        End If

        'ブランドステータス/ブランド対象
        For intIdx = 0 To dgdBlind.ColumnCount - 1
            ' Select flag and colour change together, so the blind grid matches the new flag at
            ' once.
            mProgramSetting.blnBlindSelect(intIdx) = blnChecked
            SetGridBlindCellBackColor(intIdx)

        Next

        'ステップステータス
        For intPatt = 0 To mProgramSetting.intPattNum - 1
            For intStep = 0 To mProgramSetting.intStepNum - 1
                For intJudge = 0 To gstrCmdStepProg.Length - 1
                    ' The flags change in every pattern so the state holds when another tab
                    ' becomes active.
                    mProgramSetting.Pattern(intPatt).SetStep(intStep).blnSelect(intJudge) = blnChecked

                Next
            Next
        Next

        'ステップステータス
        For intStep = 0 To mProgramSetting.intStepNum - 1
            ' Only the active pattern is on screen, so only its rows are repainted; with no active
            ' pattern the colour call returns at once.
            For intJudge = 0 To gstrCmdStepProg.Length - 1
                SetGridStepCellBackColor(intStep, intJudge)
            Next
        Next

    End Sub

End Class
End Namespace
