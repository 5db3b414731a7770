' Builds the parameter and program-download data that this form sends, and takes back send results
' and received program data. SetParamSetting copies the active pattern's stored settings in
' mProgramSetting into the pattern controls and the step grid. GetCommand, GetValue, SelectState
' and BlindState each return an array sized by GetCommandLength and filled in the same section
' order: run mode, program, pattern, then step slots. GetPattInfoSendData and GetStepSendData
' build per-pattern and per-step download data, and GetStepSendData uses BulidOneSendData for each
' step item. OnGetSetProgramError stores per-command send status, and OnGetProgramComplete loads
' received data into mProgramSetting and then calls SetParamSetting to redraw.
Imports System.IO        'ファイル関連
Imports MainControl
Imports SystemDef.SystemDefWrap

Namespace AppExe

Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

#Region " 列挙体 "

#End Region

#Region " 構造体 "

#End Region

#Region " 変数 "
#End Region

#Region "   FormLayout Applyとシンクロさせるプロパティ  "
#End Region

#Region " パラメータ間連計算処理関数 "

    '----------------------------------------------------------------------
    ' <overView>
    '       アクティブパターンの設定値を画面に反映
    '       </overView>
    '----------------------------------------------------------------------
    Private Sub SetParamSetting()
        Dim lngIdxRow As Integer
        Dim lngIdxCol As Integer
        Dim lngIdxAttr As Integer

        ' Modes outside 0 to 4 return here, and the next check also returns for every mode but 4,
        ' so the screen is only refreshed from stored data in pattern mode.
        If mProgramSetting.intIdx_ActiveMode < 0 Or mProgramSetting.intIdx_ActiveMode > 4 Then
            Return
        End If
        If mProgramSetting.intIdx_ActiveMode <> 4 Then 'パターンモード以外は処理なし
            Return
        End If
        ' Keeps the active pattern index inside 0 to intPattNum - 1, so Pattern(lngIdxRow) below
        ' cannot go out of range.
        If mProgramSetting.intIdx_ActivePatt < 0 Or mProgramSetting.intIdx_ActivePatt >= mProgramSetting.intPattNum Then
            Return
        End If

        ' lngIdxRow holds the pattern index for the attribute loop and is then reused as the step
        ' row counter in the step loop.
        lngIdxRow = mProgramSetting.intIdx_ActivePatt

        'パターン設定

        For lngIdxAttr = 0 To mctrlValuePattProg.Length - 1
            ' Pattern control lngIdxAttr shows element lngIdxAttr of the pattern's SetParam
            ' arrays, so those arrays must be at least as long as mctrlValuePattProg.
            With mProgramSetting.Pattern(lngIdxRow).SetParam
                mctrlValuePattProg(lngIdxAttr).IsNumericValue = .strValue(lngIdxAttr)
                mctrlValuePattProg(lngIdxAttr).IsSelectChecked = .blnSelect(lngIdxAttr)
                mctrlValuePattProg(lngIdxAttr).IsBlindChecked = .blnBlind(lngIdxAttr)
                mctrlValuePattProg(lngIdxAttr).SendStatus = .intStatus(lngIdxAttr)
            End With
        Next


        'ステップ設定
        For lngIdxRow = 0 To mProgramSetting.intStepNum - 1

            ' Grid columns are indexed by step command index and rows by step number, so dgdStep
            ' needs at least intStepNum rows and gstrCmdStepProg.Length columns.
            For lngIdxCol = 0 To mMemo.gstrCmdStepProg.Length - 1
                With mProgramSetting.Pattern(mProgramSetting.intIdx_ActivePatt)
                    dgdStep.Rows(lngIdxRow).Cells(lngIdxCol).Value = .SetStep(lngIdxRow).strValue(lngIdxCol)
                    ' The cell is recolored only after its value has been written, so that each
                    ' cell is updated in the same order.
                    SetGridStepCellBackColor(lngIdxRow, lngIdxCol)
                End With
            Next
        Next
    End Sub

    '----------------------------------------------------------------------
    ' <overview>
    '       受信コマンドの長さ取得
    ' </overview>
    '----------------------------------------------------------------------
#End Region

