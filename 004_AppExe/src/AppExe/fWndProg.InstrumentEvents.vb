' Keeps the form's program-mode state (mProgramSetting) and its editing controls in step with two
' event sources: the limit-parameter object mclsLimitParam and the device control mctrlMain. A
' decimal-point change rescales and reformats every stored step value before the new precision is
' recorded. Get/set errors are matched by command name against four command arrays to mark the
' matching control or blind cell. A completed send marks values SENDED, except those the device
' refused. OnParamReceivedComplete copies read-back values only into controls still in the YET
' state, and the run-mode selection decides which controls are shown and how they are stacked.
Option Strict Off
Option Explicit On


Imports SystemDef.SystemDefWrap
Imports SystemDef.SystemDefWrap.cSystemDef
Imports EditIfControl
Imports MainControl.uMainControl
Imports Trend

Namespace AppExe
Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

#Region "構造体定義"
    ''' <summary>
    ''' Programモード設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure PROGRAM_SETTING
        ''' <summary>
        ''' Written by SetLimitMessageState, which passes the same switch value to cSystemDef for
        ''' the mctrlValue controls.
        ''' </summary>
        Dim intLimitStatus As Integer
        ''' <summary>
        ''' SLL and SLH are copied from mclsLimitParam only after the step values have been rescaled
        ''' for a new decimal-point position.
        ''' </summary>
        Dim decSLL As Decimal
        Dim decSLH As Decimal
        ''' <summary>
        ''' Number of decimals in the stored step values. The rescale step needs both this old value
        ''' and the new one, so it must be updated after the loop.
        ''' </summary>
        Dim intDP As Integer
        ''' <summary>
        ''' Unit code taken from gstrUnitCD by unit index. It is compared first so that an unchanged
        ''' unit causes no refresh.
        ''' </summary>
        Dim strUnit As String
        ''' <summary>
        ''' Declared as String despite its prefix, and filled with CStr of the selected run-mode
        ''' index.
        ''' </summary>
        Dim intIdx_ActiveMode As String
        Dim intIdx_ActivePatt As Integer
        ''' <summary>
        ''' intPattNum and intStepNum bound every loop over Pattern and SetStep, so those arrays
        ''' must hold at least that many elements.
        ''' </summary>
        Dim intPattNum As Integer
        Dim intStepNum As Integer
        ''' <summary>
        ''' Both arrays are indexed by position in gstrCmdStepProg. That lets an error for a step
        ''' command be mapped straight to its blind flag and status.
        ''' </summary>
        Dim blnBlindSelect() As Boolean
        Dim intBlindStatus() As Integer
        Dim Pattern() As PROGRAM_PATTERN
    End Structure
    ''' <summary>
    ''' パターン
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure PROGRAM_PATTERN
        ''' <summary>
        ''' Indexed by step number from 0 to intStepNum - 1.
        ''' </summary>
        Dim SetStep() As PROGRAM_STEP
        Dim SetParam As PROGRAM_COMMON
    End Structure
    ''' <summary>
    ''' ステップ
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure PROGRAM_STEP
        ''' <summary>
        ''' strValue(0) holds the step's numeric value as text, or "-" for an empty step that
        ''' rescaling skips. blnSelect and intStatus are indexed by position in gstrCmdStepProg.
        ''' </summary>
        Dim strValue() As String
        Dim blnSelect() As Boolean
        Dim intStatus() As Integer
    End Structure
    ''' <summary>
    ''' パターン/ステップ設定値
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure PROGRAM_COMMON
        Dim strValue() As String
        Dim blnSelect() As Boolean
        Dim blnBlind() As Boolean
        Dim intStatus() As Integer
    End Structure
#End Region

#Region "変数定義"

#End Region

#Region "モジュール変数定義"

    ''' <summary>
    ''' Indexes of the run-mode combo. IDX_PROGRAM switches the form to the program group box, and 0
    ''' to 3 choose which of mctrlValue(1) to (5) are shown.
    ''' </summary>
    Public Enum RUNMODE
        IDX_STANDAND = 0
        IDX_AUTOSTART = 1
        IDX_AUTOEND = 2
        IDX_AUTOBOTH = 3
        IDX_PROGRAM = 4
    End Enum
#End Region

#Region " Limit Param イベント定義 "
    ''' <summary>
    ''' 小数点位置変更
    ''' </summary>
    ''' <param name="decValDP">小数点位置</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnValDPChanged( _
                        ByVal decValDP As Integer _
                                            ) Handles mclsLimitParam.OnValDPChanged
        ' Changes raised while the form is initializing are ignored, and so is a change to the
        ' precision already stored, which would otherwise rescale the values a second time.
        If mblnInitialize = True Then Exit Sub
        If mProgramSetting.intDP = decValDP Then Exit Sub

        Dim clsSystemDef As New cSystemDef

        ' Controls 1 and 5 are the values that OnParamReceivedComplete scales by ValFileDP, so
        ' only they receive the new limit parameters.
        mctrlValue(1).LimitParam = mclsLimitParam.GetLimitParam(2, 1, -1)
        mctrlValue(5).LimitParam = mclsLimitParam.GetLimitParam(2, 5, -1)

        Dim decTemp As Decimal

        For intPattIdx As Integer = 0 To mProgramSetting.intPattNum - 1
            For intStepIdx As Integer = 0 To mProgramSetting.intStepNum - 1
                ' "-" marks an unset step and is not numeric, so it is left untouched.
                If mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).strValue(0) = "-" Then Continue For
                ' With Option Strict Off, the text is converted to Decimal implicitly. Any other
                ' non-numeric text would throw here.
                decTemp = mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).strValue(0)
                '固定小数点の場合のみ数値の位置を変更する
                If mclsLimitParam.IsInpType(-1) = 0 Then
                    ' In this branch the digits are kept as they are. Only a change from 1 decimal
                    ' to 0 passes the value through MathFix before it is formatted again.
                    If mProgramSetting.intDP = 1 And decValDP = 0 Then
                        decTemp = clsSystemDef.MathFix(decTemp)
                    End If
                Else
                    ' The digits shift by the difference in precision. For example, 12.3 going
                    ' from DP 1 to DP 0 gives 12.3 × 10^1 = 123, and 123 going from DP 0 to DP 2
                    ' gives 1.23. The power is a Double, which is converted back to Decimal.
                    decTemp = decTemp * 10 ^ (mProgramSetting.intDP - decValDP)
                End If
                ' AdjustDecimal receives the new precision, so every non-placeholder value is
                ' stored with decValDP decimals.
                mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).strValue(0) = AdjustDecimal(decTemp.ToString(), decValDP)
            Next
        Next
        ' Updated only after the loop, because the exponent above depends on the old precision for
        ' every value.
        mProgramSetting.intDP = decValDP
        mProgramSetting.decSLL = mclsLimitParam.ValSLL
        mProgramSetting.decSLH = mclsLimitParam.ValSLH
        ' The range limits are refreshed before SetTextTempRange runs, so it sees the new SLL/SLH
        ' and precision together.
        SetTextTempRange()

        'パターン/ステップ設定情報を更新する
        SetParamSetting()
    End Sub
    ''' <summary>
    ''' リミットパラメータ（SLL/SHL、入力表示単位、単位）変更
    ''' </summary>
    ''' <param name="intValINP">入力表示単位</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnValINPChanged(ByVal intValINP As Integer) Handles mclsLimitParam.OnValINPChanged
        ' The INP, SLH and SLL handlers all ignore their argument and take the same path,
        ' OnValSLL_SLHChanged(True).
        OnValSLL_SLHChanged(True)
    End Sub
    ''' <summary>
    ''' リミットパラメータ（SLL/SHL、入力表示単位、単位）変更
    ''' </summary>
    ''' <param name="decValSLH">SHL</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnValSLHChanged(ByVal decValSLH As Decimal) Handles mclsLimitParam.OnValSLHChanged
        OnValSLL_SLHChanged(True)
    End Sub
    ''' <summary>
    ''' リミットパラメータ（SLL/SHL、入力表示単位、単位）変更
    ''' </summary>
    ''' <param name="decValSLL">SLL</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnValSLLChanged(ByVal decValSLL As Decimal) Handles mclsLimitParam.OnValSLLChanged
        OnValSLL_SLHChanged(True)
    End Sub
    ''' <summary>
    ''' リミットパラメータ（SLL/SHL、入力表示単位、単位）変更
    ''' </summary>
    ''' <param name="intUnitIdx">単位</param>
    ''' <remarks></remarks>
    Private Sub mclsLimitParam_OnUnitChanged(ByVal intUnitIdx As Integer) Handles mclsLimitParam.OnUnitChanged
        ' As with the decimal-point handler, events raised during initialization or events that
        ' repeat the current unit do nothing.
        If mblnInitialize = True Then Exit Sub

        If mProgramSetting.strUnit = gstrUnitCD(intUnitIdx) Then Exit Sub

        mProgramSetting.strUnit = gstrUnitCD(intUnitIdx)
        SetTextTempRange()
    End Sub
