''' <summary>
''' Holds the trend feature's shared state in module-level globals and stores it as text files.
''' gTrendSetting describes what each of 16 AI slots and 7 DO slots plots: address, item, axis,
''' colour, title and check state. gTrendInfo holds the samples: one timestamp array plus one
''' 60,000-entry Decimal array per slot, which the save routine treats as a ring buffer positioned
''' by intDataIndex. InitilizeTrendPara must run first; it builds default settings, overlays them
''' from TrendPara.txt and allocates the buffers. TrendData_SaveFile and TrendData_LoadFile write
''' and read a whole session as separator-delimited text, recording the separator and decimal symbol
''' on the first two lines. Both file layouts are positional, so each writer and its reader must
''' change together.
''' </summary>
Module mTrendMemo
    ''' <summary>
    ''' This single character joins a label to its value on the first two lines of both files, and
    ''' also forms the "chNN:" prefixes and the "n:title" column headers. The data loader cuts
    ''' "chNN:" at a fixed offset of five characters, so the separator must stay one character long.
    ''' </summary>
    Public STR_SEPARATOR As String = ":"
    ''' <summary>
    ''' This supplies the OS language, decimal symbol and CSV separator used throughout. Its
    ''' intOsLanguage also selects the row of every two-row name table below, so it must be set
    ''' before InitilizeSetting or any title lookup runs.
    ''' </summary>
    Public gTransToTrend As SystemDef.SystemDefWrap.cSystemDef.TransToTrendInfo

    ''Define trend point type
    Public Const TRENDPARAM_FILENAME As String = "\TrendPara.txt"
    ''' <summary>
    ''' In .NET custom formats, "/" and ":" stand for the culture's date and time separators, so the
    ''' written text follows the current culture. The loader reads it back with CDate under that
    ''' culture.
    ''' </summary>
    Public Const FORMATSTRING_TIMEDATE As String = "yyyy/MM/dd HH:mm:ss"
    ''' <summary>
    ''' This is an upper bound, not a count: every sample buffer is dimensioned 0 To 59999. That
    ''' gives 60,000 positions per channel before the buffer counts as wrapped.
    ''' </summary>
    Public Const TREND_MAX_DATA As Integer = 59999
    ''' <summary>
    ''' These upper bounds give 16 AI and 7 DO slots. The file layouts derive field positions from
    ''' them; for example, 16 + 7 = 23 slot colour entries, followed by two background entries
    ''' numbered 23 and 24.
    ''' </summary>
    Public Const TREND_MAX_AIIDX As Integer = 15
    Public Const TREND_MAX_DOIDX As Integer = 6
    Public Const TREND_MAX_AXISTITLE As Integer = 16
    Public Const TREND_MAX_DONAME As Integer = 10 'DONAME

    ''' <summary>
    ''' These are the value kinds stored in TREND_GRAPH.intType. gGetAIDataType maps an item index
    ''' to one of them, and TrendData_SaveFile writes them on the data-type line.
    ''' </summary>
    Public Const TREND_TYPE_FU As Integer = 0
    Public Const TREND_TYPE_AI As Integer = 1
    Public Const TREND_TYPE_TIME As Integer = 2
    Public Const TREND_TYPE_DO As Integer = 4

    ''' <summary>
    ''' These bound the channel addresses. GetType_DPToSaveFile scans addresses 1 to 99, and the
    ''' two-digit "chNN" field in the data file relies on addresses staying below 100.
    ''' </summary>
    Public Const TREND_ADRMAX As Integer = 99
    Public Const TREND_ADRMIN As Integer = 1
    Public Const TREND_AXISMAX As Long = 29999
    Public Const TREND_AXISMIN As Long = -19999

    ''' <summary>
    ''' These sentinels sit in the Decimal sample arrays in place of readings. GetOneRowTrendData
    ''' writes OVER, UNDER and ERROR as the marker strings below, and TrendData_LoadFile maps those
    ''' strings back to the same values.
    ''' </summary>
    Public Const TREND_OVER As Decimal = 99999
    Public Const TREND_UNDER As Decimal = -99999
    Public Const TREND_OVER_STR As String = "HHHHH"
    Public Const TREND_UNDER_STR As String = "LLLLL"
    Public Const TREND_NAK As Decimal = 1000000
    Public Const TREND_ERROR As Decimal = 1000001
    Public Const TREND_ERROR_STR As String = "*"
    ''' <summary>
    ''' NODATA is written as an empty field. On load, an empty field in a selected slot becomes
    ''' NODATA again, while slots with no item selected keep the zero that ReDim leaves.
    ''' </summary>
    Public Const TREND_NODATA As Decimal = 1000002
    Public Const CHART_HOLE As Decimal = -100000

    ''****************************************************************************************************
    '' Difination of Monitor Item
    ''****************************************************************************************************
    Public Const TREND_IDX_FU As Integer = 0
    ''' <summary>
    ''' These are the item indices for AI slots. They index the second dimension of gstrAI and
    ''' gstrAIName and the only dimension of gstrAICmd, which list their entries in this order. The
    ''' type and decimal-point rules below key on these values.
    ''' </summary>
    Public Const TREND_IDX_PV1 As Integer = 1
    Public Const TREND_IDX_SV As Integer = 2
    Public Const TREND_IDX_TIM As Integer = 3
    Public Const TREND_IDX_MV1 As Integer = 4
    Public Const TREND_IDX_STP As Integer = 5
    Public Const TREND_IDX_PAT As Integer = 6
    Public Const TREND_IDX_P1 As Integer = 7
    Public Const TREND_IDX_I1 As Integer = 8
    Public Const TREND_IDX_D1 As Integer = 9
    Public Const TREND_IDX_P2 As Integer = 10
    Public Const TREND_IDX_I2 As Integer = 11
    Public Const TREND_IDX_D2 As Integer = 12
    Public Const TREND_IDX_P3 As Integer = 13
    Public Const TREND_IDX_I3 As Integer = 14
    Public Const TREND_IDX_D3 As Integer = 15
    Public Const TREND_IDX_CM1 As Integer = 16
    Public Const TREND_IDX_P As Integer = 17
    Public Const TREND_IDX_I As Integer = 18
    Public Const TREND_IDX_D As Integer = 19
    Public Const TREND_IDX_PT As Integer = 20
    Public Const TREND_IDX_RN As Integer = 21
    Public Const TREND_IDX_RM As Integer = 22

    ''DO
    Public Const TREND_IDX_NO As Integer = 0
    ''' <summary>
    ''' These are the item indices for DO slots, indexing gstrDO, gstrDOName and gstrDOCmd in this
    ''' order. Index 0 marks a slot with no item; the row writer and reader skip such slots because
    ''' they test intSelIdx &gt; 0.
    ''' </summary>
    Public Const TREND_IDX_OUT1_RELAY1 As Integer = 1
    Public Const TREND_IDX_OUT1_RELAY2 As Integer = 2
    Public Const TREND_IDX_OUT1_RELAY3 As Integer = 3
    Public Const TREND_IDX_OUT1_RELAY4 As Integer = 4
    Public Const TREND_IDX_OUT2_OPEN1 As Integer = 5
    Public Const TREND_IDX_OUT2_OPEN2 As Integer = 6
    Public Const TREND_IDX_OUT2_OPEN3 As Integer = 7
    Public Const TREND_IDX_OUT2_PRIMARY As Integer = 8
    Public Const TREND_IDX_OUT2_BUZZER As Integer = 9
    Public Const TREND_IDX_DI1_DI1 As Integer = 10
    Public Const TREND_IDX_DI1_DI2 As Integer = 11
    Public Const TREND_IDX_DI1_DI3 As Integer = 12
    Public Const TREND_IDX_DI2_DI4 As Integer = 13
    Public Const TREND_IDX_DI2_DI5 As Integer = 14
    Public Const TREND_IDX_DI2_DI6 As Integer = 15

    ''Interval
    Public Const TREND_IDX_1Min As Integer = 0
    ''' <summary>
    ''' These are the positions of the X-axis range choices and match the columns of gstrInterval.
    ''' intXRangeIdx stores one of them, and both files persist it as a bare number.
    ''' </summary>
    Public Const TREND_IDX_2Min As Integer = 1
    Public Const TREND_IDX_10Min As Integer = 2
    Public Const TREND_IDX_1Hour As Integer = 3
    Public Const TREND_IDX_2Hour As Integer = 4
    Public Const TREND_IDX_12Hour As Integer = 5
    Public Const TREND_IDX_24Hour As Integer = 6
    Public Const TREND_IDX_Auto As Integer = 7

    ''' <summary>
    ''' This is the sample buffer for one slot, together with its decimal-point settings. intchValDP
    ''' is the channel's decimal-point count carried in the data file's "chNN:n" entries, and
    ''' SetParamDPValue derives intValDP from it or from the item.
    ''' </summary>
    Structure TREND_DATA
        Dim intValDP As Integer      ''Decimal point
        Dim intchValDP As Integer
        Dim strType As String
        ''' <summary>
        ''' InitilizeData allocates this 0 To TREND_MAX_DATA. It shares its index with
        ''' TREND_INFO.dteXData, so one position gives the time and every channel's value at that
        ''' time.
        ''' </summary>
        Dim decData() As Decimal     ''Memory for save data 
    End Structure

    ''' <summary>
    ''' This describes one plot slot: channel address, chosen item index, axis (a YAXIS value),
    ''' colour, title, whether it is shown, and the TREND_TYPE of its item.
    ''' </summary>
    Structure TREND_GRAPH
        ''' <summary>
        ''' Slots are matched to channel data by this address. Several slots may hold the same
        ''' address, and the type and decimal-point lookups then treat them differently, as
        ''' described at GetType_DPToSaveFile.
        ''' </summary>
        Dim intAdr As Integer
        Dim intSelIdx As Integer
        Dim intYAxis As Integer
        Dim objColor As System.Drawing.Color
        Dim strTitle As String
        Dim blnCheck As Boolean
        Dim intType As Integer
    End Structure

    ''' <summary>
    ''' This holds every user-chosen trend option. TrendPara_SaveFile and TrendPara_LoadFile keep
    ''' most fields in TrendPara.txt. The data-file routines also copy the settings into and out of
    ''' each data file, so loading a data file replaces the current settings.
    ''' </summary>
    Structure TREND_SETTINGS
        ''Trend Settings
        Dim intXRangeIdx As Integer
        Dim intXStartHourIdx As Integer
        Dim intXStartMinIdx As Integer
        Dim dteXStartDate As Date
        Dim intMonitorAdr As Integer
        Dim intCircle As Integer
        Dim dblYLeftMin As Decimal
        Dim dblYLeftMax As Decimal
        Dim dblYRightMin As Decimal
        Dim dblYRightMax As Decimal
        Dim strYLeftTitle As String
        Dim strYRightTitle As String
        Dim objAIBackColor As System.Drawing.Color
        Dim objDOBackColor As System.Drawing.Color
        ''' <summary>
        ''' InitilizeSetting sizes these arrays. Both file formats and every loop assume 16 AI and 7
        ''' DO entries, so arrays of another length would misalign every positional field.
        ''' </summary>
        Dim AISet() As TREND_GRAPH
        Dim DOSet() As TREND_GRAPH
    End Structure
    ''' <summary>
    ''' Every routine here reads or writes these shared settings. Nothing in it is usable until
    ''' InitilizeSetting has allocated AISet and DOSet.
    ''' </summary>
    Public gTrendSetting As TREND_SETTINGS

    ''' <summary>
    ''' The axis is stored as an Integer in intYAxis and written to both files as 0 for left and 1
    ''' for right.
    ''' </summary>
    Public Enum YAXIS
        AXISLEFT
        AXISRIGHT
    End Enum

    ''' <summary>
    ''' This holds the session state: file name, run flags, start and end times, monitored PA and
    ''' step numbers, and the sample arrays whose latest position is intDataIndex.
    ''' </summary>
    Structure TREND_INFO
        ''Trend information
        Dim StrFileName As String
        Dim blnTrend As Boolean
        ''' <summary>
        ''' This flag is True once the buffer has wrapped. TrendData_SaveFile then writes all 60,000
        ''' positions, oldest first, starting just after intDataIndex.
        ''' </summary>
        Dim blnDataOverMax As Boolean
        Dim blnClearGraph As Boolean
        Dim intMonitorPANo As Integer
        Dim intMonitorStepNo As Integer
        Dim dteTrendStart As DateTime
        Dim dteTrendEnd As DateTime
        Dim intRealTimeDrawIndex As Integer
        ''' <summary>
        ''' This is the position of the most recent sample, with -1 meaning no samples.
        ''' TrendData_LoadFile sets it to the file's row count minus one.
        ''' </summary>
        Dim intDataIndex As Integer
        Dim dteXData() As Date
        Dim AIData() As TREND_DATA
        Dim DOData() As TREND_DATA
    End Structure
    ''' <summary>
    ''' Its arrays are Nothing until InitilizeData allocates them.
    ''' </summary>
    Public gTrendInfo As TREND_INFO
    ''' <summary>
    ''' These are the long item labels: row 0 in Japanese and row 1 in English, chosen by
    ''' gTransToTrend.intOsLanguage. Each row has 23 columns in TREND_IDX order, from FU to RM.
    ''' </summary>
    Public gstrAI(,) As String = { _
        {"UF", "PV1：測定値温度", "SV：現在設定値", "TIM：経過時間", "MV1：主制御操作量", "STP：ｽﾃｯﾌﾟ番号", "PAT：ﾊﾟﾀｰﾝ番号", _
         "P1：PID NO.1(低温)の比例帯設定 ", "I1：PID NO.1(低温)の積分時間設定", "D1：PID NO.1(低温)の微分時間設定", _
         "P2：PID NO.2(中温)の比例帯設定 ", "I2：PID NO.2(中温)の積分時間設定", "D2：PID NO.2(中温)の微分時間設定", _
         "P3：PID NO.3(高温)の比例帯設定 ", "I3：PID NO.3(高温)の積分時間設定", "D3：PID NO.3(高温)の微分時間設定", _
         "CM1：CT1電流値ﾓﾆﾀ", "P：ｿﾞｰﾝ１の比例帯設定", "I：ｿﾞｰﾝ１の積分時間設定", "D：ｿﾞｰﾝ１の微分時間設定", _
         "PT：運転中ﾊﾟﾀｰﾝ番号", "RN：運転中実行回数", "RM：運転中ﾘﾝｸ実行回数"}, _
        {"UF", "PV1:Temp", "SV:Control setting", "TIM:Elapsed time", "MV1:Primary control operating amount", "STP:Step No.", "PAT:Pattern No.", _
         "P1:PID No.1 Proportional band", "I1:PID No.1 Integral time", "D1:PID No.1 Derivative time", _
         "P2:PID No.2 Proportional band", "I2:PID No.2 Integral time", "D2:PID No.2 Derivative time", _
         "P3:PID No.3 Proportional band", "I3:PID No.3 Integral time", "D3:PID No.3 Derivative time", _
         "CM1:CT1 current value monitor", "P:Zone1 Proportional band", "I:Zone1 Integral time", "D:Zone1 Derivative time", _
         "PT：Running pattern No.", "RN：Run times", "RM：Link run times"}}
    ''' <summary>
    ''' These are the short item names used as AI slot titles. InitilizeSetting and
    ''' TrendPara_LoadFile copy each AI title from here using the slot's intSelIdx and the language
    ''' row.
    ''' </summary>
    Public gstrAIName(,) As String = { _
        {"UF", "PV1", "SV", "TIM", "MV1", "STP", "PAT", "P1", "I1", "D1", "P2", "I2", "D2", "P3", "I3", "D3", "CM1", "P", "I", "D", "PT", "RN", "RM"}, _
        {"UF", "PV1", "SV", "TIM", "MV1", "STP", "PA", "P1", "I1", "D1", "P2", "I2", "D2", "P3", "I3", "D3", "CM1", "P", "I", "D", "PT", "RN", "RM"}}
    ''' <summary>
    ''' This holds item codes padded to three characters, one per TREND_IDX value, with an empty
    ''' string at index 0.
    ''' </summary>
    Public gstrAICmd() As String = {"", "PV1", " SV", "TIM", "MV1", "STP", "PAT", " P1", " I1", " D1", " P2", " I2", " D2", " P3", " I3", " D3", "CM1", "  P", "  I", "  D", " PT", " RN", " RM"}
    ''' <summary>
    ''' These are the long DO labels per language, with 16 columns in DO item order.
    ''' </summary>
    Public gstrDO(,) As String = { _
        {"未設定", "リレー出力１", "リレー出力２", "リレー出力３", "リレー出力４", _
         "オープンコレクタ出力１", "オープンコレクタ出力２", "オープンコレクタ出力３", "主制御出力", "ブザー出力", _
         "DI１", "DI２", "DI３", "DI４", "DI５", "DI６"}, _
        {"N/A", "Relay output1", "Relay output2", "Relay output3", "Relay output4", _
         "Open collector output1", "Open collector output2", "Open collector output3", "Primary control output", "Buzzer output", _
         "DI1", "DI2", "DI3", "DI4", "DI5", "DI6"}}
    ''' <summary>
    ''' These are the short DO names per language. InitilizeSetting takes default DO titles from
    ''' here; after that, DO titles come from the files rather than from this table.
    ''' </summary>
    Public gstrDOName(,) As String = { _
        {"未設定", "ﾘﾚｰ1", "ﾘﾚｰ2", "ﾘﾚｰ3", "ﾘﾚｰ4", "ｵｰﾌﾟﾝｺﾚｸﾀ1", "ｵｰﾌﾟﾝｺﾚｸﾀ2", "ｵｰﾌﾟﾝｺﾚｸﾀ3", "主制御", "ブザー", _
         "DI1", "DI2", "DI3", "DI4", "DI5", "DI6"}, _
        {"N/A", "Relay1", "Relay2", "Relay3", "Relay4", "Open collector1", "Open collector2", "Open collector3", "Primary control", "Buzzer", _
         "DI1", "DI2", "DI3", "DI4", "DI5", "DI6"}}
    ''' <summary>
    ''' This gives one code per DO item. Relay outputs 1–4 share one code, the open-collector,
    ''' primary and buzzer outputs share a second, DI1–3 a third and DI4–6 a fourth; index 0 is
    ''' empty.
    ''' </summary>
    Public gstrDOCmd() As String = {"", "OM1", "OM1", "OM1", "OM1", "OM2", "OM2", "OM2", "OM2", "OM2", "EM1", "EM1", "EM1", "EM2", "EM2", "EM2"}
    ''' <summary>
    ''' These are the interval labels per language, one column per X-axis range index.
    ''' </summary>
    Public gstrInterval(,) As String = { _
        {"１分", "２分", "１０分", "１時間", "２時間", "１２時間", "２４時間", "自動"}, _
        {"1min", "2mins", "10mins", "1hour", "2hours", "12hours", "24hours", "AUTO"}}

    ''' <summary>
    ''' This prepares the module in a fixed order: defaults first, then the saved parameter file on
    ''' top, then empty sample buffers. Any setting the file lacks keeps its default, because
    ''' TrendPara_LoadFile only overwrites the lines it finds.
    ''' </summary>
    Public Sub InitilizeTrendPara()
        STR_SEPARATOR = ":"

        If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
            STR_SEPARATOR = ":"
        End If

        ' This must come before TrendPara_LoadFile, which writes into AISet and DOSet and would
        ' otherwise find them unallocated.
        InitilizeSetting(gTrendSetting)
        TrendPara_LoadFile()

        ' This runs last so the buffers start empty whatever the file held. It leaves
        ' gTrendSetting untouched.
        InitilizeData()
    End Sub

    ''' <summary>
    ''' Fills a settings structure with defaults. AI slots 0–2 show PV1, SV and MV1, with MV1 on the
    ''' right axis, and DO slot 0 shows relay output 1. The left axis runs 0–1000, the right axis
    ''' 0–100, and each slot gets a fixed colour. Titles are looked up twice, first with item 0 and
    ''' again after the default items are chosen, so each title ends up matching its final item.
    ''' </summary>
    Public Sub InitilizeSetting(ByRef myTrendSetting As TREND_SETTINGS)
        ' Assigning Nothing to a structure resets every field to its default value and drops any
        ' arrays from an earlier call.
        myTrendSetting = Nothing

        'Allocate memory
        ReDim myTrendSetting.AISet(TREND_MAX_AIIDX)
        ' ReDim takes the upper bound, giving 16 AI and 7 DO elements.
        ReDim myTrendSetting.DOSet(TREND_MAX_DOIDX)

        ' Initialization AI
        For intIdx = 0 To TREND_MAX_AIIDX
            myTrendSetting.AISet(intIdx).intAdr = TREND_ADRMIN
            myTrendSetting.AISet(intIdx).strTitle = ""
            myTrendSetting.AISet(intIdx).intSelIdx = 0
            myTrendSetting.AISet(intIdx).intYAxis = YAXIS.AXISLEFT
            myTrendSetting.AISet(intIdx).objColor = System.Drawing.Color.Blue
            myTrendSetting.AISet(intIdx).blnCheck = False
            myTrendSetting.AISet(intIdx).intType = TREND_TYPE_FU
            ' intSelIdx is still 0 here, so every AI title starts as the index-0 name until the
            ' later title pass.
            myTrendSetting.AISet(intIdx).strTitle = gstrAIName(gTransToTrend.intOsLanguage, myTrendSetting.AISet(intIdx).intSelIdx)
        Next intIdx

        ' Only these three AI slots get an item. The rest keep index 0, which the row writer
        ' treats as unused and writes as an empty field.
        myTrendSetting.AISet(0).intSelIdx = TREND_IDX_PV1
        myTrendSetting.AISet(1).intSelIdx = TREND_IDX_SV
        myTrendSetting.AISet(2).intSelIdx = TREND_IDX_MV1

        myTrendSetting.AISet(2).intYAxis = YAXIS.AXISRIGHT

        myTrendSetting.AISet(0).blnCheck = True
        myTrendSetting.AISet(1).blnCheck = True
        myTrendSetting.AISet(2).blnCheck = True

        ' Initialization DO
        For intIdx = 0 To TREND_MAX_DOIDX
            myTrendSetting.DOSet(intIdx).intAdr = TREND_ADRMIN
            myTrendSetting.DOSet(intIdx).strTitle = ""
            myTrendSetting.DOSet(intIdx).intSelIdx = 0
            myTrendSetting.DOSet(intIdx).intYAxis = YAXIS.AXISLEFT
            myTrendSetting.DOSet(intIdx).objColor = System.Drawing.Color.Blue
            myTrendSetting.DOSet(intIdx).blnCheck = False
            myTrendSetting.DOSet(intIdx).intType = TREND_TYPE_FU
            myTrendSetting.DOSet(intIdx).strTitle = gstrDOName(gTransToTrend.intOsLanguage, myTrendSetting.DOSet(intIdx).intSelIdx)
        Next intIdx
        ' This is the only DO slot given an item and checked by default; the other six keep item
        ' 0.
        myTrendSetting.DOSet(0).intSelIdx = TREND_IDX_OUT1_RELAY1
        myTrendSetting.DOSet(0).blnCheck = True

        ' The X axis defaults to the first range choice, with hour and minute indices 0 and the
        ' current date as start date.
        myTrendSetting.intXRangeIdx = TREND_IDX_1Min
        myTrendSetting.intXStartHourIdx = 0
        myTrendSetting.intXStartMinIdx = 0
        myTrendSetting.dteXStartDate = Now
        myTrendSetting.intMonitorAdr = 1

        ' These defaults for the period and both axis ranges are what remains when TrendPara.txt
        ' is missing or lacks these lines.
        myTrendSetting.intCircle = 1
        myTrendSetting.dblYLeftMax = 1000
        myTrendSetting.dblYLeftMin = 0
        myTrendSetting.dblYRightMax = 100
        myTrendSetting.dblYRightMin = 0
        myTrendSetting.strYLeftTitle = ""
        myTrendSetting.strYRightTitle = ""
        myTrendSetting.objAIBackColor = System.Drawing.Color.White
        myTrendSetting.objDOBackColor = System.Drawing.Color.White

        ''set Default title
        For intIdx = 0 To TREND_MAX_AIIDX
            ' This repeats the title lookup now that the default items are set. For example, AI
            ' slot 0 changes from "UF" to "PV1", and DO slot 0 takes the relay-1 name.
            myTrendSetting.AISet(intIdx).strTitle = gstrAIName(gTransToTrend.intOsLanguage, myTrendSetting.AISet(intIdx).intSelIdx)
        Next

        For intIdx = 0 To TREND_MAX_DOIDX
            myTrendSetting.DOSet(intIdx).strTitle = gstrDOName(gTransToTrend.intOsLanguage, myTrendSetting.DOSet(intIdx).intSelIdx)
        Next

        ' These are OLE colour values, one per slot. Both file formats store colours in the same
        ' OLE form through ColorTranslator.ToOle and read them back with FromOle.
        myTrendSetting.AISet(0).objColor = System.Drawing.ColorTranslator.FromOle(&HFFFF80)
        myTrendSetting.AISet(1).objColor = System.Drawing.ColorTranslator.FromOle(&HFF&)
        myTrendSetting.AISet(2).objColor = System.Drawing.ColorTranslator.FromOle(&H80C0FF)
        myTrendSetting.AISet(3).objColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
        myTrendSetting.AISet(4).objColor = System.Drawing.ColorTranslator.FromOle(&H80FF80)
        myTrendSetting.AISet(5).objColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
        myTrendSetting.AISet(6).objColor = System.Drawing.ColorTranslator.FromOle(&HFFC0FF)
        myTrendSetting.AISet(7).objColor = System.Drawing.ColorTranslator.FromOle(&H808080)
        myTrendSetting.AISet(8).objColor = System.Drawing.ColorTranslator.FromOle(&HC0C000)
        myTrendSetting.AISet(9).objColor = System.Drawing.ColorTranslator.FromOle(&HC0C0FF)
        myTrendSetting.AISet(10).objColor = System.Drawing.ColorTranslator.FromOle(&H40C0)
        myTrendSetting.AISet(11).objColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
        myTrendSetting.AISet(12).objColor = System.Drawing.ColorTranslator.FromOle(&HC000)
        myTrendSetting.AISet(13).objColor = System.Drawing.ColorTranslator.FromOle(&HFFC0C0)
        myTrendSetting.AISet(14).objColor = System.Drawing.ColorTranslator.FromOle(&HFF00FF)
        myTrendSetting.AISet(15).objColor = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)

        ' The DO slots reuse the colour values of the first seven AI slots.
        myTrendSetting.DOSet(0).objColor = System.Drawing.ColorTranslator.FromOle(&HFFFF80)
        myTrendSetting.DOSet(1).objColor = System.Drawing.ColorTranslator.FromOle(&HFF&)
        myTrendSetting.DOSet(2).objColor = System.Drawing.ColorTranslator.FromOle(&H80C0FF)
        myTrendSetting.DOSet(3).objColor = System.Drawing.ColorTranslator.FromOle(&HFFFF)
        myTrendSetting.DOSet(4).objColor = System.Drawing.ColorTranslator.FromOle(&H80FF80)
        myTrendSetting.DOSet(5).objColor = System.Drawing.ColorTranslator.FromOle(&HFF0000)
        myTrendSetting.DOSet(6).objColor = System.Drawing.ColorTranslator.FromOle(&HFFC0FF)

        myTrendSetting.objAIBackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
        myTrendSetting.objDOBackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
    End Sub

    ''' <summary>
    ''' Discards any previous session and allocates fresh buffers: one timestamp array, plus a
    ''' 60,000-entry Decimal array for each of the 23 slots. At 16 bytes per Decimal that is about
    ''' 23 × 60,000 × 16 bytes, roughly 22 MB per call. Every sample starts at 0 and intDataIndex at
    ''' -1.
    ''' </summary>
    Public Sub InitilizeData()
        gTrendInfo = Nothing

        ''allocate memory
        ReDim gTrendInfo.dteXData(TREND_MAX_DATA)
        ReDim gTrendInfo.AIData(TREND_MAX_AIIDX)
        ReDim gTrendInfo.DOData(TREND_MAX_DOIDX)

        gTrendInfo.StrFileName = String.Empty
        gTrendInfo.blnTrend = False
        gTrendInfo.blnDataOverMax = False
        gTrendInfo.blnClearGraph = False
        gTrendInfo.dteTrendStart = Now
        gTrendInfo.dteTrendEnd = Now
        gTrendInfo.intMonitorPANo = 1
        gTrendInfo.intMonitorStepNo = 1
        ' -1 marks an empty buffer. TrendData_SaveFile then writes a count of 0 and no rows, and
        ' TrendData_LoadFile rejects a file whose count leaves this at -1.
        gTrendInfo.intDataIndex = -1
        gTrendInfo.intRealTimeDrawIndex = 0

        For intIdx As Integer = 0 To TREND_MAX_AIIDX
            ReDim gTrendInfo.AIData(intIdx).decData(TREND_MAX_DATA)
            gTrendInfo.AIData(intIdx).intValDP = 0
            gTrendInfo.AIData(intIdx).intchValDP = 0
            gTrendInfo.AIData(intIdx).strType = ""
        Next intIdx

        For intIdx As Integer = 0 To TREND_MAX_DOIDX
            ReDim gTrendInfo.DOData(intIdx).decData(TREND_MAX_DATA)
            gTrendInfo.DOData(intIdx).intValDP = 0
            gTrendInfo.DOData(intIdx).intchValDP = 0
            gTrendInfo.DOData(intIdx).strType = ""
        Next intIdx


    End Sub

    ''' <summary>
    ''' Writes gTrendSetting to TrendPara.txt in the working directory and returns 1, or shows a
    ''' message and returns 0. The layout is positional: two header lines, then fifteen setting
    ''' lines in the order TrendPara_LoadFile's Select Case expects, then 23 slot colour lines and
    ''' two background colour lines.
    ''' </summary>
    Public Function TrendPara_SaveFile() As Integer
        Dim intIdx As Integer
        Dim fs As System.IO.StreamWriter = Nothing
        Dim strData As String
        Dim strLabel As String
        Dim strTempPath As String
        Dim strCsvSeparator As String
        Dim strDecimalSymbol As String

        strDecimalSymbol = gTransToTrend.strOsDecimalSymbol
        strCsvSeparator = gTransToTrend.strOSCsvSeparator

        Try
            ' The path follows the process's current directory at the moment of saving, not the
            ' executable's folder.
            strTempPath = System.Environment.CurrentDirectory
            If System.IO.Directory.Exists(strTempPath) = False Then
                'If the directory doesn't exist, create it.
                System.IO.Directory.CreateDirectory(strTempPath)
            End If

            strTempPath = strTempPath & TRENDPARAM_FILENAME
            ' Deleting the old file first means the append-mode writer below starts from an empty
            ' file instead of extending the old one.
            If System.IO.File.Exists(strTempPath) = True Then
                System.IO.File.Delete(strTempPath)
            End If
            ' Written in code page 932 (Shift-JIS), in which TrendPara_LoadFile reads it back.
            fs = New System.IO.StreamWriter(strTempPath, True, System.Text.Encoding.GetEncoding(932))

            ' The header lines join with STR_SEPARATOR rather than the CSV separator. That lets
            ' the loader take the separator as the line's last character before it knows what the
            ' separator is.
            strLabel = "CSVの区切り"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "CSV Separator"
            End If
            strData = strLabel & STR_SEPARATOR & strCsvSeparator
            fs.WriteLine(strData)

            strLabel = "小数点の記号"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Decimal Symbol"
            End If
            strData = strLabel & STR_SEPARATOR & strDecimalSymbol
            fs.WriteLine(strData)


            strLabel = "X軸スケール"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "X Axis"
            End If
            ' From here on, fields are joined with the CSV separator. Integers and Decimals become
            ' text through string concatenation in the current culture.
            strData = strLabel & strCsvSeparator & gTrendSetting.intXRangeIdx
            fs.WriteLine(strData)

            strLabel = "選択"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Select"
            End If
            ' This builds one line of 1 + 16 + 7 = 24 fields: the label, a 0 or 1 for each AI
            ' slot, then one for each DO slot.
            For intIdx = 0 To TREND_MAX_AIIDX
                If gTrendSetting.AISet(intIdx).blnCheck = True Then
                    strLabel = strLabel & strCsvSeparator & "1"
                Else
                    strLabel = strLabel & strCsvSeparator & "0"
                End If
            Next intIdx

            For intIdx = 0 To TREND_MAX_DOIDX
                If gTrendSetting.DOSet(intIdx).blnCheck = True Then
                    strLabel = strLabel & strCsvSeparator & "1"
                Else
                    strLabel = strLabel & strCsvSeparator & "0"
                End If
            Next intIdx
            fs.WriteLine(strLabel)


            ' These labels stay English in both languages. The loader ignores labels and goes
            ' purely by line position.
            strLabel = "AI address"
            For intIdx = 0 To TREND_MAX_AIIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.AISet(intIdx).intAdr
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "AI ID"
            For intIdx = 0 To TREND_MAX_AIIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.AISet(intIdx).intSelIdx
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "AI axis"
            For intIdx = 0 To TREND_MAX_AIIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.AISet(intIdx).intYAxis
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "AI YAxis title"
            ' The two titles sit at fields 1 and 2, and the loader needs all three fields to be
            ' present.
            strData = strLabel & strCsvSeparator & gTrendSetting.strYLeftTitle & strCsvSeparator & gTrendSetting.strYRightTitle
            fs.WriteLine(strData)

            strLabel = "DO address"
            For intIdx = 0 To TREND_MAX_DOIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.DOSet(intIdx).intAdr
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "DO ID"
            For intIdx = 0 To TREND_MAX_DOIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.DOSet(intIdx).intSelIdx
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "DO Name"
            For intIdx = 0 To TREND_MAX_DOIDX
                ' DO titles are saved and restored as text here. AI titles are not saved, because
                ' the loader rebuilds them from each slot's item index.
                strLabel = strLabel & strCsvSeparator & gTrendSetting.DOSet(intIdx).strTitle
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "周期"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Period"
            End If
            ' The period is written as a bare integer after its label; the loader assigns field 1
            ' to intCircle by implicit conversion.
            strData = strLabel & strCsvSeparator & gTrendSetting.intCircle
            fs.WriteLine(strData)

            strLabel = "左軸表示下限"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Left axis min"
            End If
            ' Decimals are written with the current culture's decimal symbol, which is the one
            ' recorded on the second line. The loader swaps that symbol for its own before
            ' converting.
            strData = strLabel & strCsvSeparator & gTrendSetting.dblYLeftMin
            fs.WriteLine(strData)

            strLabel = "左軸表示上限"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Left axis max"
            End If
            strData = strLabel & strCsvSeparator & gTrendSetting.dblYLeftMax
            fs.WriteLine(strData)

            strLabel = "右軸表示下限"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Right axis min"
            End If
            strData = strLabel & strCsvSeparator & gTrendSetting.dblYRightMin
            fs.WriteLine(strData)

            strLabel = "右軸表示上限"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Right axis max"
            End If
            strData = strLabel & strCsvSeparator & gTrendSetting.dblYRightMax
            fs.WriteLine(strData)

            strLabel = "モニタアドレス"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Monitor address"
            End If

            ' This is the last setting line; after reading it the loader jumps straight to the
            ' colour section.
            strData = strLabel & strCsvSeparator & gTrendSetting.intMonitorAdr
            fs.WriteLine(strData)

            Dim strTitle As String = "色"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strTitle = "Color"
            End If

            ' Each colour line carries a label, an index and an OLE colour. The loader reads only
            ' the third field and goes by line order, so the index is informational; AI slots use
            ' indices 0–15.
            For intIdx = 0 To TREND_MAX_AIIDX
                strLabel = strTitle & strCsvSeparator & intIdx.ToString & strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.AISet(intIdx).objColor)
                fs.WriteLine(strLabel)
            Next

            For intIdx = 0 To TREND_MAX_DOIDX
                ' DO colour indices continue after the AI slots as intIdx + 16, so DO slot 0 is
                ' numbered 16 and slot 6 is numbered 22.
                strLabel = strTitle & strCsvSeparator & (intIdx + TREND_MAX_AIIDX + 1).ToString & strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.DOSet(intIdx).objColor)
                fs.WriteLine(strLabel)
            Next

            ' The two background colours follow as indices 23 and 24.
            intIdx = 23 '' 0 to 22 is AI,DO for colour setting
            strLabel = strTitle & strCsvSeparator & intIdx.ToString & strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.objAIBackColor)
            fs.WriteLine(strLabel)
            intIdx += 1
            strLabel = strTitle & strCsvSeparator & intIdx.ToString & strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.objDOBackColor)
            fs.WriteLine(strLabel)

            ' Close flushes the buffered writer, so the file on disk is complete only after this
            ' call.
            fs.Close()
            Return 1

        Catch ex As Exception
            Dim strMsg As String
            Dim strTitle As String

            ' The Japanese message includes the exception text; the English one does not.
            strMsg = "トレンドパラメータファイルを書込み時、エラーが発生しました。" & ControlChars.NewLine & ex.Message
            strTitle = "保存エラー"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strMsg = "Error occurred while writing trend parameter file."
                strTitle = "Save error"
            End If
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Debug.WriteLine("SaveFile Error:" & ex.ToString)

            ' This closes a writer left open by the failure, so the file handle is released.
            If fs IsNot Nothing Then
                fs.Close()
            End If
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads TrendPara.txt from the current directory into gTrendSetting, overwriting only fields
    ''' whose lines are present and long enough. On success it returns 1. A read or conversion error
    ''' shows a message and returns 0, leaving fields already read applied. A missing file also
    ''' yields 0, silently, because Exit Function returns the Integer default.
    ''' </summary>
    Public Function TrendPara_LoadFile() As Integer
        Dim intMaxCount As Integer = 1
        Dim intIdx As Integer
        Dim intIdx2 As Integer
        Dim strLine() As String
        Dim strLabel As String
        Dim strTempPath As String
        Dim strCsvSeparator As String
        Dim strDecimalSymbol As String

        strDecimalSymbol = gTransToTrend.strOsDecimalSymbol
        strCsvSeparator = gTransToTrend.strOSCsvSeparator

        strTempPath = System.Environment.CurrentDirectory & TRENDPARAM_FILENAME

        Try
            If System.IO.File.Exists(strTempPath) = False Then
                Exit Function
            End If

            Dim fs As New System.IO.StreamReader(strTempPath, System.Text.Encoding.GetEncoding(932))
            ' The last character of each of the first two lines becomes the CSV separator and the
            ' decimal symbol, matching how the writers append them after STR_SEPARATOR. A
            ' separator longer than one character therefore comes back as its final character
            ' only.
            If fs.Peek <> -1 Then
                strLabel = fs.ReadLine
                strLabel = strLabel.Substring(strLabel.Length - 1, 1)
                If strLabel <> "" Then
                    strCsvSeparator = strLabel
                End If
            End If

            If fs.Peek <> -1 Then
                strLabel = fs.ReadLine
                strLabel = strLabel.Substring(strLabel.Length - 1, 1)
                If strLabel <> "" Then
                    strDecimalSymbol = strLabel
                End If
            End If

            ' intMaxCount counts setting lines after the two headers, so Case n handles file line
            ' n + 2.
            intMaxCount = 1
            Do While fs.Peek <> -1
                '' Get one line from data file
                strLine = Split(fs.ReadLine, strCsvSeparator)
                Select Case intMaxCount
                    Case 1
                        If strLine.Length > 1 Then
                            ' This is an implicit string-to-Integer conversion. Non-numeric text
                            ' throws and ends the load through the catch.
                            gTrendSetting.intXRangeIdx = strLine(1)
                        End If
                        Exit Select

                    Case 2
                        ' All 24 fields (label + 16 + 7) must be present; a shorter line leaves
                        ' every check state unchanged. The strings "1" and "0" become True and
                        ' False through VB's Boolean conversion of numeric text.
                        If strLine.Length > TREND_MAX_AIIDX + TREND_MAX_DOIDX + 2 Then
                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).blnCheck = strLine(intIdx + 1)
                            Next intIdx
                            For intIdx = 0 To TREND_MAX_DOIDX
                                ' DO flags begin after the label and the 16 AI flags, so DO slot 0
                                ' is read from field 17.
                                gTrendSetting.DOSet(intIdx).blnCheck = strLine(intIdx + TREND_MAX_AIIDX + 1 + 1)
                            Next intIdx
                        End If
                        Exit Select
                    Case 3
                        ' Each per-AI line needs 17 fields: the label plus one per slot.
                        If strLine.Length > TREND_MAX_AIIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).intAdr = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 4
                        If strLine.Length > TREND_MAX_AIIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).intSelIdx = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 5
                        If strLine.Length > TREND_MAX_AIIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).intYAxis = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 6
                        ' This needs three fields: label, left title and right title.
                        If strLine.Length > 2 Then
                            gTrendSetting.strYLeftTitle = strLine(1)
                            gTrendSetting.strYRightTitle = strLine(2)
                        End If
                        Exit Select

                    Case 7
                        ' Each per-DO line needs 8 fields: the label plus one per slot.
                        If strLine.Length > TREND_MAX_DOIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).intAdr = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 8
                        If strLine.Length > TREND_MAX_DOIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).intSelIdx = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 9
                        If strLine.Length > TREND_MAX_DOIDX + 1 Then
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).strTitle = strLine(intIdx + 1)
                            Next intIdx
                        End If
                        Exit Select

                    Case 10
                        If strLine.Length > 1 Then
                            gTrendSetting.intCircle = strLine(1)
                        End If
                        Exit Select

                    Case 11
                        If strLine.Length > 1 Then
                            ' When the file's decimal symbol differs from this machine's, it is
                            ' replaced before CDbl. For example, "12,5" saved under a comma
                            ' culture becomes "12.5" where the point is the symbol. The result is
                            ' then stored in the Decimal field.
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strLine(1) = Replace(strLine(1), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYLeftMin = CDbl(strLine(1))
                        End If
                        Exit Select

                    Case 12
                        If strLine.Length > 1 Then
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strLine(1) = Replace(strLine(1), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYLeftMax = CDbl(strLine(1))
                        End If
                        Exit Select

                    Case 13
                        If strLine.Length > 1 Then
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strLine(1) = Replace(strLine(1), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYRightMin = CDbl(strLine(1))
                        End If
                        Exit Select

                    Case 14
                        If strLine.Length > 1 Then
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strLine(1) = Replace(strLine(1), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYRightMax = CDbl(strLine(1))
                        End If
                        Exit Select

                    Case 15
                        If strLine.Length > 1 Then
                            ' The monitor address ends the setting lines, and GoTo leaves the loop
                            ' for the colour section. If the file ends earlier, the loop stops on
                            ' Peek and falls into the same section, whose reads then stop at once.
                            gTrendSetting.intMonitorAdr = strLine(1)
                        End If
                        GoTo CONFIG_COLOR
                End Select
                intMaxCount = intMaxCount + 1
            Loop

CONFIG_COLOR:
            ' This reads up to 16 AI colour lines and then 7 DO lines, taking the OLE value from
            ' field 2. Each loop stops at end of file, leaving the remaining colours unchanged.
            For intIdx = 0 To TREND_MAX_AIIDX
                If fs.Peek = -1 Then
                    Exit For
                End If
                strLine = Split(fs.ReadLine, strCsvSeparator)
                If strLine.Length > 2 Then
                    gTrendSetting.AISet(intIdx).objColor = System.Drawing.ColorTranslator.FromOle(CLng(strLine(2)))
                End If
            Next
            For intIdx = 0 To TREND_MAX_DOIDX
                If fs.Peek = -1 Then
                    Exit For
                End If
                strLine = Split(fs.ReadLine, strCsvSeparator)
                If strLine.Length > 2 Then
                    gTrendSetting.DOSet(intIdx).objColor = System.Drawing.ColorTranslator.FromOle(CLng(strLine(2)))
                End If
            Next

            ' The background colours are read only if their lines exist.
            If fs.Peek <> -1 Then
                strLine = Split(fs.ReadLine, strCsvSeparator)
                If strLine.Length > 2 Then
                    gTrendSetting.objAIBackColor = System.Drawing.ColorTranslator.FromOle(CLng(strLine(2)))
                End If
            End If

            If fs.Peek <> -1 Then
                strLine = Split(fs.ReadLine, strCsvSeparator)
                If strLine.Length > 2 Then
                    gTrendSetting.objDOBackColor = System.Drawing.ColorTranslator.FromOle(CLng(strLine(2)))
                End If
            End If

            ''set Default title
            For intIdx = 0 To TREND_MAX_AIIDX
                ' Here AI titles are rebuilt from the item index and language row, so no AI title
                ' is taken from the file. An index outside 0–22 throws and ends in the catch.
                gTrendSetting.AISet(intIdx).strTitle = gstrAIName(gTransToTrend.intOsLanguage, gTrendSetting.AISet(intIdx).intSelIdx)
            Next

            For intIdx = 0 To TREND_MAX_AIIDX
                ' intType is derived from the item, not read from the file; DO types are left as
                ' they were.
                gTrendSetting.AISet(intIdx).intType = gGetAIDataType(gTrendSetting.AISet(intIdx).intSelIdx)
            Next
            fs.Close()
            Return 1 ''Successed

        Catch ex As Exception
            Dim strMsg As String
            Dim strTitle As String

            strMsg = "トレンドパラメータファイルを読取り時、エラーが発生しました。" & ControlChars.NewLine & ex.Message
            strTitle = "読取りエラー"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strMsg = "Error occurred while reading trend parameter file."
                strTitle = "Read Error"
            End If
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Debug.WriteLine("LoadFile Error:" & ex.ToString)
            Return 0 ''Failed
        End Try

    End Function

    ''' <summary>
    ''' Maps an AI item index to its value kind: 0 (FU) to TREND_TYPE_FU, TIM to TREND_TYPE_TIME,
    ''' anything else to TREND_TYPE_AI. For example, PV1 (1) gives 1 and TIM (3) gives 2. The
    ''' parameter has no declared type, so it arrives as an Object and Select Case compares it with
    ''' the Integer constants by value.
    ''' </summary>
    Public Function gGetAIDataType(ByVal intIdxSelect) As Integer
        Select Case (intIdxSelect)
            Case TREND_IDX_FU
                Return TREND_TYPE_FU
            Case TREND_IDX_TIM
                Return TREND_TYPE_TIME
            Case Else
                Return TREND_TYPE_AI
        End Select
    End Function

    ''' <summary>
    ''' Sets each AI slot's displayed decimal places from its item. PV1 and SV take the channel's
    ''' own count from intchValDP; MV1, the P terms and CM1 use 1; every other item uses 0. This
    ''' needs gTrendInfo.AIData allocated by InitilizeData, and the result goes stale if intSelIdx
    ''' or intchValDP change afterwards.
    ''' </summary>
    Public Sub SetParamDPValue()

        For intIdx = 0 To TREND_MAX_AIIDX
            Select Case gTrendSetting.AISet(intIdx).intSelIdx
                Case TREND_IDX_PV1, TREND_IDX_SV

                    ' intchValDP is filled by TrendData_LoadFile from the "chNN:n" entries. It
                    ' stays 0 after InitilizeData until such a file is loaded or other code sets
                    ' it.
                    gTrendInfo.AIData(intIdx).intValDP = gTrendInfo.AIData(intIdx).intchValDP

                Case TREND_IDX_MV1, TREND_IDX_P1, TREND_IDX_P2, TREND_IDX_P3, _
                    TREND_IDX_CM1, TREND_IDX_P

                    gTrendInfo.AIData(intIdx).intValDP = 1

                Case TREND_IDX_I1, TREND_IDX_D1, TREND_IDX_I2, TREND_IDX_D2, _
                    TREND_IDX_I3, TREND_IDX_D3, TREND_IDX_I, TREND_IDX_D
                    gTrendInfo.AIData(intIdx).intValDP = 0
                Case TREND_IDX_TIM, TREND_IDX_STP, TREND_IDX_PAT, _
                    TREND_IDX_PT, TREND_IDX_RN, TREND_IDX_RM
                    gTrendInfo.AIData(intIdx).intValDP = 0
                Case Else
                    gTrendInfo.AIData(intIdx).intValDP = 0
            End Select
        Next intIdx
    End Sub

    ''' <summary>
    ''' Get Data Type and Decimal Point to save
    ''' </summary>
    ''' <param name="strType"></param>
    ''' <param name="strDP"></param>
    ''' <remarks></remarks>
    Public Sub GetType_DPToSaveFile(ByRef strType As String, ByRef strDP As String)
        ' This is a combined table of 23 addresses. Positions 0–15 are AI slots and 16–22 are DO
        ' slots, so any position above 15 identifies a DO slot.
        Dim intAdr(TREND_MAX_AIIDX + TREND_MAX_DOIDX + 1) As Integer
        Dim intFindIdx As Integer
        Dim strCsvSeparator As String = gTransToTrend.strOSCsvSeparator

        For intIdx = 0 To TREND_MAX_AIIDX
            intAdr(intIdx) = gTrendSetting.AISet(intIdx).intAdr
        Next intIdx

        For intIdx = 0 To TREND_MAX_DOIDX
            intAdr(TREND_MAX_AIIDX + intIdx + 1) = gTrendSetting.DOSet(intIdx).intAdr
        Next intIdx

        ' Scanning addresses in ascending order emits entries sorted by address, each address at
        ' most once. Array.IndexOf returns the first slot holding an address, so when slots share
        ' one, only the lowest position is used, AI before DO. With the defaults every slot has
        ' address 1, giving a single entry taken from AI slot 0.
        For intIdx = 1 To 99
            intFindIdx = Array.IndexOf(intAdr, intIdx)
            If intFindIdx > TREND_MAX_AIIDX Then
                ' Each entry is the CSV separator, "ch", a two-digit address, STR_SEPARATOR and
                ' the value; for example, ",ch07:1" for address 7 with one decimal place.
                ' TrendData_LoadFile reads the address from characters 2–3 and the value from
                ' character 5 on. Results are appended to the ByRef strings, so callers pass them
                ' empty.
                strType += strCsvSeparator & "ch" & Format(intAdr(intFindIdx), "00") & STR_SEPARATOR & gTrendInfo.DOData(intFindIdx - TREND_MAX_AIIDX - 1).strType
                strDP += strCsvSeparator & "ch" & Format(intAdr(intFindIdx), "00") & STR_SEPARATOR & gTrendInfo.DOData(intFindIdx - TREND_MAX_AIIDX - 1).intchValDP.ToString
            ElseIf intFindIdx >= 0 Then
                ' An IndexOf result of -1, meaning no slot has the address, adds nothing.
                strType += strCsvSeparator & "ch" & Format(intAdr(intFindIdx), "00") & STR_SEPARATOR & gTrendInfo.AIData(intFindIdx).strType
                strDP += strCsvSeparator & "ch" & Format(intAdr(intFindIdx), "00") & STR_SEPARATOR & gTrendInfo.AIData(intFindIdx).intchValDP.ToString
            End If
        Next intIdx

    End Sub

    ''' <summary>
    ''' Save data to file 
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TrendData_SaveFile(ByVal strFileName As String) As Integer
        ' Writes the whole session to strFileName and returns 1, or 0 on failure. The file holds
        ' two locale header lines, ten header lines in the order TrendData_LoadFile's Select Case
        ' expects, then one row per stored sample, oldest first. Settings travel with the data, so
        ' loading the file restores the slot items, axes, colours and check states as saved.
        Dim fs As System.IO.StreamWriter = Nothing
        Dim strData As String
        Dim strInt2Char2 As String = ""
        Dim strLabel As String
        Dim strTempPath As String
        Dim intDataIdx As Integer
        Dim intSaveIdx As Integer
        Dim intAIDataCount As Integer
        Dim strCsvSeparator As String
        Dim strDecimalSymbol As String
        Dim strType As String = ""

        strDecimalSymbol = gTransToTrend.strOsDecimalSymbol
        strCsvSeparator = gTransToTrend.strOSCsvSeparator

        Try

            ' A name without a folder gives "", which CreateDirectory refuses, and the save returns 0.
            strTempPath = IO.Path.GetDirectoryName(strFileName)
            ''check the directory is exist or not!
            If System.IO.Directory.Exists(strTempPath) = False Then
                'If the directory doesn't exist, create it.
                System.IO.Directory.CreateDirectory(strTempPath)
            End If

            ''Delete exist file
            If System.IO.File.Exists(strFileName) = True Then
                ' The old file is deleted, then the writer below opens in append mode, so it
                ' always starts from an empty file.
                System.IO.File.Delete(strFileName)
            End If

            ' Written in code page 932 (Shift-JIS), in which TrendData_LoadFile reads it back.
            fs = New System.IO.StreamWriter(strFileName, True, System.Text.Encoding.GetEncoding(932))

            ' This builds the ",chNN:type" and ",chNN:dp" lists up front. They are appended to the
            ' start-time line and to the data-type line.
            GetType_DPToSaveFile(strType, strInt2Char2)

            strLabel = "CSVの区切り"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "CSV Separator"
            End If
            strData = strLabel & STR_SEPARATOR & strCsvSeparator
            fs.WriteLine(strData)

            strLabel = "小数点の記号"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Decimal Symbol"
            End If
            strData = strLabel & STR_SEPARATOR & strDecimalSymbol
            fs.WriteLine(strData)

            ' Field 2 is a fixed "Addr:Type" caption, so the loader starts reading channel entries
            ' at field 3.
            strData = "収集開始時刻" & strCsvSeparator & Format(gTrendInfo.dteTrendStart, FORMATSTRING_TIMEDATE) & strCsvSeparator & "アドレス" & STR_SEPARATOR & "型式"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strData = "StartTime" & strCsvSeparator & Format(gTrendInfo.dteTrendStart, FORMATSTRING_TIMEDATE) & strCsvSeparator & "Addr" & STR_SEPARATOR & "Type"
            End If
            strData &= strType
            fs.WriteLine(strData)

            ' This line also records the slot counts 16 and 7, but the loader reads only the end
            ' time from it.
            strData = "収集終了時刻" & strCsvSeparator & Format(gTrendInfo.dteTrendEnd, FORMATSTRING_TIMEDATE) & strCsvSeparator & (TREND_MAX_AIIDX + 1).ToString & strCsvSeparator & (TREND_MAX_DOIDX + 1).ToString
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strData = "EndTime" & strCsvSeparator & Format(gTrendInfo.dteTrendEnd, FORMATSTRING_TIMEDATE) & strCsvSeparator & (TREND_MAX_AIIDX + 1).ToString & strCsvSeparator & (TREND_MAX_DOIDX + 1).ToString
            End If

            fs.WriteLine(strData)

            strLabel = "設定ＡＩ"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "AI Setting"
            End If

            For intIdx = 0 To TREND_MAX_AIIDX
                ' Each AI slot takes three fields: two-digit address, item index and axis. Slot k
                ' occupies fields 3k+1 to 3k+3; for example, slot 2 uses fields 7, 8 and 9.
                strLabel = strLabel & strCsvSeparator & Format(gTrendSetting.AISet(intIdx).intAdr, "00") & strCsvSeparator & gTrendSetting.AISet(intIdx).intSelIdx & _
                                    strCsvSeparator & gTrendSetting.AISet(intIdx).intYAxis.ToString
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "設定ＤＯ"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "DO Setting"
            End If

            For intIdx = 0 To TREND_MAX_DOIDX
                ' DO slots use the same three-field layout, with the title as the third field.
                strLabel = strLabel & strCsvSeparator & Format(gTrendSetting.DOSet(intIdx).intAdr, "00") & strCsvSeparator & gTrendSetting.DOSet(intIdx).intSelIdx & _
                                        strCsvSeparator & gTrendSetting.DOSet(intIdx).strTitle
            Next intIdx
            fs.WriteLine(strLabel)

            strLabel = "周期" & strCsvSeparator
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "Period" & strCsvSeparator
            End If
            ' This line holds the period, then four axis limits each after a caption, then 23 slot
            ' colours and 2 backgrounds, 35 fields in all. The first colour lands at field 10.
            strData = strLabel & gTrendSetting.intCircle.ToString
            strLabel = strCsvSeparator & "左軸下" & strCsvSeparator
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = strCsvSeparator & "LeftAxisMin" & strCsvSeparator
            End If

            strData &= strLabel & gTrendSetting.dblYLeftMin.ToString
            strLabel = strCsvSeparator & "左軸上" & strCsvSeparator
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = strCsvSeparator & "LeftAxisMax" & strCsvSeparator
            End If

            strData &= strLabel & gTrendSetting.dblYLeftMax.ToString
            strLabel = strCsvSeparator & "右軸下" & strCsvSeparator
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = strCsvSeparator & "RightAxisMin" & strCsvSeparator
            End If
            strData &= strLabel & gTrendSetting.dblYRightMin.ToString
            strLabel = strCsvSeparator & "右軸上" & strCsvSeparator
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = strCsvSeparator & "RightAxisMax" & strCsvSeparator
            End If
            strData &= strLabel & gTrendSetting.dblYRightMax.ToString
            For intIdx = 0 To TREND_MAX_AIIDX
                strData &= strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.AISet(intIdx).objColor)
            Next

            For intIdx = 0 To TREND_MAX_DOIDX
                strData &= strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.DOSet(intIdx).objColor)
            Next
            strData &= strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.objAIBackColor)
            strData &= strCsvSeparator & System.Drawing.ColorTranslator.ToOle(gTrendSetting.objDOBackColor)
            fs.WriteLine(strData)

            strLabel = "AI Y軸のタイトル"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "AI YAxis title"
            End If
            strData = strLabel & strCsvSeparator & gTrendSetting.strYLeftTitle & strCsvSeparator & gTrendSetting.strYRightTitle
            fs.WriteLine(strData)

            strData = "モニタアドレス"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strData = "Monitor address"
            End If

            ' The monitor address sits at field 1, the PA number at field 3 and the step number at
            ' field 5, each after a caption.
            strData = strData & strCsvSeparator & gTrendSetting.intMonitorAdr
            strData = strData & strCsvSeparator & "PA" & strCsvSeparator & gTrendInfo.intMonitorPANo
            strData = strData & strCsvSeparator & "STP" & strCsvSeparator & gTrendInfo.intMonitorStepNo
            fs.WriteLine(strData)

            ''AI data
            intSaveIdx = gTrendInfo.intDataIndex
            ' The row count is intDataIndex + 1, or all 60,000 positions once the buffer has
            ' wrapped. For example, intDataIndex 99 gives 100 rows unwrapped and 60,000 wrapped.
            intAIDataCount = intSaveIdx + 1
            If gTrendInfo.blnDataOverMax = True Then
                intAIDataCount = TREND_MAX_DATA + 1
            End If

            ''Number of line data (outilne at second row)
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                ' The count is at field 1 and the X-axis range index at field 3. The start date
                ' (date part only), hour index and minute index follow at fields 5–7, the same in
                ' both languages.
                strData = "NumData" & strCsvSeparator & intAIDataCount.ToString & _
                                            strCsvSeparator & "XAxis" & strCsvSeparator & gTrendSetting.intXRangeIdx.ToString

                strData = strData & strCsvSeparator & "XAxisStartTime" & strCsvSeparator & Format(gTrendSetting.dteXStartDate, "yyyy/MM/dd") & strCsvSeparator & gTrendSetting.intXStartHourIdx & strCsvSeparator & gTrendSetting.intXStartMinIdx
            Else
                strData = "データ数" & strCsvSeparator & intAIDataCount.ToString & _
                                            strCsvSeparator & "軸時間幅" & strCsvSeparator & gTrendSetting.intXRangeIdx.ToString

                strData = strData & strCsvSeparator & "軸表示開始時間" & strCsvSeparator & Format(gTrendSetting.dteXStartDate, "yyyy/MM/dd") & strCsvSeparator & gTrendSetting.intXStartHourIdx & strCsvSeparator & gTrendSetting.intXStartMinIdx
            End If
            fs.WriteLine(strData)


            ''Save Data Type
            strLabel = "種類と小数点"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "DataType and D.P."
            End If
            ' This line is the label plus 16 AI types and 7 DO types, so the decimal-point entries
            ' appended after them begin at field 24.
            For intIdx = 0 To TREND_MAX_AIIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.AISet(intIdx).intType.ToString
            Next
            For intIdx = 0 To TREND_MAX_DOIDX
                strLabel = strLabel & strCsvSeparator & gTrendSetting.DOSet(intIdx).intType.ToString
            Next

            strLabel = strLabel + strInt2Char2
            fs.WriteLine(strLabel)

            strLabel = "Ｎｏ．" & strCsvSeparator & "日時"
            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strLabel = "No." & strCsvSeparator & "DateTime"
            End If
            For intIdx = 0 To TREND_MAX_AIIDX
                ' The column headers are "n:title", with n restarting at 1 for the DO slots; the
                ' loader keeps the text after the first STR_SEPARATOR. The 23 check flags follow
                ' on the same line, starting at field 25.
                strLabel = strLabel & strCsvSeparator & (intIdx + 1).ToString & STR_SEPARATOR & gTrendSetting.AISet(intIdx).strTitle
            Next
            For intIdx = 0 To TREND_MAX_DOIDX
                strLabel = strLabel & strCsvSeparator & (intIdx + 1).ToString & STR_SEPARATOR & gTrendSetting.DOSet(intIdx).strTitle
            Next
            For intIdx = 0 To TREND_MAX_AIIDX
                If gTrendSetting.AISet(intIdx).blnCheck = True Then
                    strLabel = strLabel & strCsvSeparator & "1"
                Else
                    strLabel = strLabel & strCsvSeparator & "0"
                End If
            Next intIdx

            For intIdx = 0 To TREND_MAX_DOIDX
                If gTrendSetting.DOSet(intIdx).blnCheck = True Then
                    strLabel = strLabel & strCsvSeparator & "1"
                Else
                    strLabel = strLabel & strCsvSeparator & "0"
                End If
            Next intIdx
            fs.WriteLine(strLabel)
            Dim intIndex As Integer = 0

            ' A wrapped buffer is written in time order: the positions after intDataIndex, which
            ' hold the oldest samples, first, then positions 0 to intDataIndex. For intDataIndex
            ' 99, positions 100–59999 become rows 1–59900 and positions 0–99 become rows
            ' 59901–60000.
            If gTrendInfo.blnDataOverMax = True Then
                intDataIdx = gTrendInfo.intDataIndex
                For intIdx = intDataIdx + 1 To TREND_MAX_DATA
                    intIndex += 1
                    strData = GetOneRowTrendData(intIdx, intIndex, strCsvSeparator)
                    fs.WriteLine(strData)
                Next intIdx
            End If

            ' When intSaveIdx is -1 and the buffer has not wrapped, this loop does not run and the
            ' file holds headers only.
            For intIdx = 0 To intSaveIdx
                intIndex += 1
                strData = GetOneRowTrendData(intIdx, intIndex, strCsvSeparator)
                fs.WriteLine(strData)
            Next intIdx

            fs.Close()

            Return 1 ''Successed

        Catch ex As Exception
            Dim strMsg As String
            Dim strTitle As String

            ' While a trend run is active (blnTrend True), a failure is neither shown nor logged;
            ' only the return value of 0 reports it.
            If gTrendInfo.blnTrend = False Then
                strMsg = "トレンドデータファイルを書込み時、エラーが発生しました。" & ControlChars.NewLine & ex.Message
                strTitle = "保存エラー"
                If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                    strMsg = "Error occurred while writing trend data file."
                    strTitle = "Save error"
                End If
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Debug.WriteLine("SaveFile Error:" & ex.ToString)
            End If

            If fs IsNot Nothing Then
                fs.Close()
            End If

            Return 0 ''Failed
        End Try
    End Function

    ''' <summary>
    ''' Formats sample position intIdx as one data row of 25 fields: the 1-based row number intNo,
    ''' the timestamp, 16 AI fields and 7 DO fields. Sentinel values become their marker strings.
    ''' NODATA, and any slot with no item, become empty fields. Other values use Decimal.ToString in
    ''' the current culture.
    ''' </summary>
    Public Function GetOneRowTrendData(ByVal intIdx As Integer, ByVal intNo As Integer, ByVal strCsvSeparator As String) As String
        Dim intIdx2 As Integer
        Dim strValue As String
        Dim strInt2Char2 As String = ""
        Dim strData As String

        ' This runs once per row, up to 60,000 times per save, processing pending window messages
        ' so the interface keeps responding during a long save.
        Application.DoEvents()
        ''Date
        strData = intNo.ToString & strCsvSeparator & Format(gTrendInfo.dteXData(intIdx), FORMATSTRING_TIMEDATE)

        ''AI Data
        For intIdx2 = 0 To TREND_MAX_AIIDX
            ' Slots with item 0 always produce an empty field, whatever their buffer holds.
            If gTrendSetting.AISet(intIdx2).intSelIdx > 0 Then

                If gTrendInfo.AIData(intIdx2).decData(intIdx) = TREND_NODATA Then
                    strValue = strInt2Char2
                ElseIf gTrendInfo.AIData(intIdx2).decData(intIdx) = TREND_OVER Then
                    strValue = TREND_OVER_STR
                ElseIf gTrendInfo.AIData(intIdx2).decData(intIdx) = TREND_UNDER Then
                    strValue = TREND_UNDER_STR
                ElseIf gTrendInfo.AIData(intIdx2).decData(intIdx) = TREND_ERROR Then
                    strValue = TREND_ERROR_STR
                Else
                    ' For example, 25.3 is written as "25.3" or "25,3" depending on the current
                    ' culture's decimal symbol.
                    strValue = gTrendInfo.AIData(intIdx2).decData(intIdx).ToString
                End If
            Else
                strValue = strInt2Char2
            End If

            strData = strData & strCsvSeparator & strValue
        Next intIdx2

        ''DO Data
        For intIdx2 = 0 To TREND_MAX_DOIDX
            ' For DO slots, item 0 is TREND_IDX_NO, so unassigned DO slots are written empty.
            If gTrendSetting.DOSet(intIdx2).intSelIdx > 0 Then

                If gTrendInfo.DOData(intIdx2).decData(intIdx) = TREND_NODATA Then
                    strValue = strInt2Char2
                ElseIf gTrendInfo.DOData(intIdx2).decData(intIdx) = TREND_OVER Then
                    strValue = TREND_OVER_STR
                ElseIf gTrendInfo.DOData(intIdx2).decData(intIdx) = TREND_UNDER Then
                    strValue = TREND_UNDER_STR
                ElseIf gTrendInfo.DOData(intIdx2).decData(intIdx) = TREND_ERROR Then
                    strValue = TREND_ERROR_STR
                Else
                    strValue = gTrendInfo.DOData(intIdx2).decData(intIdx).ToString
                End If

            Else
                strValue = strInt2Char2
            End If

            strData = strData & strCsvSeparator & strValue
        Next intIdx2

        Return strData

    End Function


    ''' <summary>
    ''' Read trend data from file
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TrendData_LoadFile(ByVal strFileName As String) As Integer
        ' Replaces the session with a file written by TrendData_SaveFile. It clears the buffers,
        ' restores settings from the header lines, then reads up to the stored count of rows into
        ' positions 0 onward. It returns 1 on success. It returns 0 if the file is missing, has no
        ' sample count, or fails to parse, the last after a message. The loaded buffer is linear:
        ' blnDataOverMax stays False.
        Dim intMaxCount As Integer = 1
        Dim intIdx As Integer
        Dim intIdx2 As Integer
        Dim intAdr As Integer
        Dim intAILimmect As Integer
        Dim strDim() As String
        Dim strDecimalSymbol As String
        Dim strCsvSeparator As String
        Dim strData As String
        Dim intLoopMax As Integer

        strDecimalSymbol = gTransToTrend.strOsDecimalSymbol
        strCsvSeparator = gTransToTrend.strOSCsvSeparator

        Try
            If System.IO.File.Exists(strFileName) = False Then
                Return 0 ''Failed
            End If

            Dim fs As New System.IO.StreamReader(strFileName, System.Text.Encoding.GetEncoding(932))

            ' gTrendInfo is cleared before parsing, so even a failed load has already discarded
            ' the previous samples. gTrendSetting is not reset and keeps any field the file does
            ' not supply.
            InitilizeData()
            'Get Separator
            If fs.Peek <> -1 Then
                strData = fs.ReadLine
                ' As in the parameter loader, the line's last character is taken as the separator.
                strData = strData.Substring(strData.Length - 1, 1)
                If strData <> "" Then
                    strCsvSeparator = strData
                End If
            End If

            'Get Decimal Symbol
            If fs.Peek <> -1 Then
                strData = fs.ReadLine
                strData = strData.Substring(strData.Length - 1, 1)
                If strData <> "" Then
                    strDecimalSymbol = strData
                End If
            End If

            ''Header data
            intMaxCount = 1
            ' In this header loop, intMaxCount n handles file line n + 2. Case 10 ends it with
            ' Exit Do, leaving the following lines for the row reader.
            Do While fs.Peek <> -1
                '' Get one line from data file
                strDim = Split(fs.ReadLine, strCsvSeparator)
                Select Case intMaxCount
                    Case 1 'Start date, channel address and type
                        If strDim.Length > 3 Then
                            gTrendInfo.dteTrendStart = CDate(strDim(1))

                            ' Entries from field 3 onward have the form "chNN:type"; empty ones
                            ' are skipped.
                            intLoopMax = strDim.Length - 1
                            For intIdx = 3 To intLoopMax
                                If strDim(intIdx) = "" Then
                                    Continue For
                                End If

                                ' Characters 2–3 hold the two-digit address and everything from
                                ' character 5 is the value, matching GetType_DPToSaveFile's
                                ' format. For example, "ch07:X" gives address 7 and type "X".
                                intAdr = CInt(strDim(intIdx).Substring(2, 2))
                                strData = strDim(intIdx).Substring(5).Trim

                                For intIdx2 = 0 To TREND_MAX_AIIDX
                                    ' The address is matched against slot addresses already in
                                    ' gTrendSetting, because the file's own slot addresses are
                                    ' read two lines later. Every slot with a matching address
                                    ' receives the type.
                                    If gTrendSetting.AISet(intIdx2).intAdr = intAdr Then
                                        gTrendInfo.AIData(intIdx2).strType = strData
                                    End If
                                Next intIdx2
                                For intIdx2 = 0 To TREND_MAX_DOIDX
                                    If gTrendSetting.DOSet(intIdx2).intAdr = intAdr Then
                                        gTrendInfo.DOData(intIdx2).strType = strData
                                    End If
                                Next intIdx2
                            Next intIdx
                        End If
                        Exit Select

                    Case 2 ' End Time
                        If strDim.Length > 1 Then
                            gTrendInfo.dteTrendEnd = CDate(strDim(1))
                        End If
                        Exit Select

                    Case 3  'AI Setting (AI address, monitor, Y axis)
                        ' This needs 49 fields: the label plus 16 × 3.
                        If strDim.Length > TREND_MAX_AIIDX * 3 + 3 Then
                            For intIdx = 0 To TREND_MAX_AIIDX
                                ' Slot k's address, item and axis sit at fields 3k+1, 3k+2 and
                                ' 3k+3. The strings convert implicitly to Integer, and non-numeric
                                ' text ends the load in the catch.
                                gTrendSetting.AISet(intIdx).intAdr = strDim(intIdx * 3 + 1)
                                gTrendSetting.AISet(intIdx).intSelIdx = strDim(intIdx * 3 + 2)
                                gTrendSetting.AISet(intIdx).intYAxis = strDim(intIdx * 3 + 3)
                            Next intIdx
                        End If
                        Exit Select
                    Case 4 'DO Setting (DO address, monitor, Name)
                        ' This needs 22 fields: the label plus 7 × 3.
                        If strDim.Length > TREND_MAX_DOIDX * 3 + 3 Then
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).intAdr = strDim(intIdx * 3 + 1)
                                gTrendSetting.DOSet(intIdx).intSelIdx = strDim(intIdx * 3 + 2)
                                gTrendSetting.DOSet(intIdx).strTitle = strDim(intIdx * 3 + 3)
                            Next intIdx
                        End If
                        Exit Select

                    Case 5
                        ' This needs 35 fields, as TrendData_SaveFile writes them: the period,
                        ' four labelled axis limits, 23 slot colours and 2 backgrounds.
                        If strDim.Length >= TREND_MAX_AIIDX + TREND_MAX_DOIDX + 14 Then
                            intIdx2 = 1

                            ' intIdx2 steps by 2 over each caption: period at 1, limits at 3, 5, 7
                            ' and 9. It then steps by 1 through the colours from field 10, ending
                            ' with the backgrounds at 33 and 34.
                            gTrendSetting.intCircle = strDim(intIdx2)
                            intIdx2 = intIdx2 + 2
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strDim(intIdx2) = Replace(strDim(intIdx2), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            ' The decimal symbol is swapped as in the parameter loader, then the
                            ' string is converted implicitly into the Decimal field.
                            gTrendSetting.dblYLeftMin = strDim(intIdx2)

                            intIdx2 = intIdx2 + 2
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strDim(intIdx2) = Replace(strDim(intIdx2), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYLeftMax = strDim(intIdx2)

                            intIdx2 = intIdx2 + 2
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strDim(intIdx2) = Replace(strDim(intIdx2), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYRightMin = strDim(intIdx2)

                            intIdx2 = intIdx2 + 2
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strDim(intIdx2) = Replace(strDim(intIdx2), strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendSetting.dblYRightMax = strDim(intIdx2)
                            intIdx2 = intIdx2 + 1

                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).objColor = System.Drawing.ColorTranslator.FromOle(CLng(strDim(intIdx2)))
                                intIdx2 = intIdx2 + 1
                            Next

                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).objColor = System.Drawing.ColorTranslator.FromOle(CLng(strDim(intIdx2)))
                                intIdx2 = intIdx2 + 1
                            Next

                            gTrendSetting.objAIBackColor = System.Drawing.ColorTranslator.FromOle(CLng(strDim(intIdx2)))

                            intIdx2 = intIdx2 + 1
                            gTrendSetting.objDOBackColor = System.Drawing.ColorTranslator.FromOle(CLng(strDim(intIdx2)))
                        End If
                        Exit Select
                    Case 6 'Y Left Axis Title, Y Right Axis Title
                        If strDim.Length > 2 Then
                            gTrendSetting.strYLeftTitle = strDim(1)
                            gTrendSetting.strYRightTitle = strDim(2)
                        End If

                    Case 7
                        ' The monitor address is at field 1, the PA number at 3 and the step
                        ' number at 5.
                        If strDim.Length > 5 Then
                            gTrendSetting.intMonitorAdr = strDim(1)
                            gTrendInfo.intMonitorPANo = strDim(3)
                            gTrendInfo.intMonitorStepNo = strDim(5)
                        End If
                        Exit Select

                    Case 8 'Number of data, X axis
                        If strDim.Length > 3 Then
                            ' The stored row count minus one becomes the last position to fill. A
                            ' count of 0 gives -1, which makes the load return 0 below.
                            gTrendInfo.intDataIndex = CInt(strDim(1)) - 1
                            gTrendSetting.intXRangeIdx = CInt(strDim(3))
                        End If
                        ' The start date, hour index and minute index are read only when all eight
                        ' fields are present.
                        If strDim.Length > 7 Then
                            gTrendSetting.dteXStartDate = CDate(strDim(5))
                            gTrendSetting.intXStartHourIdx = CInt(strDim(6))
                            gTrendSetting.intXStartMinIdx = CInt(strDim(7))
                        End If
                        Exit Select

                    Case 9 'Save Data Type
                        ' This needs 24 fields: the label plus 16 AI and 7 DO types. AI types read
                        ' here are replaced after the header loop by gGetAIDataType, so only the
                        ' DO types are kept from the file.
                        If strDim.Length >= TREND_MAX_AIIDX + TREND_MAX_DOIDX + 3 Then
                            intIdx2 = 1
                            For intIdx = 0 To TREND_MAX_AIIDX
                                gTrendSetting.AISet(intIdx).intType = strDim(intIdx2)
                                intIdx2 += 1
                            Next
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).intType = strDim(intIdx2)
                                intIdx2 += 1
                            Next
                        End If

                        'Decimal point
                        Dim intStrDimIdx As Integer = TREND_MAX_AIIDX + TREND_MAX_DOIDX + 3
                        ' Decimal-point entries "chNN:n" start at field 24. Each is applied to
                        ' every AI and DO slot whose address, by now loaded from the setting
                        ' lines, matches. For example, "ch03:1" sets intchValDP to 1 on every slot
                        ' at address 3.
                        intLoopMax = strDim.Length - 1
                        For intIdx = intStrDimIdx To intLoopMax
                            If strDim(intIdx) = "" Then
                                Continue For
                            End If

                            intAdr = CInt(strDim(intIdx).Substring(2, 2))
                            intAILimmect = CInt(strDim(intIdx).Substring(5))

                            For intIdx2 = 0 To TREND_MAX_AIIDX
                                If gTrendSetting.AISet(intIdx2).intAdr = intAdr Then
                                    gTrendInfo.AIData(intIdx2).intchValDP = intAILimmect
                                End If
                            Next intIdx2

                            For intIdx2 = 0 To TREND_MAX_DOIDX
                                If gTrendSetting.DOSet(intIdx2).intAdr = intAdr Then
                                    gTrendInfo.DOData(intIdx2).intchValDP = intAILimmect
                                End If
                            Next intIdx2
                        Next
                        Exit Select

                    Case 10
                        If strDim.Length >= TREND_MAX_AIIDX + TREND_MAX_DOIDX + 4 Then
                            intIdx2 = 2
                            For intIdx = 0 To TREND_MAX_AIIDX
                                ' Titles start at field 2, after the row-number and time captions.
                                ' Each is the text after the first STR_SEPARATOR, trimmed; for
                                ' example, "3:MV1" gives "MV1".
                                gTrendSetting.AISet(intIdx).strTitle = strDim(intIdx2).Substring(strDim(intIdx2).IndexOf(STR_SEPARATOR) + 1).Trim
                                intIdx2 += 1
                            Next
                            For intIdx = 0 To TREND_MAX_DOIDX
                                gTrendSetting.DOSet(intIdx).strTitle = strDim(intIdx2).Substring(strDim(intIdx2).IndexOf(STR_SEPARATOR) + 1).Trim
                                intIdx2 += 1
                            Next
                        End If

                        ' The check flags follow the 23 titles from field 25. A trimmed "1" means
                        ' checked; anything else means unchecked.
                        If strDim.Length >= TREND_MAX_AIIDX + TREND_MAX_DOIDX + 4 + TREND_MAX_AIIDX + TREND_MAX_DOIDX + 1 Then
                            intIdx2 = TREND_MAX_AIIDX + TREND_MAX_DOIDX + 4
                            For intIdx = 0 To TREND_MAX_AIIDX
                                If strDim(intIdx2).Trim = "1" Then
                                    gTrendSetting.AISet(intIdx).blnCheck = True
                                Else
                                    gTrendSetting.AISet(intIdx).blnCheck = False
                                End If
                                intIdx2 += 1
                            Next
                            For intIdx = 0 To TREND_MAX_DOIDX
                                If strDim(intIdx2).Trim = "1" Then
                                    gTrendSetting.DOSet(intIdx).blnCheck = True
                                Else
                                    gTrendSetting.DOSet(intIdx).blnCheck = False
                                End If
                                intIdx2 += 1
                            Next
                        End If

                        ' The column-header line is the last header line, and sample rows follow.
                        Exit Do

                End Select
                intMaxCount = intMaxCount + 1
            Loop

            ' AI types are derived from the loaded items, overriding those read from the data-type
            ' line.
            For intIdx = 0 To TREND_MAX_AIIDX
                gTrendSetting.AISet(intIdx).intType = gGetAIDataType(gTrendSetting.AISet(intIdx).intSelIdx)
            Next

            If gTrendInfo.intDataIndex < 0 Then
                fs.Close()
                Return 0 ''Failed
            End If
            ' Reading stops early at end of file. Positions past the last row read keep the values
            ' InitilizeData gave them.
            For intIdx = 0 To gTrendInfo.intDataIndex
                If fs.Peek = -1 Then
                    Exit For
                End If

                strDim = Split(fs.ReadLine, strCsvSeparator)
                ' A row needs 25 fields: number, time, 16 AI and 7 DO. Shorter rows are skipped
                ' but still use up their position.
                If strDim.Length < 3 + TREND_MAX_AIIDX + TREND_MAX_DOIDX + 1 Then
                    Continue For
                End If

                ' Field 0, the row number, is ignored; rows are placed by their order in the file.
                gTrendInfo.dteXData(intIdx) = CDate(strDim(1))

                intIdx2 = 2
                For intIdx3 = 0 To TREND_MAX_AIIDX
                    ' Only slots with an item are read, so unselected slots keep zero rather than
                    ' NODATA. AI values sit at fields 2–17.
                    If gTrendSetting.AISet(intIdx3).intSelIdx > 0 Then
                        strData = strDim(intIdx2 + intIdx3).Trim
                        If strData = "" Then
                            ' Marker strings map back to sentinels: empty to NODATA, "HHHHH" to
                            ' OVER, "LLLLL" to UNDER and "*" to ERROR.
                            gTrendInfo.AIData(intIdx3).decData(intIdx) = TREND_NODATA
                        ElseIf strData = TREND_OVER_STR Then
                            gTrendInfo.AIData(intIdx3).decData(intIdx) = TREND_OVER
                        ElseIf strData = TREND_UNDER_STR Then
                            gTrendInfo.AIData(intIdx3).decData(intIdx) = TREND_UNDER
                        ElseIf strData = TREND_ERROR_STR Then
                            gTrendInfo.AIData(intIdx3).decData(intIdx) = TREND_ERROR
                        Else
                            ' For example, a file saved with "," as decimal symbol has "25,3"
                            ' turned into "25.3" on a machine whose symbol is ".", before the
                            ' implicit conversion to Decimal.
                            If strDecimalSymbol <> gTransToTrend.strOsDecimalSymbol Then
                                strData = Replace(strData, strDecimalSymbol, gTransToTrend.strOsDecimalSymbol)
                            End If
                            gTrendInfo.AIData(intIdx3).decData(intIdx) = strData
                        End If
                    End If
                Next intIdx3

                ' DO values start at field 18, after the number, the time and the 16 AI fields.
                intIdx2 = TREND_MAX_AIIDX + 3
                For intIdx3 = 0 To TREND_MAX_DOIDX
                    If gTrendSetting.DOSet(intIdx3).intSelIdx > 0 Then
                        strData = strDim(intIdx2 + intIdx3).Trim
                        If strData = "" Then
                            gTrendInfo.DOData(intIdx3).decData(intIdx) = TREND_NODATA
                        ElseIf strData = TREND_OVER_STR Then
                            gTrendInfo.DOData(intIdx3).decData(intIdx) = TREND_OVER
                        ElseIf strData = TREND_UNDER_STR Then
                            gTrendInfo.DOData(intIdx3).decData(intIdx) = TREND_UNDER
                        ElseIf strData = TREND_ERROR_STR Then
                            gTrendInfo.DOData(intIdx3).decData(intIdx) = TREND_ERROR
                        Else
                            ' DO text is converted to Decimal as written, without the
                            ' decimal-symbol swap applied to AI values.
                            gTrendInfo.DOData(intIdx3).decData(intIdx) = strData
                        End If
                    End If
                Next intIdx3
            Next intIdx
            fs.Close()

            Return 1 ''Successed

        Catch ex As Exception
            Dim strMsg As String
            Dim strTitle As String

            strMsg = "トレンドデータファイルを読取り時、エラーが発生しました。" & ControlChars.NewLine & ex.Message
            strTitle = "読取りエラー"

            If gTransToTrend.intOsLanguage <> SystemDef.SystemDefWrap.cSystemDef.OS_LANGUAGE.LANGUAGE_JAPANESE Then
                strMsg = "Error occurred while reading trend parameter file."
                strTitle = "Read error"
            End If
            MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Debug.WriteLine("LoadFile Error:" & ex.ToString)
            Return 0 ''Failed
        End Try
    End Function

End Module