#Region " ユーザーインターフェース用関数 "

    ''' <summary>
    ''' Slot count shared by GetCommand, GetValue, SelectState and BlindState. The step section
    ''' contributes one slot fewer than gstrCmdStepProg.Length because step indexes 1 and 2 share a
    ''' single slot in every step loop below.
    ''' </summary>
    Public Function GetCommandLength() As Integer

        ' Example: with 6 run-mode, 3 program, 3 pattern and 5 step commands, 6 + 3 + 3 + 5 - 1
        ' gives 16 slots.
        Return mMemo.gstrCmdRunMode.Length + mMemo.gstrCmdProg.Length + mMemo.gstrCmdPattProg.Length + mMemo.gstrCmdStepProg.Length - 1
    End Function

    '----------------------------------------------------------------------
    ' <overview>
    '       パラメータ文字列配列作成
    ' </overview>
    ' <returns>パラメータ文字列配列</returns>
    '----------------------------------------------------------------------
    Public Function GetCommand() As String()
        Dim GetCommandRet() As String    ' GetCommand(i) inside GetCommand would call it again, not index its result
        Dim lngLoop As Integer
        Dim lngIdxCtrl As Integer

        ' The loops below must write exactly GetCommandLength entries, or an index runs past the
        ' end or a slot is left Nothing.
        ReDim GetCommandRet(GetCommandLength() - 1)

        ' lngIdxCtrl is the running write position, so the program section starts right after the
        ' run-mode section.
        lngIdxCtrl = mctrlValue.Length

        '運転モード
        For lngLoop = 0 To mctrlValue.Length - 1
            ' The loop is bounded by mctrlValue.Length but reads gstrCmdRunMode, so the two must
            ' have the same count for the layout to match.
            GetCommandRet(lngLoop) = mMemo.gstrCmdRunMode(lngLoop)
        Next
        'プログラム設定
        For lngLoop = 0 To mctrlValueProg.Length - 1
            ' Bounded by the program control count while reading gstrCmdProg, so gstrCmdProg must
            ' have at least as many entries as mctrlValueProg.
            GetCommandRet(lngIdxCtrl) = mMemo.gstrCmdProg(lngLoop)
            lngIdxCtrl += 1
        Next
        'パターン設定
        For lngLoop = 0 To mMemo.gstrCmdPattProg.Length - 1
            GetCommandRet(lngIdxCtrl) = mMemo.gstrCmdPattProg(lngLoop)
            lngIdxCtrl += 1
        Next
        'ステップ設定
        For lngLoop = 0 To mMemo.gstrCmdStepProg.Length - 1
            GetCommandRet(lngIdxCtrl) = mMemo.gstrCmdStepProg(lngLoop)
            lngIdxCtrl += 1
            ' After index 1, the counter is moved on once more, so Next lands on 3 and step
            ' command 2 gets no slot of its own. For example, with 5 step commands, indexes 0, 1,
            ' 3 and 4 are written, which makes 4 slots.
            If lngLoop = 1 Then
                lngLoop += 1
            End If
        Next
        Return GetCommandRet
    End Function
    '----------------------------------------------------------------------
    ' <overview>
    '       パラメータ文字列作成
    ' </overview>
    ' <returns>パラメータ文字列配列</returns>
    '----------------------------------------------------------------------
    Public Function GetValue() As String()
        Dim GetValueRet() As String    ' GetValue(i) inside GetValue would call it again, not index its result
        Dim lngLoop As Integer
        Dim lngIdxCtrl As Integer
        Dim intIdxMode As Integer 'モードコンボボックスの選択値

        ' Sized like GetCommand, so value i goes with command i.
        ReDim GetValueRet(GetCommandLength() - 1)
        '運転モード
        intIdxMode = mctrlValue(0).IsComboSelectedIndex
        ' Positions 0 to 8 are written by fixed index, whatever the control counts are.
        GetValueRet(0) = Format(mctrlValue(0).IsComboValue, "00000")
        lngIdxCtrl = 1
        ' Scaled to an integer by ValDP and written as five characters. For example, 25.5 with ValDP
        ' 1 gives "00255", and -12.5 a sign and four digits, "-0125", as a step's temperature.
        GetValueRet(lngIdxCtrl) = Format(mctrlValue(1).IsNumericValue * (10 ^ mclsLimitParam.ValDP), "00000;-0000")
        lngIdxCtrl += 1
        ' Two combo parts make one five-character value: three digits, then two. For example, 12
        ' and 5 give "01205".
        GetValueRet(lngIdxCtrl) = Format(mctrlValue(2).IsComboValue(0), "000") & Format(mctrlValue(2).IsComboValue(1), "00")
        lngIdxCtrl += 1
        GetValueRet(lngIdxCtrl) = Format(mctrlValue(3).IsComboValue(0), "000") & Format(mctrlValue(3).IsComboValue(1), "00")
        lngIdxCtrl += 1
        GetValueRet(lngIdxCtrl) = Format(mctrlValue(4).IsNumericValue, "00000")
        lngIdxCtrl += 1
        ' Scaled by ValDP like the previous item, but the format has no negative section. For
        ' example, 3.5 with ValDP 1 gives "00035".
        GetValueRet(lngIdxCtrl) = Format(mctrlValue(5).IsNumericValue * (10 ^ mclsLimitParam.ValDP), "00000")
        lngIdxCtrl += 1
        GetValueRet(lngIdxCtrl) = Format(mctrlValueProg(0).IsNumericValue, "00000")
        lngIdxCtrl += 1
        GetValueRet(lngIdxCtrl) = Format(mctrlValueProg(1).IsNumericValue, "00000")
        lngIdxCtrl += 1
        ' The two combo strings are joined and then reparsed as an integer and zero-padded. For
        ' example, "1" and "30" give "130", then "00130".
        GetValueRet(lngIdxCtrl) = mctrlValueProg(2).IsComboValueAllString(0) & mctrlValueProg(2).IsComboValueAllString(1)
        GetValueRet(lngIdxCtrl) = Format(CInt(GetValueRet(lngIdxCtrl)), "00000")
        lngIdxCtrl += 1

        ' The pattern and step slots are left empty here, so only entries 0 to 8 carry values.
        For lngLoop = 0 To mMemo.gstrCmdPattProg.Length - 1
            GetValueRet(lngIdxCtrl) = String.Empty
            lngIdxCtrl += 1
        Next
        'ステップ設定
        For lngLoop = 0 To mMemo.gstrCmdStepProg.Length - 1
            GetValueRet(lngIdxCtrl) = String.Empty
            lngIdxCtrl += 1
            ' Skips step command 2 in the same way as GetCommand, so the slot count stays equal to
            ' GetCommandLength.
            If lngLoop = 1 Then
                lngLoop += 1
            End If
        Next

        Return GetValueRet
    End Function
    '----------------------------------------------------------------------
    ' <overview>
    '       選択状態文字列取得
    '       </overview>
    ' <returns>パラメータ選択状態</returns>
    '----------------------------------------------------------------------
    Public Function SelectState(Optional ByVal blnReadFlag As Boolean = False) As Integer()
        ' One flag per command slot, in the same layout as GetCommand.
        Dim aryint(GetCommandLength() - 1) As Integer
        Dim lngLoop As Integer
        Dim intIdxMode As Integer 'モードコンボボックスの選択値
        Dim lngIdxCtrl As Integer

        ' With the read flag set, every slot is marked selected without any control being read,
        ' and the method returns before the focus change below.
        If blnReadFlag = True Then
            For lngLoop = 0 To aryint.Length - 1
                aryint(lngLoop) = cSystemDef.SEL_FLG
            Next
            Return aryint
        End If

        tabPattern.Focus() 'フォーカス制御

        '運転モード
        intIdxMode = mctrlValue(0).IsComboSelectedIndex
        ' Entry 0 follows the run-mode select box in both branches.
        aryint(0) = IIf(mctrlValue(0).IsSelectChecked, cSystemDef.SEL_FLG, cSystemDef.NO_SEL_FLG)
        lngIdxCtrl = mctrlValue.Length
        ' Outside mode 4, the run-mode items follow their boxes and every slot from the program
        ' section onward is unselected. In mode 4, the run-mode items after entry 0 are unselected
        ' and the program, pattern and step flags come from their own sources.
        If intIdxMode <> 4 Then
            For lngLoop = 1 To mctrlValue.Length - 1
                ' A hidden control is never reported as selected, even when its box is checked.
                If mctrlValue(lngLoop).ControlVisible = True Then
                    If mctrlValue(lngLoop).IsSelectChecked = True Then
                        aryint(lngLoop) = cSystemDef.SEL_FLG
                    Else
                        aryint(lngLoop) = cSystemDef.NO_SEL_FLG
                    End If
                Else
                    aryint(lngLoop) = cSystemDef.NO_SEL_FLG
                End If
            Next
            For lngLoop = lngIdxCtrl To aryint.Length - 1
                aryint(lngLoop) = cSystemDef.NO_SEL_FLG
            Next
        Else
            For lngLoop = 1 To mctrlValue.Length - 1
                aryint(lngLoop) = cSystemDef.NO_SEL_FLG
            Next
            'プログラム設定
            For lngLoop = 0 To mctrlValueProg.Length - 1
                If mctrlValueProg(lngLoop).IsSelectChecked = True Then
                    aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
                Else
                    aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                End If
                ' Program item 2 is forced off when its control is hidden, even if it is checked.
                If lngLoop = 2 Then
                    If mctrlValueProg(lngLoop).Visible = False Then
                        aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                    End If
                End If

                lngIdxCtrl += 1
            Next
            'パターン設定
            For lngLoop = 0 To mctrlValueBlindPattProg.Length - 1

                ' Pattern selection is read from the mctrlValueBlindPattProg controls.
                If mctrlValueBlindPattProg(lngLoop).IsSelectChecked = True Then
                    aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
                Else
                    aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                End If

                lngIdxCtrl += 1
            Next
            'ステップ設定
            For lngLoop = 0 To mMemo.gstrCmdStepProg.Length - 1
                ' Step selection comes from mProgramSetting.blnBlindSelect, indexed by step
                ' command index, and not from the step grid cells.
                If mProgramSetting.blnBlindSelect(lngLoop) Then
                    aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
                Else
                    aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                End If
                ' Steps 3 and 4 are forced off when their grid columns are hidden. Index 2 is
                ' never visited because of the skip after index 1, so blnBlindSelect(2) is not
                ' read here.
                If lngLoop = 3 Then
                    If dgdStep.Columns(3).Visible = False Then
                        aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                    End If
                End If
                If lngLoop = 4 Then
                    If dgdStep.Columns(4).Visible = False Then
                        aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
                    End If
                End If
                lngIdxCtrl += 1
                If lngLoop = 1 Then
                    lngLoop += 1
                End If
            Next
        End If

        Return aryint
    End Function

    ''' <summary>
    ''' Returns one flag per command slot in the GetCommand layout. Blind-checked items get
    ''' NO_SEL_FLG and all others get SEL_FLG, the inverse of a checkbox reading. Unlike
    ''' SelectState, the program, pattern and step sections are read in every mode.
    ''' </summary>
    Public Function BlindState() As Integer()
        Dim intIdxMode As Integer 'モードコンボボックスの選択値
        Dim lngLoop As Integer
        Dim aryint(GetCommandLength() - 1) As Integer
        Dim lngIdxCtrl As Integer

        tabPattern.Focus() 'フォーカス制御

        '運転モード
        intIdxMode = mctrlValue(0).IsComboSelectedIndex
        ' Entry 0 follows its blind box in both modes, with the inverted mapping.
        If mctrlValue(0).IsBlindChecked = True Then
            aryint(0) = cSystemDef.NO_SEL_FLG
        Else
            aryint(0) = cSystemDef.SEL_FLG
        End If
        lngIdxCtrl = mctrlValue.Length
        ' Outside mode 4, the run-mode items follow their blind boxes. In mode 4, they are all set
        ' to SEL_FLG, which means not blind.
        If intIdxMode <> 4 Then
            For lngLoop = 1 To mctrlValue.Length - 1
                If mctrlValue(lngLoop).IsBlindChecked = True Then
                    aryint(lngLoop) = cSystemDef.NO_SEL_FLG
                Else
                    aryint(lngLoop) = cSystemDef.SEL_FLG
                End If
            Next
        Else
            For lngLoop = 1 To mctrlValue.Length - 1
                aryint(lngLoop) = cSystemDef.SEL_FLG
            Next
        End If
        'プログラム設定
        For lngLoop = 0 To mctrlValueProg.Length - 1
            If mctrlValueProg(lngLoop).IsBlindChecked = True Then
                aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
            Else
                aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
            End If
            lngIdxCtrl += 1
        Next
        'パターン設定
        For lngLoop = 0 To mctrlValueBlindPattProg.Length - 1
            If mctrlValueBlindPattProg(lngLoop).IsBlindChecked = True Then
                aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
            Else
                aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
            End If
            lngIdxCtrl += 1
        Next
        'ステップ設定
        For lngLoop = 0 To mMemo.gstrCmdStepProg.Length - 1
            ' Step blind state is read from row 0 of dgdBlind, one column per step command index,
            ' so that row must exist.
            If dgdBlind.Rows(0).Cells(lngLoop).Value = True Then
                aryint(lngIdxCtrl) = cSystemDef.NO_SEL_FLG
            Else
                aryint(lngIdxCtrl) = cSystemDef.SEL_FLG
            End If
            lngIdxCtrl += 1
            ' Same skip as the other step loops, so step command 2 has no slot and the count
            ' matches GetCommandLength.
            If lngLoop = 1 Then
                lngLoop += 1
            End If
        Next
        Return aryint
    End Function