#End Region

#Region " mctrlMain CommonEvent イベント定義 "
    ''' <summary>
    ''' The Do ... Loop acts as a block that can be left early, and the final Exit Do keeps it to
    ''' one pass. The command name is tried against the run-mode, program, pattern-program and
    ''' step-program arrays in that order, and the first match wins. Its index is the index of the
    ''' matching control or blind entry. An unknown command changes nothing.
    ''' </summary>
    Private Sub mctrlMain_OnGetParamError(ByVal strCommand As String) Handles mctrlMain.OnGetParamError
        Dim intIdx As Integer

        Do
            intIdx = Array.IndexOf(gstrCmdRunMode, strCommand)
            If intIdx >= 0 Then
                mctrlValue(intIdx).SendStatus = SEND_STATUS.ERR_GET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdProg, strCommand)
            If intIdx >= 0 Then
                mctrlValueProg(intIdx).SendStatus = SEND_STATUS.ERR_GET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdPattProg, strCommand)
            If intIdx >= 0 Then
                mctrlValueBlindPattProg(intIdx).SendStatus = SEND_STATUS.ERR_GET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdStepProg, strCommand)
            If intIdx >= 0 Then
                ' Step-program commands have no single control, so the status is stored and the
                ' blind grid cell is recoloured from it.
                mProgramSetting.intBlindStatus(intIdx) = SEND_STATUS.ERR_GET
                Call SetGridBlindCellBackColor(intIdx)
                Exit Do
            End If
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Same lookup as OnGetParamError, but it marks ERR_SET. A value refused on send stays marked
    ''' through the SENDED pass in mctrlMain_OnSetProgramComplete.
    ''' </summary>
    Private Sub mctrlMain_OnSetParamError(ByVal strCommand As String) Handles mctrlMain.OnSetParamError
        Dim intIdx As Integer

        Do
            intIdx = Array.IndexOf(gstrCmdRunMode, strCommand)
            If intIdx >= 0 Then
                mctrlValue(intIdx).SendStatus = SEND_STATUS.ERR_SET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdProg, strCommand)
            If intIdx >= 0 Then
                mctrlValueProg(intIdx).SendStatus = SEND_STATUS.ERR_SET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdPattProg, strCommand)
            If intIdx >= 0 Then
                mctrlValueBlindPattProg(intIdx).SendStatus = SEND_STATUS.ERR_SET
                Exit Do
            End If
            intIdx = Array.IndexOf(gstrCmdStepProg, strCommand)
            If intIdx >= 0 Then
                mProgramSetting.intBlindStatus(intIdx) = SEND_STATUS.ERR_SET
                Call SetGridBlindCellBackColor(intIdx)
                Exit Do
            End If
            Exit Do
        Loop
    End Sub
    Private Sub mctrlMain_OnGetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer) Handles mctrlMain.OnGetProgramError
        ' Program errors also carry the pattern and step. One shared handler serves get and set,
        ' and the status passed in tells them apart.
        Call OnGetSetProgramError(strCommand, intPattern, intStep, SEND_STATUS.ERR_GET)
    End Sub
    Private Sub mctrlMain_OnSetProgramError(ByVal strCommand As String, ByVal intPattern As Integer, ByVal intStep As Integer) Handles mctrlMain.OnSetProgramError
        Call OnGetSetProgramError(strCommand, intPattern, intStep, SEND_STATUS.ERR_SET)
    End Sub
    Private Sub mctrlMain_OnGetProgramComplete(ByVal udtPattData() As PattInfo, ByVal udtData(,) As StepInfo) Handles mctrlMain.OnGetProgramComplete
        Call OnGetProgramComplete(udtPattData, udtData)
    End Sub
    Private Sub mctrlMain_OnSetProgramComplete() Handles mctrlMain.OnSetProgramComplete
        Dim intCmdIdx As Integer
        Dim intPattIdx As Integer
        Dim intBlindIdx As Integer
        Dim intStepIdx As Integer

        ' After a successful send, every step blind flag and every step value is deselected and
        ' marked SENDED, but for those the device refused, which stay red. Each of these arrays
        ' must hold at least gstrCmdStepProg.Length elements.
        For intBlindIdx = 0 To gstrCmdStepProg.Length - 1
            mProgramSetting.blnBlindSelect(intBlindIdx) = False
            If mProgramSetting.intBlindStatus(intBlindIdx) <> SEND_STATUS.ERR_SET Then mProgramSetting.intBlindStatus(intBlindIdx) = SEND_STATUS.SENDED
            Call SetGridBlindCellBackColor(intBlindIdx)
        Next
        ' Every pattern and step is walked, not just the displayed one, so stored statuses stay
        ' correct when another pattern is shown later.
        For intPattIdx = 0 To mProgramSetting.intPattNum - 1
            For intStepIdx = 0 To mProgramSetting.intStepNum - 1
                For intCmdIdx = 0 To gstrCmdStepProg.Length - 1
                    mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).blnSelect(intCmdIdx) = False
                    If mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).intStatus(intCmdIdx) <> SEND_STATUS.ERR_SET Then mProgramSetting.Pattern(intPattIdx).SetStep(intStepIdx).intStatus(intCmdIdx) = SEND_STATUS.SENDED
                Next
            Next
        Next
        ' The step grid is recoloured per step and command, without a pattern index.
        For intStepIdx = 0 To mProgramSetting.intStepNum - 1
            For intCmdIdx = 0 To gstrCmdStepProg.Length - 1
                Call SetGridStepCellBackColor(intStepIdx, intCmdIdx)
            Next
        Next
        ' Mono does not repaint a cell whose style colour changes.
        dgdStep.Invalidate()
    End Sub
