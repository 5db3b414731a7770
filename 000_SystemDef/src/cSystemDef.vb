' SystemDef -- the shared definitions of the instrument program (enums, structures, helpers).
' Project: SystemDef.vbproj, RootNamespace "SystemDef", AssemblyName "SystemDef", no project references
' (EditIfControl, MainControl, Rs232cControl, Trend and AppExe all reference SystemDef, so SystemDef
' must not reference any of them).
Option Strict On
Option Explicit On

Namespace SystemDefWrap

    ' ======================================================================================
    ' Namespace-level types. They are used unqualified from files that import only
    ' "SystemDef.SystemDefWrap" (not "...cSystemDef"), so they cannot be nested in cSystemDef.
    ' ======================================================================================

    ''' <summary>Second OS_LANGUAGE, seen only by 005_Trend/src/fWndTrend.Events.vb (OS_LANG_JPN).
    ''' Compared there with TransToTrendInfo.intOsLanguage, whose Japanese value is 0.</summary>
    Public Enum OS_LANGUAGE As Integer
        OS_LANG_JPN = 0
    End Enum

    ''' <summary>intSet argument of AppExe.cLimitParam.GetLimitParam (callers pass literals 2, 3, 4).</summary>
    Public Enum GroupID_Type As Integer
        GroupID_MODEBUS = 2    ' program page limits (GetProgLimitParam)
        GroupID_SET01 = 3      ' SEt01 page limits
        GroupID_SET02 = 4      ' SEt02 page limits
    End Enum

    ''' <summary>fWndProg.Display.vb passes POSITIVE_NUM as intSet; it must select the program limits.</summary>
    Public Enum LIMIT_PARAM_KIND As Integer
        POSITIVE_NUM = 2       ' = GroupID_Type.GroupID_MODEBUS
    End Enum

    ''' <summary>intCmdIndex values for the program page: IDX_OFFSET (100) + program control index,
    ''' IDX_OFFSETPATT (200) + pattern control index (cases 100,101,200,201,202 of GetProgLimitParam).</summary>
    Public Enum CTRL_SELECT As Integer
        PROGRAM_SPEED = 100    ' mctrlValueProg(0)  "PAtt"  pattern No.        1..6
        PROG_Z_STEP = 101      ' mctrlValueProg(1)  "rPM"   link run times     1..99
        PATTERN_NO = 200       ' mctrlValuePattProg(0) " W" wait setting      0..4
        START_STEP_NO = 201    ' mctrlValuePattProg(1) "rP_n" run times       1..99
        END_STEP_NO = 202      ' mctrlValuePattProg(2) "rPPn" link pattern No. 0..6
    End Enum

    ''' <summary>intCmdIndex values of the SEt01 group (fWndSEt01 passes 1 and 4).</summary>
    Public Enum SetData01_PAT As Integer
        intGetCmdIndex_SLH = 1 ' " SS" SV start temperature: SLL..SLH
        intGetCmdIndex_PM1 = 4 ' "PVS" PV compensation: +-999(.9)
    End Enum

    ''' <summary>intCmdIndex values of the SEt02 group (fWndSEt02 passes 0, 2, 4, 6).</summary>
    Public Enum SetData02_PAT As Integer
        intGetCmdIndex_MH1 = 0 ' "WZ1"; 2, 4, 6 are matched as literals
    End Enum

    ''' <summary>Compared with MainControl.uMainControl.MainStatus (CInt of MAIN_STATE, Idle = 0).</summary>
    Public Enum eMainStatus As Integer
        None = 0
    End Enum

    ' ======================================================================================
    ' The class. Instantiated with "New cSystemDef" everywhere; its nested types are used as
    ' cSystemDef.X or unqualified through "Imports SystemDef.SystemDefWrap.cSystemDef".
    ' ======================================================================================
    Public Class cSystemDef

        ''' <summary>Select / shown flag (exec state 1 = send, blind 1 = show, PattInfo.intSel* 1 = send).</summary>
        Public Const SEL_FLG As Integer = 1
        ''' <summary>Not selected / hidden.</summary>
        Public Const NO_SEL_FLG As Integer = 0

        ''' <summary>UI language. AppExe passes its own mMemo.OS_LANGUAGE (JPN = 0, ENG = 1) into
        ''' properties of this type, so every Japanese alias must be 0.</summary>
        Public Enum OS_LANGUAGE As Integer
            JPN = 0                ' designers of fMdiMain, fWndSEt01
            OS_JP = 0              ' MainControl
            OS_JPN = 0             ' Rs232cControl
            Japanese_Language = 0  ' EditIfControl
            LANGUAGE_JAPANESE = 0  ' Trend mTrendMemo
            FC_JA_JP = 0           ' Trend fWndErrorMsg
            JAPANESE = 0           ' Trend fWndTrend.Drawing
            enCountry_US = 1       ' designer of fWndProg (overwritten at run time)
        End Enum

        ''' <summary>Pending run request inside the trend loop (Trend sets RunStartStopStatus = 1 / 2).</summary>
        Public Enum RUN_STATUS As Integer
            NON_SET = 0
            RUN = 1
            [STOP] = 2
        End Enum

        ''' <summary>Value stored in COM_SETTINGS.intBcc (1 = frames carry a BCC byte).</summary>
        Public Enum EnumCommunicationMode As Integer
            Without = 0
            [With] = 1
        End Enum

        ''' <summary>Send/receive status of an item. 0 none (white/yellow), 1 write error (red), 2 read
        ''' error or sent (lime, the pages' "(G)Read Error"); same numbers as fWndProg.GridEvents
        ''' SetGrid*CellBackColor and uEditIfControl.SendStatus.</summary>
        Public Enum SEND_STATUS As Integer
            Send_NG = 0            ' returned by uEditIfControl.SendStatus for the default colour
            YET = 0
            NONE = 0
            NORMAL = 0
            ST_NO_ASSIGNMENT = 0
            OK = 0
            Login_NG = 1           ' red
            ERR_SET = 1
            ERROR_SET = 1
            SETERROR = 1
            SEND_ERROR = 1
            Send_OK = 2            ' lime
            ERR_GET = 2
            ERROR_GET = 2
            GETERROR = 2
            RECEIVE_ERROR = 2
            SENDED = 2             ' a program item written
        End Enum

        ''' <summary>Lamp state (no numeric evidence except LAMP_OFF being the designer default).</summary>
        Public Enum LAMP_STATUS As Integer
            OFF = 0
            LAMP_OFF = 0
            Green = 1
            LAMP_ON = 1
            Red = 2
            LAMP_BLINK = 2
            White = 3
            Black = 4
        End Enum

        ''' <summary>Second argument of SetLimitMessageState (uEditIfControl.LimitMessage: 1 shows the range dialog).</summary>
        Public Enum LIMIT_MESSAGE As Integer
            NON_MESSAGE = 0
        End Enum

        ''' <summary>Type of AppExe.mMemo.gintWorkType; no member is used.</summary>
        Public Enum WORK_TYPE As Integer
            NONE = 0               ' placeholder (an Enum needs one member)
        End Enum

        ''' <summary>Serial settings. Serializable: designers store it in .resx.</summary>
        <Serializable()>
        Public Structure COM_SETTINGS
            Public intPortNo As Integer        ' n of "COMn"
            Public intBaudrate As Integer      ' e.g. 9600
            Public intDataLen As Integer       ' 7 / 8
            Public strParity As String         ' "N" "E" "O" "S" "M"
            Public intStopBit As Integer       ' 1 / 2 (cast to IO.Ports.StopBits)
            Public intBcc As Integer           ' EnumCommunicationMode: 0 without, 1 with
            Public intMaxRetry As Integer      ' resend count
            Public intRetryInterval As Integer ' ms (timer interval)
            Public intTimeOut As Integer       ' ms (timer interval)
            Public intAddr As Integer          ' device address 1..99
        End Structure

        ''' <summary>Limits for a NumericUpDown (uEditIfControl.LimitParam).</summary>
        Public Structure LIMIT_PARAM
            Public decMax As Decimal
            Public decMin As Decimal
            Public decIncriment As Decimal
            Public intDecimalPlaces As Integer
        End Structure

        ''' <summary>One trend channel, filled by uMainControl.DoGetTrend.</summary>
        Public Structure TrendInfo
            Public intAddr As Integer
            Public strType As String
            Public intValDP As Integer
        End Structure

        ''' <summary>Per-pattern program settings (commands "  W", "RPN", "RPP").</summary>
        Public Structure PattInfo
            Public strCmdWait As String
            Public strWait As String
            Public intSelWait As Integer
            Public strCmdRunTimes As String
            Public strRunTimes As String
            Public intSelRunTimes As Integer
            Public strCmdLinkPattNo As String
            Public strLinkPattNo As String
            Public intSelLinkPattNo As Integer
        End Structure

        ''' <summary>Per-step program data (commands SSV, STI, TS1, TS2), five-character device strings.</summary>
        Public Structure StepInfo
            Public strSetTemp As String
            Public strSetTime As String
            Public strTimer1 As String
            Public strTimer2 As String
        End Structure

        ''' <summary>Check state of the sub-items of one function menu entry (1 checked, 0 not).</summary>
        Public Structure MenuState
            Public intChecked() As Integer
        End Structure

        ''' <summary>Snapshot of one uEditIfControl row (fWndSEt01.ComboInfo).</summary>
        Public Structure COMBO_INFO
            Public strCommand As String
            Public strCaption As String
            Public intComboCount As Integer
            Public strItems1() As String
            Public strItems2() As String
            Public strItems3() As String
            Public strItems4() As String
            Public intSelectedIndex() As Integer
            Public decNUDValue As Decimal
            Public nudLimit As LIMIT_PARAM
        End Structure

        ''' <summary>Settings handed from AppExe to the trend window.</summary>
        Public Structure TransToTrendInfo
            Public intOsLanguage As OS_LANGUAGE     ' 0 Japanese, 1 English (Integer would also compile)
            Public strVersion As String
            Public strOsDecimalSymbol As String
            Public strOSCsvSeparator As String
            Public blnTrendAutoSave As Boolean
            Public intTrendAutoSaveInterval As Integer ' minutes
        End Structure

        ''' <summary>Steps per pattern for a given pattern count; must give 16 for 6 (96 steps in all).</summary>
        Public Function GetStepNumOfOnePattern(ByVal intPatternNum As Integer) As Integer
            If intPatternNum < 1 Then Return 0
            Return 96 \ intPatternNum
        End Function

        ''' <summary>Flag -> check box. 0 (NO_SEL_FLG, hidden) gives True, 1 gives False; this is the
        ''' mapping that keeps read/write and save/load round trips stable.</summary>
        Public Function ConvBoolean(ByVal intValue As Integer) As Boolean
            Return (intValue = NO_SEL_FLG)
        End Function

        ''' <summary>Inverse of ConvBoolean: True gives 0, False gives 1.</summary>
        Public Function ConvInteger(ByVal blnValue As Boolean) As Integer
            If blnValue Then Return NO_SEL_FLG
            Return SEL_FLG
        End Function

        ''' <summary>Full-width (zenkaku) characters to half-width.</summary>
        Public Function ConvNarrow(ByVal strValue As String) As String
            If String.IsNullOrEmpty(strValue) Then Return strValue
            Return Microsoft.VisualBasic.StrConv(strValue, Microsoft.VisualBasic.VbStrConv.Narrow, &H411)
        End Function

        ''' <summary>Drops the fraction (truncation toward zero), e.g. 12.7 -> 12, -3.5 -> -3.</summary>
        Public Function MathFix(ByVal decValue As Decimal) As Decimal
            Return Decimal.Truncate(decValue)
        End Function

        ''' <summary>Number at the end of a control name: "ctrlValue03" -> 3 (-1 if none).</summary>
        Public Function IsContorlNo(ByVal strName As String) As Integer
            Dim strNo As String = strName.Substring(strName.Length - 2)
            Dim intNo As Integer
            If Integer.TryParse(strNo, intNo) Then Return intNo
            Return -1
        End Function

        ''' <summary>1 if serial port "COM" &amp; intPortNo exists on this machine (or in the working folder), else 0.</summary>
        Public Function CheckCommNo(ByVal intPortNo As Integer) As Integer
            Dim strName As String = "COM" & intPortNo.ToString()
            ' Under Mono the port is opened as this path in the working folder (e.g. a link to a tty).
            If System.IO.File.Exists(strName) Then Return 1
            For Each strPort As String In System.IO.Ports.SerialPort.GetPortNames()
                If String.Compare(strPort, strName, StringComparison.OrdinalIgnoreCase) = 0 Then Return 1
            Next
            Return 0
        End Function

        ''' <summary>Sets LimitMessage = intSW on every control of the array (callers pass
        ''' EditIfControl.uEditIfControl()). Typed as IEnumerable and done by reflection because
        ''' SystemDef cannot reference EditIfControl (EditIfControl references SystemDef).</summary>
        Public Sub SetLimitMessageState(ByVal ctrlValue As System.Collections.IEnumerable, ByVal intSW As Integer)
            For Each objCtrl As Object In ctrlValue
                objCtrl.GetType().GetProperty("LimitMessage").SetValue(objCtrl, intSW, Nothing)
            Next
        End Sub

    End Class

End Namespace