#End Region

#Region " プログラムダウンロード用データ作成 "

    '----------------------------------------------------------------------
    ' <overView>
    '       パターン設定を取得
    ' </overview>
    '----------------------------------------------------------------------
    Public Function GetPattInfoSendData(Optional ByVal blnSaveFile As Boolean = False _
                                        ) As cSystemDef.PattInfo()
        Dim lngIdxPatt As Integer
        Dim strData As String
        ' One entry per pattern, indexed from 0.
        Dim sPattData(mProgramSetting.intPattNum - 1) As cSystemDef.PattInfo

        ' This parses as (index = 4) = False, that is, "mode is not 4". So data is only built in
        ' pattern mode or when saving to a file.
        If mctrlValue(0).IsComboSelectedIndex = 4 _
                                                                    = False And blnSaveFile = False Then
            Return Nothing
        End If

        tabPattern.Focus() 'フォーカス制御

        For lngIdxPatt = 0 To mProgramSetting.intPattNum - 1
            ' Each pattern carries three items (wait, run times and link pattern number), each
            ' with its command from gstrCmdPattProg(0 to 2), a select flag and a value.
            sPattData(lngIdxPatt).strCmdWait = mMemo.gstrCmdPattProg(0)
            ' The select flag follows the stored blnSelect even when saving to a file.
            sPattData(lngIdxPatt).intSelWait = IIf(mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(0), cSystemDef.SEL_FLG, cSystemDef.NO_SEL_FLG)

            ' The value is left-padded with zeros and the last five characters are kept. For
            ' example, "12" becomes "0000012" and then "00012", while a longer value such as
            ' "123456" keeps only "23456".
            strData = "00000" & mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(0)
            sPattData(lngIdxPatt).strWait = strData.Substring(strData.Length - 5, 5)

            sPattData(lngIdxPatt).strCmdRunTimes = mMemo.gstrCmdPattProg(1)
            sPattData(lngIdxPatt).intSelRunTimes = IIf(mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(1), cSystemDef.SEL_FLG, cSystemDef.NO_SEL_FLG)
            strData = "00000" & mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(1)
            sPattData(lngIdxPatt).strRunTimes = strData.Substring(strData.Length - 5, 5)

            sPattData(lngIdxPatt).strCmdLinkPattNo = mMemo.gstrCmdPattProg(2)
            sPattData(lngIdxPatt).intSelLinkPattNo = IIf(mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(2), cSystemDef.SEL_FLG, cSystemDef.NO_SEL_FLG)
            strData = "00000" & mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(2)
            sPattData(lngIdxPatt).strLinkPattNo = strData.Substring(strData.Length - 5, 5)
        Next

        Return sPattData

    End Function
    '----------------------------------------------------------------------
    ' <overView>
    '       ステップ設定のプログラムダウンロード用データを作成
    '       </overview>
    '----------------------------------------------------------------------
    Public Function GetStepSendData(Optional ByVal blnSaveFile As Boolean = False _
                                    ) As String()
        Dim lngIdxPatt As Integer
        Dim lngIdxStep As Integer
        Dim lngIdxAttr As Integer

        Dim intIdxArray As Integer
        ' The array is sized up front and trimmed to the filled count before returning.
        Dim aryStrData(96 * (mMemo.gstrCmdStepProg.Length - 1) + 6 * mMemo.gstrCmdPattProg.Length) As String

        ' Same mode test as in GetPattInfoSendData: this returns Nothing unless in pattern mode or
        ' saving.
        If mctrlValue(0).IsComboSelectedIndex = 4 _
                                                                = False And blnSaveFile = False Then
            Return Nothing
        End If

        tabPattern.Focus() 'フォーカス制御

        intIdxArray = 0

        ' Output order is pattern first, then step, then attribute.
        For lngIdxPatt = 0 To mProgramSetting.intPattNum - 1
            For lngIdxStep = 0 To mProgramSetting.intStepNum - 1
                For lngIdxAttr = 0 To mMemo.gstrCmdStepProg.Length - 1
                    ' Attributes 3 and 4 are left out entirely when their grid columns are hidden.
                    If lngIdxAttr = 3 Then
                        If dgdStep.Columns(3).Visible = False Then
                            Continue For
                        End If
                    End If
                    If lngIdxAttr = 4 Then
                        If dgdStep.Columns(4).Visible = False Then
                            Continue For
                        End If
                    End If
                    ' The step timer goes out as one item that combines minutes (1) and seconds
                    ' (2). It is built if either part is selected or when saving.
                    If lngIdxAttr = 1 Then
                        If mProgramSetting.Pattern(lngIdxPatt).SetStep(lngIdxStep).blnSelect(lngIdxAttr) _
                            Or mProgramSetting.Pattern(lngIdxPatt).SetStep(lngIdxStep).blnSelect(2) Or blnSaveFile = True Then
                            'ステップタイマー設定：分、秒の順にプログラムダウンロード用データを作成
                            aryStrData(intIdxArray) = BulidOneSendData(lngIdxPatt, lngIdxStep, lngIdxAttr)
                            intIdxArray += 1

                        End If
                        ' Moves past attribute 2 whether or not an item was built, because
                        ' BulidOneSendData already reads attribute 2 when building item 1.
                        lngIdxAttr += 1
                    Else
                        ' All other attributes are built only when selected, or always when saving
                        ' to a file.
                        If mProgramSetting.Pattern(lngIdxPatt).SetStep(lngIdxStep).blnSelect(lngIdxAttr) _
                            Or blnSaveFile = True Then
                            'ステップタイマー設定以外：指定項目のプログラムダウンロード用データを作成
                            aryStrData(intIdxArray) = BulidOneSendData(lngIdxPatt, lngIdxStep, lngIdxAttr)
                            intIdxArray += 1

                        End If
                    End If
                Next
            Next
        Next

        ' When nothing is selected, the result is Nothing rather than an empty array.
        If intIdxArray = 0 Then
            Return Nothing
        End If
        ' Trims the array to the number of items actually built.
        Array.Resize(aryStrData, intIdxArray)

        Return aryStrData
    End Function

    '----------------------------------------------------------------------
    ' <overView>
    '       プログラムダウンロード1項目分の送信文字列を作成
    '       </overview>
    '-------------------------------------------------------------------------------
    Private Function BulidOneSendData(ByVal intIdxPatt As Integer _
                                      , ByVal intIdxStep As Integer _
                                      , ByVal intIdxData As Integer _
                                      ) As String
        Dim strCommand As String
        Dim intDataValue As Integer = 0
        Dim strData As String

        ' Raw stored value for this pattern, step and attribute, where "-" marks a special
        ' setting.
        strData = mProgramSetting.Pattern(intIdxPatt).SetStep(intIdxStep).strValue(intIdxData)
        If intIdxData = 0 Then '設定温度
            If strData = "-" Then
                ' A "-" temperature is sent as the scaled lower limit minus one. For example,
                ' decSLL -20 with intDP 1 gives -200 - 1 = -201.
                intDataValue = CInt(mProgramSetting.decSLL * (10 ^ mProgramSetting.intDP) - 1)
            Else
                ' The decimal times a power of ten gives a Double, which is converted to Integer
                ' on assignment. For example, "25.5" with intDP 1 gives 255.
                intDataValue = CDec(strData) * (10 ^ mProgramSetting.intDP)
            End If
            ' Non-negative values use five digits ("00255"), and negative ones a sign plus four
            ' digits, so -201 gives "-0201", also five characters.
            If intDataValue >= 0 Then
                strData = Format(intDataValue, "00000")
            Else
                strData = Format(intDataValue, "0000")
            End If
        ElseIf intIdxData = 1 Then 'ステップタイマー（分）
            ' If either minutes or seconds is "-", the timer is sent as the endless value.
            If strData = "-" Or mProgramSetting.Pattern(intIdxPatt).SetStep(intIdxStep).strValue(2) = "-" Then
                'エンドレス設定のとき
                strData = SEND_SETTIME_ENDLESS
            Else
                ' Minutes and seconds are joined as text. For example, "1" and "30" give "130",
                ' which is padded to "00130" below.
                strData &= mProgramSetting.Pattern(intIdxPatt).SetStep(intIdxStep).strValue(2)
            End If
        End If

        ' Every item except the temperature is padded or cut to its last five characters.
        If intIdxData <> 0 Then
            strData = "00000" & strData
            strData = strData.Substring(strData.Length - 5, 5)
        End If

        ' The command is followed by the 1-based pattern and step numbers as two digits each, then
        ' five data characters. For example, pattern index 0, step index 2 and 25.5 give the
        ' command plus "0103" plus "00255".
        strCommand = mMemo.gstrCmdStepProg(intIdxData) _
                    & Format(intIdxPatt + 1, "00") _
                    & Format(intIdxStep + 1, "00") _
                    & strData

        Return strCommand
    End Function

    Public Sub SetSelectAll()

    End Sub