#End Region

#Region " プロパティ定義 "
    ''' <summary>
    ''' Stores the switch after handing it to cSystemDef, so the setting keeps the last state
    ''' applied to the value controls.
    ''' </summary>
    Public Sub SetLimitMessageState(ByVal intSW As Integer)
        Dim clsSystemDef As New cSystemDef
        clsSystemDef.SetLimitMessageState(mctrlValue, intSW)
        mProgramSetting.intLimitStatus = intSW
    End Sub
#End Region

#Region " 関数定義 "
    ''' <summary>
    ''' strData, intBlind and intExec are parallel arrays, indexed by the position that
    ''' mctrlMain.IsSendCommandIndex returns for each command name. A control whose SendStatus is no
    ''' longer YET is skipped, so read-back data never overwrites a value the user has sent or that
    ''' failed. A nonzero intExec entry means the control is not selected.
    ''' </summary>
    Public Sub OnParamReceivedComplete(ByVal strData() As String, ByVal intBlind() As Integer, ByVal intExec() As Integer)
        Dim clsSystemDef As New cSystemDef
        Dim intIdx As Integer
        Try
            If mctrlValue(0).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(0))
                ' IsNumeric guards the conversion. Non-numeric data leaves the value as it was,
                ' while the blind and select flags are still applied.
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValue(0).IsComboValue = CInt(strData(intIdx))
                End If
                mctrlValue(0).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(0).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValue(1).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(1))
                If IsNumeric(strData(intIdx)) = True Then
                    ' The device value is an integer scaled by the file's decimal places. For
                    ' example, 1234 with ValFileDP 2 gives 1234 × 10^-2 = 12.34.
                    mctrlValue(1).IsNumericValue = CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP)
                End If
                mctrlValue(1).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(1).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValue(2).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(2))
                If IsNumeric(strData(intIdx)) = True Then
                    ' The value packs two fields as a number in hundreds. For example, 1530 gives
                    ' 1530 \ 100 = 15 for the first combo and 1530 Mod 100 = 30 for the second.
                    mctrlValue(2).IsComboValue(0) = CInt(strData(intIdx)) \ 100
                    mctrlValue(2).IsComboValue(1) = CInt(strData(intIdx)) Mod 100
                End If
                mctrlValue(2).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(2).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValue(3).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(3))
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValue(3).IsComboValue(0) = CInt(strData(intIdx)) \ 100
                    mctrlValue(3).IsComboValue(1) = CInt(strData(intIdx)) Mod 100
                End If
                mctrlValue(3).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(3).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValue(4).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(4))
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValue(4).IsNumericValue = CInt(strData(intIdx))
                End If
                mctrlValue(4).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(4).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValue(5).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdRunMode(5))
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValue(5).IsNumericValue = CInt(strData(intIdx)) * (10 ^ -mclsLimitParam.ValFileDP)
                End If
                mctrlValue(5).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValue(5).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If

            If mctrlValueProg(0).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdProg(0))
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValueProg(0).IsNumericValue = CInt(strData(intIdx))
                End If
                mctrlValueProg(0).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueProg(0).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValueProg(1).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdProg(1))
                If IsNumeric(strData(intIdx)) = True Then
                    mctrlValueProg(1).IsNumericValue = CInt(strData(intIdx))
                End If
                mctrlValueProg(1).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueProg(1).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            ' This control is also skipped while hidden, so its read-back value is not applied
            ' when it is not shown.
            If mctrlValueProg(2).SendStatus <> SEND_STATUS.YET Or mctrlValueProg(2).Visible = False Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdProg(2))
                If IsNumeric(strData(intIdx)) = True Then
                    ' Packed like mctrlValue(2) and (3), but written as text with the low field
                    ' zero-padded. For example, 905 gives "9" and "05".
                    mctrlValueProg(2).IsComboValueAllString(0) = (CInt(strData(intIdx)) \ 100).ToString
                    mctrlValueProg(2).IsComboValueAllString(1) = Format(CInt(strData(intIdx)) Mod 100, "00")
                End If
                mctrlValueProg(2).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueProg(2).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If

            ' The pattern blind controls carry no value, so only their blind and select flags come
            ' from the device.
            If mctrlValueBlindPattProg(0).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdPattProg(0))
                mctrlValueBlindPattProg(0).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueBlindPattProg(0).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValueBlindPattProg(1).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdPattProg(1))
                mctrlValueBlindPattProg(1).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueBlindPattProg(1).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If
            If mctrlValueBlindPattProg(2).SendStatus <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdPattProg(2))
                mctrlValueBlindPattProg(2).IsBlindChecked = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mctrlValueBlindPattProg(2).IsSelectChecked = Not clsSystemDef.ConvBoolean(intExec(intIdx))
            End If

            If mProgramSetting.intBlindStatus(0) <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdStepProg(0))
                ' The step blind flag lives in row 0 of dgdBlind, one cell per gstrCmdStepProg
                ' index. The selection is kept in mProgramSetting and shown by recolouring the
                ' cell.
                dgdBlind.Rows(0).Cells(0).Value = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mProgramSetting.blnBlindSelect(0) = Not clsSystemDef.ConvBoolean(intExec(intIdx))
                SetGridBlindCellBackColor(0)
            End If
            ' Entries 3 and 4 are skipped when their step column is hidden, matching the Visible
            ' check on mctrlValueProg(2).
            If mProgramSetting.intBlindStatus(3) <> SEND_STATUS.YET Or dgdStep.Columns(3).Visible = False Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdStepProg(3))
                dgdBlind.Rows(0).Cells(3).Value = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mProgramSetting.blnBlindSelect(3) = Not clsSystemDef.ConvBoolean(intExec(intIdx))
                SetGridBlindCellBackColor(3)
            End If
            If mProgramSetting.intBlindStatus(4) <> SEND_STATUS.YET Or dgdStep.Columns(4).Visible = False Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdStepProg(4))
                dgdBlind.Rows(0).Cells(4).Value = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mProgramSetting.blnBlindSelect(4) = Not clsSystemDef.ConvBoolean(intExec(intIdx))
                SetGridBlindCellBackColor(4)
            End If
            If mProgramSetting.intBlindStatus(1) <> SEND_STATUS.YET Then
            Else
                intIdx = mctrlMain.IsSendCommandIndex(gstrCmdStepProg(1))
                dgdBlind.Rows(0).Cells(1).Value = clsSystemDef.ConvBoolean(intBlind(intIdx))
                mProgramSetting.blnBlindSelect(1) = Not clsSystemDef.ConvBoolean(intExec(intIdx))
                SetGridBlindCellBackColor(1)
            End If
        Catch ex As Exception
            ' Any exception, such as a CInt overflow on a very large numeric field, stops the
            ' remaining updates. Controls already updated keep their new values, and a message in
            ' the OS language is shown.
            Trace.WriteLine("fWndProg ctrlMain_OnParamReceivedComplete Error : " & ex.Message)
            Dim strMsg As String
            Dim strTitle As String
            If (gintOsLanguage = OS_LANGUAGE.JPN) Then
                strMsg = "設定データが不正です。" + vbCrLf + _
                         "表示の更新ができません。" + vbCrLf + _
                         ex.Message + vbCrLf + _
                         Me.Name
                strTitle = "表示更新エラー"
            Else
                strMsg = "Configured data is incorrect. " + vbCrLf + _
                         "Display not updatable." + vbCrLf + _
                         ex.Message + vbCrLf + _
                         Me.Name
                strTitle = "Display update error"
            End If
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' RunMode 1～3 変更時、2～4・5・6～9を表示する制御を行う。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunMode_SelectedIndexChanged()
        Dim intRunModeNo As Integer

        ' A negative index means nothing is selected, so the visible layout is left unchanged.
        intRunModeNo = mctrlValue(0).IsComboSelectedIndex
        '初期化
        If intRunModeNo < 0 Then Exit Sub
        mProgramSetting.intIdx_ActiveMode = CStr(intRunModeNo)
        ' Program mode swaps the group boxes and refreshes the pattern/step settings; the other
        ' modes reshow the mode box with a subset of value controls.
        If intRunModeNo = RUNMODE.IDX_PROGRAM Then
            gBoxProgram.Visible = True
            gBoxMode.Visible = False
            Call SetParamSetting()
            tabPattern.Focus()
            mctrlValue(0).Focus()
        Else
            gBoxProgram.Visible = False
            gBoxMode.Visible = True
            mctrlValue(1).Focus()
            mctrlValue(0).Focus()
            ' mctrlValue(1) is shown in every mode, control 2 in the Auto_Start modes, and
            ' controls 3 to 5 in the Auto_End modes. Auto_Both is the union of both.
            Select Case intRunModeNo
                Case 0 'Standard
                    mctrlValue(1).ControlVisible = True
                    mctrlValue(2).ControlVisible = False
                    mctrlValue(3).ControlVisible = False
                    mctrlValue(4).ControlVisible = False
                    mctrlValue(5).ControlVisible = False
                Case 1 'Auto_Start
                    mctrlValue(1).ControlVisible = True
                    mctrlValue(2).ControlVisible = True
                    mctrlValue(3).ControlVisible = False
                    mctrlValue(4).ControlVisible = False
                    mctrlValue(5).ControlVisible = False
                Case 2 'Auto_End
                    mctrlValue(1).ControlVisible = True
                    mctrlValue(2).ControlVisible = False
                    mctrlValue(3).ControlVisible = True
                    mctrlValue(4).ControlVisible = True
                    mctrlValue(5).ControlVisible = True
                Case 3 'Auto_Both
                    mctrlValue(1).ControlVisible = True
                    mctrlValue(2).ControlVisible = True
                    mctrlValue(3).ControlVisible = True
                    mctrlValue(4).ControlVisible = True
                    mctrlValue(5).ControlVisible = True
            End Select

            'COntrolに応じた画面表示を行う
            Call EditIfVisebled(mctrlValue)
            ' The settings refresh runs after the layout, for both branches.
            Call SetParamSetting()
        End If
    End Sub

    ''' <summary>
    ''' DispFuncでhideになっているコントロールの隙間を詰める
    ''' </summary>
    ''' <param name="udtObject"></param>
    ''' <remarks></remarks>
    Public Sub EditIfVisebled(ByVal udtObject() As uEditIfControl)
        ' Stacks the controls at indexes 1 to 5 whose ControlVisible is set, starting at control
        ' 1's current location and adding each height plus a 16-pixel gap. For example, a 30-pixel
        ' control at Y = 10 puts the next one at Y = 56. Hidden controls get Visible = False and
        ' take up no space. Index 0 is never moved, and the array needs at least six elements.
        Dim intIdx As Integer
        '設定値が無ければ固定値をセットする
        Dim intGap As Integer = 16
        Dim intTo As Integer = 24
        Dim pLocate As Point = udtObject(1).Location
        For intIdx = 1 To 5
            If udtObject(intIdx).ControlVisible = True Then
                udtObject(intIdx).Visible = True
                udtObject(intIdx).Location = pLocate
                ' The initial value of 24 is always replaced by the control's own height before it
                ' is used in the offset.
                intTo = udtObject(intIdx).Height
                pLocate.Y += intGap + intTo
            Else
                udtObject(intIdx).Visible = False
            End If
        Next
    End Sub
#End Region

End Class
End Namespace
