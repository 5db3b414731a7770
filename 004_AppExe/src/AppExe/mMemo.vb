' Shared definitions for the whole application: enums for form, input, output, protocol and
' language choices, fixed limits, and string arrays of device codes paired with integer index
' constants that pick entries from them. It also holds global state (settings path, forms, help
' files, OS decimal and CSV separators, current language and work type) that other modules read
' and set. Each IDX_ constant group is meant to be used with its matching array, so an array and
' its constants must be changed together.
Imports Rs232cControl.Rs232cControlWrap.cRs232cControl
Imports SystemDef.SystemDefWrap.cSystemDef

Namespace AppExe
Module mMemo

#Region "キーマクロコード定義"

    Public Enum FORM_NO
        COM
        SET00
        PROG
        SET01
        SET02
        SET03
    End Enum

    Public Enum InpTyp
        TEMP
        VA
    End Enum

    Public Enum INP_IF
        NUMERIC
        COMBO
        LABEL
        TEXT
    End Enum

    Public Enum OUTPUT
        OUT1
        OUT2
    End Enum

    Public Enum OutpType
        DIGITAL
        ANALOG
    End Enum

    Public Enum EvtLimt
        TYP_1
        TYP_2
        TYP_3
    End Enum

    Public Enum ProtocolTyp
        ALRELIA
        MODBUS_RTU
        MODBUS_ASCII
    End Enum

    Public Enum OS_LANGUAGE
        JPN
        ENG
        ''' <summary>
        ''' SPN has the same value as ENG, so a test against ENG also matches SPN, and both get
        ''' English text.
        ''' </summary>
        SPN = OS_LANGUAGE.ENG
    End Enum

    ''' <summary>
    ''' Limits on the number of patterns and of steps per pattern.
    ''' </summary>
    Public Const MAX_PATTERN As Integer = 6
    Public Const MAX_STEP As Integer = 16
    Public Const SCRL_NONE As Integer = 0
    Public Const SCRL_MID1 As Integer = 220
    Public Const SCRL_MID2 As Integer = 240
    Public Const SCRL_MID3 As Integer = 350
    Public Const SCRL_LAST As Integer = 500

    Public Const STR_SERIES_3 As String = "3"
    ''' <summary>
    ''' These index gstrTypeSeries, so gstrTypeSeries(IDX_SERIES_OTHERS) gives "TTK-3P9X-".
    ''' </summary>
    Public Const IDX_SERIES_3 As Integer = 0
    Public Const IDX_SERIES_OTHERS As Integer = 1
    ''' <summary>
    ''' IDX_OUT1_ and IDX_OUT2_ index gstrTypeOut1 and gstrTypeOut2; for example,
    ''' gstrTypeOut2(IDX_OUT2_CUR) is "I".
    ''' </summary>
    Public Const IDX_OUT1_RELAY As Integer = 0
    Public Const IDX_OUT1_SSR As Integer = 1
    Public Const IDX_OUT2_SSR As Integer = 0
    Public Const IDX_OUT2_CUR As Integer = 1
    ''' <summary>
    ''' These index gstrTypeOpt in the same order, so IDX_OPTM (5) gives "M".
    ''' </summary>
    Public Const IDX_OPTA As Integer = 0
    Public Const IDX_OPTB As Integer = 1
    Public Const IDX_OPTC As Integer = 2
    Public Const IDX_OPTD As Integer = 3
    Public Const IDX_OPTE As Integer = 4
    Public Const IDX_OPTM As Integer = 5
    Public gstrTypeSeries() As String = {"TTM-339 -", _
                                         "TTK-3P9X-"}
    Public gstrTypeOut1() As String = {"R", "P"}
    Public gstrTypeOut2() As String = {"P", "I"}
    Public gstrTypeOpt() As String = {"A", "B", "C", "D", "E", "M"}
    ''' <summary>
    ''' The number before the colon equals the item's index and its count of decimal places; for
    ''' example, item 2 is "2:0.00".
    ''' </summary>
    Public gstrCboParamDP1() As String = {"0:0", _
                                          "1:0.0", _
                                          "2:0.00", _
                                          "3:0.000", _
                                          "4:0.0000"}

    ''' <summary>
    ''' Blind captions in each language; uCheckBlindControl builds the same texts with its own
    ''' literals.
    ''' </summary>
    Public Const DSP_BLIND_ON_JPN As String = "非表示"
    Public Const DSP_BLIND_OFF_JPN As String = "表示"
    Public Const DSP_BLIND_ON_ENG As String = "B.on"
    Public Const DSP_BLIND_OFF_ENG As String = "B.off"
    Public gclsXml As New cXml
    Public gfrmDlgSplash As Form
    Public gfrmMdiMain As Form
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until an array is assigned.
    ''' </summary>
    Public gfrmMdiChild() As Form
    Public gdlgHelp As fDlgHelp

    ''' <summary>
    ''' These start as "." and "," and are used in number and CSV text wherever these globals are
    ''' read.
    ''' </summary>
    Public gstrOsDecimalSymbol As String = "."
    Public gstrOsCsvSeparator As String = ","
    Public gstrTitle As String
    Public gstrVersion As String
    Public gstrXmlFilePath As String
    Public gstrLogPath As String
    Public gstrUnitCF() As String = {"℃", "°F"}
    Public gstrUnitCD() As String = {"[°C]", "[dig]"}
    Public gstrHelpFile As String
    Public gstrHelpFilePdf As String
    Public gstrHelpFileTif As String
    Public gstrManualFile As String
    Public gintWorkType As WORK_TYPE
    Public gintOsLanguage As OS_LANGUAGE
    Public gblnTrendAutoSave As Boolean
    Public gintTrendAutoSaveInterval As Integer
    ''' <summary>
    ''' Seven slots, 0 to 6, the same range as IDX_O1F to IDX_O7F.
    ''' </summary>
    Public gintOXF(6) As Integer

    ''' <summary>
    ''' These index gstrCmdSet01; for example, IDX_TEI (2) gives "TEI".
    ''' </summary>
    Public Const IDX__PS As Integer = 0
    Public Const IDX__SS As Integer = 1
    Public Const IDX_TEI As Integer = 2
    Public Const IDX_RES As Integer = 3
    Public Const IDX_PVS As Integer = 4
    ''' <summary>
    ''' These index gstrCmdSet02.
    ''' </summary>
    Public Const IDX_WZ1 As Integer = 0
    Public Const IDX_WT1 As Integer = 1
    Public Const IDX_WZ2 As Integer = 2
    Public Const IDX_WT2 As Integer = 3
    Public Const IDX_WZ3 As Integer = 4
    Public Const IDX_WT3 As Integer = 5
    Public Const IDX_WZ4 As Integer = 6
    Public Const IDX_WT4 As Integer = 7
    ''' <summary>
    ''' These index gstrCmdSet03.
    ''' </summary>
    Public Const IDX_ON1 As Integer = 0
    Public Const IDX_OF1 As Integer = 1
    Public Const IDX_ON2 As Integer = 2
    Public Const IDX_OF2 As Integer = 3
    Public Const IDX_ON3 As Integer = 4
    Public Const IDX_OF3 As Integer = 5
    Public Const IDX_ON4 As Integer = 6
    Public Const IDX_OF4 As Integer = 7
    Public Const IDX_OFFSET As Integer = 100
    Public Const IDX_OFFSETPATT As Integer = 200
    ''' <summary>
    ''' These index gstrCmdRunMode, so IDX__RP (4) gives "RP " with its trailing space.
    ''' </summary>
    Public Const IDX_PRO As Integer = 0
    Public Const IDX_SV1 As Integer = 1
    Public Const IDX_TSR As Integer = 2
    Public Const IDX_TSP As Integer = 3
    Public Const IDX__RP As Integer = 4
    Public Const IDX__WZ As Integer = 5

    ''' <summary>
    ''' These index gstrCmdProg.
    ''' </summary>
    Public Const IDX_PAT As Integer = 0
    Public Const IDX_RPM As Integer = 1
    Public Const IDX_EON As Integer = 2

    ''' <summary>
    ''' These index gstrCmdPattProg, so IDX__WW gives "  W".
    ''' </summary>
    Public Const IDX__WW As Integer = 0
    Public Const IDX_RPN As Integer = 1
    Public Const IDX_RPP As Integer = 2

    ' STEP プログラム 
    Public Const IDX_SSV As Integer = 0
    Public Const IDX_STI As Integer = 1
    ''' <summary>
    ''' IDX_STI and IDX_STI_MINUTE both map to "STI" in gstrCmdStepProg, so these two entries send
    ''' the same command code.
    ''' </summary>
    Public Const IDX_STI_MINUTE As Integer = 2
    Public Const IDX_TS1 As Integer = 3
    Public Const IDX_TS2 As Integer = 4

    ' SET01 
    Public Const IDX_SET01 As Integer = 0
    Public Const IDX_SET02 As Integer = 1
    Public Const IDX_SET03 As Integer = 2
    ''' <summary>
    ''' These index gstrMakerSettingCmd, so IDX__DP (7) gives " DP".
    ''' </summary>
    Public Const IDX_O1F As Integer = 0
    Public Const IDX_O2F As Integer = 1
    Public Const IDX_O3F As Integer = 2
    Public Const IDX_O4F As Integer = 3
    Public Const IDX_O5F As Integer = 4
    Public Const IDX_O6F As Integer = 5
    Public Const IDX_O7F As Integer = 6
    Public Const IDX__DP As Integer = 7
    Public Const IDX_SLH As Integer = 8
    Public Const IDX_SLL As Integer = 9

    ''' <summary>
    ''' Each code is three characters long, and shorter codes are padded with spaces, so the padding
    ''' must be kept as it is.
    ''' </summary>
    Public gstrCmdSet01() As String = {" PS", " SS", "TEI", "RES", "PVS"}
    Public gstrCmdSet02() As String = {"WZ1", "WT1", "WZ2", "WT2", "WZ3", "WT3", "WZ4", "WT4"}
    Public gstrCmdSet03() As String = {"ON1", "OF1", "ON2", "OF2", "ON3", "OF3", "ON4", "OF4"}
    Public gstrCmdRunMode() As String = {"PRO", "SV1", "TSR", "TSP", "RP ", "W Z"}
    Public gstrCmdProg() As String = {"PAT", "RPM", "EON"}
    Public gstrCmdPattProg() As String = {"  W", "RPN", "RPP"}
    Public gstrCmdStepProg() As String = {"SSV", "STI", "STI", "TS1", "TS2"}
    Public gstrCmdBlind() As String = {"001", "002", "003"}
    Public gstrMakerSettingCmd() As String = {"O1F", "O2F", "O3F", "O4F", "O5F", "O6F", "O7F", " DP", "SLH", "SLL"}

#End Region

End Module
End Namespace