#End Region

#Region "   送信データ受信完了イベント "

    '----------------------------------------------------------------------
    ' <overview>
    '       パラメータ送信完
    ' </overview>
    ' <remark>
    '   受領したコマンドを判定し、コントロールの色変え等を行い
    '   データ送信完、未完了の目視ができるようにする
    ' </remark>
    '-------------------------------------------------------------------------------
    Private Sub OnGetSetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer, ByVal intErrType As Integer)
        Dim lngIdx As Integer

        ' In VB, an empty string also equals Nothing here, so an empty command exits too.
        If strCommand = Nothing Then Exit Sub '複数コマンド（復帰時のオールクリア）はここではチェックしない
        If intPattern < 1 Or intPattern > mProgramSetting.intPattNum Then Exit Sub 'パターンNo範囲外はスルー
        ' The step range is checked before the command type is known, so a pattern-setting result
        ' also needs a step number from 1 to intStepNum.
        If intStep < 1 Or intStep > mProgramSetting.intStepNum Then Exit Sub 'ステップNo範囲外はスルー

        'パターン設定コマンドチェック
        lngIdx = Array.IndexOf(mMemo.gstrCmdPattProg, strCommand)
        ' Pattern commands are matched first, so a string found in both tables is handled as a
        ' pattern setting. The table position doubles as the attribute index.
        If lngIdx >= 0 Then
            intPattern -= 1
            ' Pattern and step numbers arrive 1-based and are converted to 0-based before
            ' indexing.
            mProgramSetting.Pattern(intPattern).SetParam.intStatus(lngIdx) = intErrType
            If intPattern = mProgramSetting.intIdx_ActivePatt Then '現在のモードのコマンドなら
                mctrlValuePattProg(lngIdx).SendStatus = intErrType
            End If
            Exit Sub
        End If

        'ステップ設定コマンドチェック
        lngIdx = Array.IndexOf(mMemo.gstrCmdStepProg, strCommand)
        ' A command found in neither table is ignored.
        If lngIdx < 0 Then Exit Sub

        intPattern -= 1
        intStep -= 1
        mProgramSetting.Pattern(intPattern).SetStep(intStep).intStatus(lngIdx) = intErrType
        If lngIdx = 1 Then  'ステップタイマー1
            ' The timer command carries both minutes and seconds, so its status is copied to
            ' attribute 2 as well.
            mProgramSetting.Pattern(intPattern).SetStep(intStep).intStatus(2) = intErrType
        End If
        ' Only the active pattern's grid is recolored. Other patterns keep the new status in
        ' mProgramSetting only.
        If intPattern = mProgramSetting.intIdx_ActivePatt Then
            SetGridStepCellBackColor(intStep, lngIdx)
            If lngIdx = 1 Then
                SetGridStepCellBackColor(intStep, 2)
            End If
        End If
    End Sub
    '----------------------------------------------------------------------
    ' <overview>
    '       プログラム読込完
    ' </overview>
    ' <remark>
    '   受信したプログラムデータを設定領域に取り込み、表示を更新する
    ' </remark>
    '-------------------------------------------------------------------------------
    Private Sub OnGetProgramComplete(ByVal sPattData() As cSystemDef.PattInfo, ByVal sData(,) As cSystemDef.StepInfo)
        ' This local instance is used only for ConvBoolean below.
        Dim mclsSystemDef As New cSystemDef
        Dim lngMaxPattNum As Integer
        Dim lngMaxRow As Integer
        Dim lngIdxPatt As Integer
        Dim lngRow As Integer
        Dim lngIdxAttr As Integer
        Dim strEXP As String
        Dim strCaption As String
        Dim strData As String
        Dim dblValue As Double
        Dim ex As Exception

        ' The message text is prepared up front in the OS language for the size checks that
        ' follow.
        If gintOsLanguage = OS_LANGUAGE.JPN Then
            strEXP = "プログラムデータが不正です。" & vbCrLf _
                   & "表示の更新ができません。" & vbCrLf _
                   & Me.Name
            strCaption = "表示更新エラー"
        Else
            strEXP = "Program data is incorrect. " & vbCrLf _
                   & "Unable to update display." & vbCrLf _
                   & Me.Name
            strCaption = "Display update error"
        End If

        Try
            'パターンNo、ステップNoが不正な場合
            lngMaxPattNum = sData.GetUpperBound(0)

            If lngMaxPattNum <> mProgramSetting.intPattNum - 1 Then
                MessageBox.Show(strEXP, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            lngMaxRow = sData.GetUpperBound(1)

            If lngMaxRow <> mProgramSetting.intStepNum - 1 Then

                MessageBox.Show(strEXP, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'パターン設定
            For lngIdxPatt = 0 To mProgramSetting.intPattNum - 1

                ' Each field is overwritten only when it is numeric. CInt drops leading zeros, so
                ' "00012" is stored as "12". sPattData must have at least intPattNum entries, or
                ' the exception goes to the Catch block.
                If IsNumeric(sPattData(lngIdxPatt).strWait) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(0) = CInt(sPattData(lngIdxPatt).strWait)
                If IsNumeric(sPattData(lngIdxPatt).strRunTimes) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(1) = CInt(sPattData(lngIdxPatt).strRunTimes)
                If IsNumeric(sPattData(lngIdxPatt).strLinkPattNo) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.strValue(2) = CInt(sPattData(lngIdxPatt).strLinkPattNo)
                ' The stored select flag is the negation of ConvBoolean applied to the received
                ' flag.
                If IsNumeric(sPattData(lngIdxPatt).intSelWait) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(0) = Not mclsSystemDef.ConvBoolean(CInt(sPattData(lngIdxPatt).intSelWait))
                If IsNumeric(sPattData(lngIdxPatt).intSelRunTimes) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(1) = Not mclsSystemDef.ConvBoolean(CInt(sPattData(lngIdxPatt).intSelRunTimes))
                If IsNumeric(sPattData(lngIdxPatt).intSelLinkPattNo) Then mProgramSetting.Pattern(lngIdxPatt).SetParam.blnSelect(2) = Not mclsSystemDef.ConvBoolean(CInt(sPattData(lngIdxPatt).intSelLinkPattNo))
            Next

            For lngIdxPatt = 0 To mProgramSetting.intPattNum - 1
                For lngRow = 0 To mProgramSetting.intStepNum - 1

                    If IsNumeric(sData(lngIdxPatt, lngRow).strSetTemp) Then
                        ' Leading zeros are stripped, the value is scaled down by ValFileDP and
                        ' then shaped to ValDP decimals. For example, "00255" with ValFileDP 1
                        ' gives 25.5.
                        strData = DataExclude0(sData(lngIdxPatt, lngRow).strSetTemp)
                        dblValue = CDec(strData) * (10 ^ (0 - mclsLimitParam.ValFileDP))
                        strData = dblValue.ToString
                        mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(0) = AdjustDecimal(strData, mclsLimitParam.ValDP)

                        ' A value below decSLL is stored as "-", which BulidOneSendData turns back
                        ' into the lower limit minus one when sending.
                        If CDec(strData) < mProgramSetting.decSLL Then
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(0) = "-"
                        End If
                    End If
                    ' Timer values are loaded only while their grid columns are visible, matching
                    ' what GetStepSendData sends.
                    If dgdStep.Columns(3).Visible = True Then
                        If IsNumeric(sData(lngIdxPatt, lngRow).strTimer1) Then
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(3) = DataExclude0(sData(lngIdxPatt, lngRow).strTimer1)
                        End If
                    End If
                    If dgdStep.Columns(4).Visible = True Then
                        If IsNumeric(sData(lngIdxPatt, lngRow).strTimer2) Then
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(4) = DataExclude0(sData(lngIdxPatt, lngRow).strTimer2)
                        End If
                    End If

                    If IsNumeric(sData(lngIdxPatt, lngRow).strSetTime) Then
                        strData = sData(lngIdxPatt, lngRow).strSetTime
                        ' Both endless codes set minutes and seconds to "-".
                        If strData = RECEIVE_SETTIME_ENDLESS _
                            Or strData = SEND_SETTIME_ENDLESS Then 'エンドレス設定
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(1) = "-"
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(2) = "-"
                        Else
                            ' A numeric value shorter than five characters is treated as "00000",
                            ' giving 0 minutes and "00" seconds.
                            If strData.Length < 5 Then
                                strData = "00000"
                            End If

                            ' Character 0 is ignored, characters 1 and 2 give the minutes with
                            ' leading zeros dropped, and characters 3 and 4 give the seconds as
                            ' two digits. For example, "00130" gives "1" and "30".
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(1) = DataExclude0(strData.Substring(1, 2))
                            mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).strValue(2) = strData.Substring(3, 2)

                        End If
                    End If
                    ' After loading, every step select flag is cleared.
                    For lngIdxAttr = 0 To mMemo.gstrCmdStepProg.Length - 1
                        mProgramSetting.Pattern(lngIdxPatt).SetStep(lngRow).blnSelect(lngIdxAttr) = False
                    Next
                Next
            Next
            ' Redraws the controls from the data just stored, which only has an effect in pattern
            ' mode.
            SetParamSetting()

        Catch ex
            ' Any failure during conversion, such as an index out of range or a value that cannot
            ' be converted, is logged and shown with its message. Patterns processed before the
            ' failure keep their new values.
            Debug.WriteLine("fWndProg ctrlMain_OnGetProgramComplete Error : " & ex.Message)
            If gintOsLanguage = OS_LANGUAGE.JPN Then
                strEXP = "プログラムデータが不正です。" & vbCrLf _
                       & "表示の更新ができません。" & vbCrLf _
                       & ex.Message & vbCrLf _
                       & Me.Name
                strCaption = "表示更新エラー"
            Else
                strEXP = "Program data is incorrect. " & vbCrLf _
                       & "Unable to update display." & vbCrLf _
                       & ex.Message & vbCrLf _
                       & Me.Name
                strCaption = "Display update error"
            End If
            MessageBox.Show(strEXP, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' <overview>
    '       先頭に0の数値を除去
    '       </overview>
    '----------------------------------------------------------------------
    Private Function DataExclude0(ByVal strData As String) As String
        ' A non-numeric input gives "0". A numeric one goes through CInt, so "00012" gives "12", a
        ' decimal string is rounded to an integer, and a value outside the Integer range throws.
        If IsNumeric(strData) = False Then
            Return "0"
        Else
            Return CInt(strData).ToString
        End If
    End Function


#End Region

End Class

End Namespace
