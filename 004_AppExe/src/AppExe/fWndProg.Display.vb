' Builds and resets the program-setting screen of fWndProg. InitControl gathers the custom value
' controls into four arrays, sets their captions and event handlers, and lays out the blind grid
' and the step grid. It then calls SetComboItem to fill the combo lists in the OS language.
' InitDisplay resets mProgramSetting to defaults and calls OnPattNumChanged to rebuild the pattern
' and step storage, the dgdStep rows and the pattern tabs. It then sets each control's limits,
' values and check boxes. The control arrays and grids are shared by all these methods, so
' InitControl must run before InitDisplay, which reads the arrays by fixed index.
Imports EditIfControl
Imports MainControl.MainControlWrap
Imports SystemDef.SystemDefWrap
Imports EditIfControl.EditIfControlWrap

Imports DGV_Value = System.Windows.Forms.DataGridViewCell
Imports DGV_CheckBoxCell = System.Windows.Forms.DataGridViewCheckBoxCell
Imports DGV_ComboBoxCell = System.Windows.Forms.DataGridViewComboBoxCell
Imports DGV_CheckBoxColumn = System.Windows.Forms.DataGridViewCheckBoxColumn
Imports DGV_ComboBoxColumn = System.Windows.Forms.DataGridViewComboBoxColumn

Namespace AppExe
Partial Public Class fWndProg
    Inherits System.Windows.Forms.Form

#Region "フィールド定義"
#Region "プライベート変数"

#End Region
#Region "プライベートプロパティ"


#End Region
#End Region
#Region "メソッド"
#Region "プライベートメソッド"
    ''' <summary>
    ''' コントロール初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitControl()

        ' The caption comes from mstrFormCaption at the current OS language, and the window title
        ' copies the group box text so both match.
        grpBase.Text = mstrFormCaption(mMemo.gintOsLanguage)
        Me.Text = grpBase.Text

        ' mctrlValue is sized from mstrCaption but filled by hand at indexes 0 to 5, so
        ' mstrCaption must hold exactly six entries. With fewer, an assignment below is out of
        ' range; with more, the caption loop reaches entries that are Nothing.
        ReDim mctrlValue(mstrCaption.Length - 1)

        ' ComboCount differs per slot: 1 here, 2 for the controls switched to ITEM_TYPE.COMBO, and
        ' 0 for the rest. SetComboItem later fills one item list for this control and two lists
        ' (unindexed and index 1) for each two-combo control.
        mctrlValue(0) = ctrlValueRunMode
        mctrlValue(0).ComboCount = 1

        mctrlValue(1) = ctrlValue06
        mctrlValue(1).ComboCount = 0

        ' ItemType is set only on controls that need combos; the others keep whatever ItemType the
        ' control already has.
        mctrlValue(2) = ctrlValue07
        mctrlValue(2).ItemType = ITEM_TYPE.COMBO
        mctrlValue(2).ComboCount = 2

        mctrlValue(3) = ctrlValue08
        mctrlValue(3).ItemType = ITEM_TYPE.COMBO
        mctrlValue(3).ComboCount = 2

        mctrlValue(4) = ctrlValue09
        mctrlValue(4).ComboCount = 0

        mctrlValue(5) = ctrlValue10
        mctrlValue(5).ComboCount = 0


        ' Each control gets its title from the two-dimensional mstrTitle (language, index), its
        ' button caption, the language code and an empty unit. TabIndex restarts at 0 in every
        ' control group.
        For i As Integer = 0 To mstrCaption.Length - 1
            mctrlValue(i).CaptionTitle = mstrTitle(mMemo.gintOsLanguage, i)
            mctrlValue(i).CaptionButton = mstrCaption(i)
            mctrlValue(i).OsLanguage = mMemo.gintOsLanguage
            mctrlValue(i).IsUnit = ""

            mctrlValue(i).TabIndex = i

            ' Only this group forwards all five events. The program group forwards numeric changes
            ' only, the pattern group numeric and select changes, and the blind pattern group
            ' none.
            AddHandler mctrlValue(i).OnComboSelectedIndexChanged, AddressOf mctrlValue_OnComboSelectedIndexChanged
            AddHandler mctrlValue(i).OnNumericValueChanged, AddressOf mctrlValue_OnNumericValueChanged
            AddHandler mctrlValue(i).OnSelectCheckedChanged, AddressOf mctrlValue_OnSelectCheckedChanged
            AddHandler mctrlValue(i).OnBlindCheckedChanged, AddressOf mctrlValue_OnBlindCheckedChanged
            AddHandler mctrlValue(i).OnHelpButtonClicked, AddressOf mctrlValue_OnHelpButtonClicked
        Next

        ' Same size rule as above: mstrCaptionProg must have exactly three entries to match
        ' ctrlValue00 to ctrlValue02.
        ReDim mctrlValueProg(mstrCaptionProg.Length - 1)

        mctrlValueProg(0) = ctrlValue00
        mctrlValueProg(0).ComboCount = 0

        mctrlValueProg(1) = ctrlValue01
        mctrlValueProg(1).ComboCount = 0

        mctrlValueProg(2) = ctrlValue02
        mctrlValueProg(2).ItemType = ITEM_TYPE.COMBO
        mctrlValueProg(2).ComboCount = 2


        For i As Integer = 0 To mstrCaptionProg.Length - 1
            mctrlValueProg(i).CaptionTitle = mstrTitleProg(mMemo.gintOsLanguage, i)
            mctrlValueProg(i).CaptionButton = mstrCaptionProg(i)
            mctrlValueProg(i).OsLanguage = mMemo.gintOsLanguage
            mctrlValueProg(i).IsUnit = ""

            mctrlValueProg(i).TabIndex = i

            AddHandler mctrlValueProg(i).OnNumericValueChanged, AddressOf mctrlValueProg_OnNumericValueChanged
        Next


        ' mstrCaptionPattProg must have three entries. It also sizes the blind pattern array below
        ' and the per-pattern parameter arrays in OnPattNumChanged, which keeps those groups
        ' index-aligned.
        ReDim mctrlValuePattProg(mstrCaptionPattProg.Length - 1)

        mctrlValuePattProg(0) = ctrlValue03
        mctrlValuePattProg(0).ComboCount = 0

        mctrlValuePattProg(1) = ctrlValue04
        mctrlValuePattProg(1).ComboCount = 0

        mctrlValuePattProg(2) = ctrlValue05
        mctrlValuePattProg(2).ComboCount = 0

        For i As Integer = 0 To mstrCaptionPattProg.Length - 1
            mctrlValuePattProg(i).CaptionTitle = mstrTitlePattProg(mMemo.gintOsLanguage, i)
            mctrlValuePattProg(i).CaptionButton = mstrCaptionPattProg(i)
            mctrlValuePattProg(i).OsLanguage = mMemo.gintOsLanguage
            mctrlValuePattProg(i).IsUnit = ""

            mctrlValuePattProg(i).TabIndex = i

            AddHandler mctrlValuePattProg(i).OnNumericValueChanged, AddressOf mctrlValuePattProg_OnNumericValueChanged
            AddHandler mctrlValuePattProg(i).OnSelectCheckedChanged, AddressOf mctrlValuePattProg_OnSelectCheckedChanged

        Next

        ' The blind controls reuse the pattern group's titles and captions, so slot i here pairs
        ' with mctrlValuePattProg(i). Each blind control is switched to ITEM_TYPE.BLIND.
        ReDim mctrlValueBlindPattProg(mstrCaptionPattProg.Length - 1)

        mctrlValueBlindPattProg(0) = ctrlValue031
        mctrlValueBlindPattProg(0).ItemType = ITEM_TYPE.BLIND

        mctrlValueBlindPattProg(1) = ctrlValue041
        mctrlValueBlindPattProg(1).ItemType = ITEM_TYPE.BLIND

        mctrlValueBlindPattProg(2) = ctrlValue051
        mctrlValueBlindPattProg(2).ItemType = ITEM_TYPE.BLIND

        For i As Integer = 0 To mstrCaptionPattProg.Length - 1
            mctrlValueBlindPattProg(i).CaptionTitle = mstrTitlePattProg(mMemo.gintOsLanguage, i)
            mctrlValueBlindPattProg(i).CaptionButton = mstrCaptionPattProg(i)
            mctrlValueBlindPattProg(i).OsLanguage = mMemo.gintOsLanguage
            mctrlValueBlindPattProg(i).IsUnit = ""

            mctrlValueBlindPattProg(i).TabIndex = i
        Next

        ' Both grids get the same restrictions: no rows added, deleted or resized by the user, no
        ' column reordering or resizing, and single-cell selection only. This keeps the layout
        ' built below fixed.
        dgdBlind.AllowDrop = False
        dgdBlind.AllowUserToAddRows = False
        dgdBlind.AllowUserToDeleteRows = False
        dgdBlind.AllowUserToOrderColumns = False
        dgdBlind.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgdBlind.MultiSelect = False
        dgdBlind.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgdBlind.AllowUserToResizeRows = False
        dgdBlind.AllowUserToResizeColumns = False
        dgdBlind.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgdBlind.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgdBlind.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        dgdStep.AllowDrop = False
        dgdStep.AllowUserToAddRows = False
        dgdStep.AllowUserToDeleteRows = False
        dgdStep.AllowUserToOrderColumns = False
        dgdStep.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgdStep.MultiSelect = False
        dgdStep.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgdStep.AllowUserToResizeRows = False
        dgdStep.AllowUserToResizeColumns = False
        dgdStep.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgdStep.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgdStep.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '列数を設定
        dgdBlind.ColumnCount = 0
        ' Both column collections are emptied first, so the layout is rebuilt from scratch.
        dgdStep.ColumnCount = 0

        ' lingColIdx advances once per column pair, so column i of dgdBlind and column i of
        ' dgdStep share the name "col" plus i. For example, the third pair is named "col2" in both
        ' grids, and dgdBlind holds one check box per dgdStep column.
        Dim lingColIdx As Integer = 0

        Dim dgdChk As DGV_CheckBoxColumn
        dgdChk = New DGV_CheckBoxColumn
        dgdBlind.Columns.Add(dgdChk)
        dgdBlind.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        ' The header is read from mstrStepTitle(language, column), so that array needs at least
        ' five entries in its second dimension.
        dgdBlind.Columns(lingColIdx).HeaderText = mstrStepTitle(mMemo.gintOsLanguage, lingColIdx)

        dgdBlind.Columns(lingColIdx).Width = 120

        ' The first dgdStep column is a plain text column with an empty header, unlike the combo
        ' columns that follow.
        dgdStep.Columns.Add("col" & lingColIdx.ToString, "")
        dgdStep.Columns(lingColIdx).Width = 120

        lingColIdx = lingColIdx + 1

        dgdChk = New DGV_CheckBoxColumn
        dgdBlind.Columns.Add(dgdChk)
        dgdBlind.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdBlind.Columns(lingColIdx).HeaderText = mstrStepTitle(mMemo.gintOsLanguage, lingColIdx)
        dgdBlind.Columns(lingColIdx).Width = 180

        Dim dgdComSec As DGV_ComboBoxColumn
        dgdComSec = New DGV_ComboBoxColumn

        ' Builds 101 items: -1 becomes "-" and 0 to 99 become "0" to "99", so an item's position
        ' is its value plus one.
        For i As Integer = -1 To 99
            Dim boolDash As Boolean = i = -1
            If boolDash Then
                dgdComSec.Items.Add("-")
            Else
                dgdComSec.Items.Add(i.ToString)
            End If
        Next

        dgdStep.Columns.Add(dgdComSec)
        dgdStep.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdStep.Columns(lingColIdx).Width = 90

        lingColIdx = lingColIdx + 1

        dgdChk = New DGV_CheckBoxColumn
        dgdBlind.Columns.Add(dgdChk)
        dgdBlind.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdBlind.Columns(lingColIdx).HeaderText = mstrStepTitle(mMemo.gintOsLanguage, lingColIdx)

        dgdBlind.Columns(lingColIdx).Width = 90
        ' This check box column exists to keep the column indexes aligned, but it is hidden; its
        ' dgdStep partner stays visible.
        dgdBlind.Columns(lingColIdx).Visible = False

        Dim dgdComMin As DGV_ComboBoxColumn
        dgdComMin = New DGV_ComboBoxColumn
        ' Builds 61 items: "-" followed by two-digit "00" to "59" from Format(i, "00"); for
        ' example, 5 becomes "05".
        For i As Integer = -1 To 59
            Dim boolDash As Boolean = i = -1
            If boolDash Then
                dgdComMin.Items.Add("-")
            Else
                dgdComMin.Items.Add(Format(i, "00"))
            End If

        Next
        dgdStep.Columns.Add(dgdComMin)
        dgdStep.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdStep.Columns(lingColIdx).Width = 90

        lingColIdx = lingColIdx + 1

        dgdChk = New DGV_CheckBoxColumn
        dgdBlind.Columns.Add(dgdChk)
        dgdBlind.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdBlind.Columns(lingColIdx).HeaderText = mstrStepTitle(mMemo.gintOsLanguage, lingColIdx)

        dgdBlind.Columns(lingColIdx).Width = 130

        Dim dgdComTemp As DGV_ComboBoxColumn
        dgdComTemp = New DGV_ComboBoxColumn
        ' Six items "0" to "5" with no dash entry; the humidity column below builds the same list.
        For i As Integer = 0 To 5
            dgdComTemp.Items.Add(i.ToString)
        Next
        dgdStep.Columns.Add(dgdComTemp)
        dgdStep.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdStep.Columns(lingColIdx).Width = 130

        lingColIdx = lingColIdx + 1

        dgdChk = New DGV_CheckBoxColumn
        dgdBlind.Columns.Add(dgdChk)
        dgdBlind.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdBlind.Columns(lingColIdx).HeaderText = mstrStepTitle(mMemo.gintOsLanguage, lingColIdx)

        dgdBlind.Columns(lingColIdx).Width = 130

        Dim dgdComHumi As DGV_ComboBoxColumn
        dgdComHumi = New DGV_ComboBoxColumn
        For i As Integer = 0 To 5
            dgdComHumi.Items.Add(i.ToString)
        Next
        dgdStep.Columns.Add(dgdComHumi)
        dgdStep.Columns(lingColIdx).Name = "col" & lingColIdx.ToString
        dgdStep.Columns(lingColIdx).Width = 130

        lingColIdx = lingColIdx + 1

        ' Sorting and resizing are turned off on each column of both grids, once all five column
        ' pairs exist.
        For i As Integer = 0 To dgdBlind.ColumnCount - 1
            dgdBlind.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dgdBlind.Columns(i).Resizable = DataGridViewTriState.False
        Next

        For i As Integer = 0 To dgdStep.ColumnCount - 1
            dgdStep.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dgdStep.Columns(i).Resizable = DataGridViewTriState.False
        Next

        ' Row 0's header is set while the grid has two rows, then the count is cut to one. This
        ' leaves a single row whose header is the blind title for the current language.
        dgdBlind.RowCount = 2
        dgdBlind.Rows(0).HeaderCell.Value = mstrStepBlindTitle(mMemo.gintOsLanguage)
        dgdBlind.RowCount = 1

        dgdBlind.RowHeadersWidth = 110
        dgdBlind.ClearSelection()

        ' Each check box of that row is given False explicitly rather than being left without a
        ' value.
        For i As Integer = 0 To dgdBlind.ColumnCount - 1
            dgdBlind.Rows(0).Cells(i).Value = False
        Next

        dgdStep.RowHeadersWidth = 110
        ' Creates 16 rows labelled "Step01" to "Step16"; OnPattNumChanged later resizes and
        ' relabels them for the current pattern count.
        dgdStep.RowCount = 16

        'ステップ時間のヘッダーセルの設定
        For i As Integer = 0 To dgdStep.RowCount - 1
            dgdStep.Rows(i).HeaderCell.Value = "Step" & Format(i + 1, "00")
        Next

        ' Combo lists are filled last, after each control has its ComboCount and ItemType.
        SetComboItem()

    End Sub

    ''' <summary>
    ''' コンボボックスの要素だけを追加する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetComboItem()
        ' strItem is reused throughout the method, but each ReDim allocates a new array, so a list
        ' already handed to a control is not overwritten by the next fill.
        Dim strItem() As String


        '運転モード
        ReDim strItem(gstrRunMode.GetUpperBound(1))

        ' gstrRunMode is indexed (language, item), so the item count is its second-dimension upper
        ' bound plus one.
        For i As Integer = 0 To gstrRunMode.GetUpperBound(1)
            strItem(i) = gstrRunMode(mMemo.gintOsLanguage, i)
        Next

        mctrlValue(0).ComboValue = strItem
        mctrlValue(0).IsComboSelectedIndex = 0

        ' Hour list from 0 to 99, with a Japanese suffix or "H" depending on the OS language; for
        ' example, 7 gives "7:H" on a non-Japanese system.
        ReDim strItem(0 To 99)
        For i As Integer = 0 To 99
            Dim blnJpn As Boolean = mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN
            If blnJpn Then
                strItem(i) = i.ToString & ":時"
            Else
                strItem(i) = i.ToString & ":H"
            End If

        Next

        '停止時間(時)、(分)
        mctrlValue(2).ComboValue = strItem
        ' mctrlValue(2) and mctrlValue(3) receive the same hour list in their unindexed combo,
        ' each starting at index 0.
        mctrlValue(2).IsComboSelectedIndex = 0

        '回生運転時間
        mctrlValue(3).ComboValue = strItem
        mctrlValue(3).IsComboSelectedIndex = 0


        ' Minute list from 0 to 59 with two-digit values; for example, 7 gives "07:M". It goes
        ' into combo index 1 of both two-combo controls.
        ReDim strItem(0 To 59)
        For i As Integer = 0 To 59
            Dim blnJpn As Boolean = mMemo.gintOsLanguage = mMemo.OS_LANGUAGE.JPN
            If blnJpn Then
                strItem(i) = Format(i, "00") & ":分"
            Else
                strItem(i) = Format(i, "00") & ":M"
            End If
        Next

        mctrlValue(2).ComboValue(1) = strItem
        mctrlValue(2).IsComboSelectedIndex(1) = 0

        '回生運転時間
        mctrlValue(3).ComboValue(1) = strItem
        mctrlValue(3).IsComboSelectedIndex(1) = 0

        ' Plain number lists without a suffix for mctrlValueProg(2): "0" to "99" for the unindexed
        ' combo and "00" to "59" for index 1.
        ReDim strItem(0 To 99)
        For i As Integer = 0 To 99
            strItem(i) = i.ToString

        Next

        '秒、分
        mctrlValueProg(2).ComboValue = strItem
        mctrlValueProg(2).IsComboSelectedIndex = 0
        ReDim strItem(0 To 59)
        For i As Integer = 0 To 59
            strItem(i) = Format(i, "00")
        Next

        mctrlValueProg(2).ComboValue(1) = strItem
        mctrlValueProg(2).IsComboSelectedIndex(1) = 0


    End Sub

    ''' <summary>
    ''' Brings the screen and mProgramSetting back to their defaults. It must run after InitControl,
    ''' because it reads the control arrays and grids by fixed index.
    ''' </summary>
    Public Sub InitDisplay()
        '-------------------------------------
        '変数：初期化
        '-------------------------------------
        mProgramSetting = Nothing

        ' These defaults, intDP in particular, must be set before OnPattNumChanged, which uses
        ' intDP to format each step's first value.
        mProgramSetting.intIdx_ActiveMode = 0
        mProgramSetting.intLimitStatus = 1

        mProgramSetting.intPattNum = 6
        mProgramSetting.intStepNum = 16

        mProgramSetting.decSLL = 0
        mProgramSetting.decSLH = 1200

        mProgramSetting.intDP = 0

        mProgramSetting.strUnit = mMemo.gstrUnitCD(0)

        mProgramSetting.intIdx_ActivePatt = 0

        ' Rebuilds patterns, steps, dgdStep rows and tabs for six patterns. The intStepNum of 16
        ' set above is replaced there by GetStepNumOfOnePattern's result.
        Call OnPattNumChanged(mProgramSetting.intPattNum)

        ' One blind flag and one blind status per entry of gstrCmdStepProg, all starting at False
        ' and 0.
        ReDim mProgramSetting.blnBlindSelect(0 To mMemo.gstrCmdStepProg.Length - 1)
        ReDim mProgramSetting.intBlindStatus(0 To mMemo.gstrCmdStepProg.Length - 1)

        For i As Integer = 0 To mMemo.gstrCmdStepProg.Length - 1
            mProgramSetting.blnBlindSelect(i) = False
            mProgramSetting.intBlindStatus(i) = 0
        Next

        Dim cls As cSystemDef = New cSystemDef
        Dim strMsg As cSystemDef.LIMIT_PARAM


        '------------------------------------
        'ステップ関連
        '------------------------------------
        'DP
        cls.SetLimitMessageState(mctrlValue, 0)

        mctrlValue(0).IsSelectChecked = False
        mctrlValue(0).IsBlindChecked = False


        ' Each numeric control's limits come from mclsLimitParam with kind POSITIVE_NUM and a
        ' control index, always passing -1 as the last argument.
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 1, -1)

        mctrlValue(1).LimitParam = strMsg
        mctrlValue(1).IsNumericValue = 0
        mctrlValue(1).IsSelectChecked = False
        mctrlValue(1).IsBlindChecked = False

        '停止時間
        mctrlValue(2).IsComboValue(0) = 0
        ' The stop-time combos start with value 0 and the next control's with 1. The control block
        ' further down also sets IsComboSelectedIndex to 0 on both controls, and that assignment
        ' comes last.
        mctrlValue(2).IsComboValue(1) = 0
        mctrlValue(2).IsSelectChecked = False
        mctrlValue(2).IsBlindChecked = False

        '回生運転時間
        mctrlValue(3).IsComboValue(0) = 1
        mctrlValue(3).IsComboValue(1) = 1
        mctrlValue(3).IsSelectChecked = False
        mctrlValue(3).IsBlindChecked = False

        'SN比(回生用)
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 4, -1)
        mctrlValue(4).LimitParam = strMsg
        mctrlValue(4).IsNumericValue = 1
        mctrlValue(4).IsSelectChecked = False
        mctrlValue(4).IsBlindChecked = False

        'ｻｲｸﾙ回数(回生用)
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 5, -1)
        mctrlValue(5).LimitParam = strMsg
        mctrlValue(5).IsNumericValue = 0
        mctrlValue(5).IsSelectChecked = False
        mctrlValue(5).IsBlindChecked = False


        'プログラム速度
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, CTRL_SELECT.PROGRAM_SPEED, -1)
        ' This replaces the pattern-number limit that OnPattNumChanged gave mctrlValueProg(0)
        ' earlier in this method, because both assignments target the same control.
        mctrlValueProg(0).LimitParam = strMsg
        mctrlValueProg(0).IsNumericValue = 1
        mctrlValueProg(0).IsSelectChecked = False
        mctrlValueProg(0).IsBlindChecked = False

        'プログラムZｽﾃｯﾌﾟ
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, CTRL_SELECT.PROG_Z_STEP, -1)
        mctrlValueProg(1).LimitParam = strMsg
        mctrlValueProg(1).IsNumericValue = 1
        mctrlValueProg(1).IsSelectChecked = False
        mctrlValueProg(1).IsBlindChecked = False

        'プログラムSS1ｽﾃｯﾌﾟ
        mctrlValueProg(2).IsComboSelectedIndex(0) = 0
        mctrlValueProg(2).IsComboSelectedIndex(1) = 0
        mctrlValueProg(2).IsSelectChecked = False
        mctrlValueProg(2).IsBlindChecked = False

        '----------------------------------------
        'パターン関連
        '----------------------------------------
        mctrlValueBlindPattProg(0).IsSelectChecked = False
        ' The blind pattern controls only have their check boxes cleared; they get no values or
        ' limits.
        mctrlValueBlindPattProg(0).IsBlindChecked = False

        mctrlValueBlindPattProg(1).IsSelectChecked = False
        mctrlValueBlindPattProg(1).IsBlindChecked = False

        mctrlValueBlindPattProg(2).IsSelectChecked = False
        mctrlValueBlindPattProg(2).IsBlindChecked = False

        'プログラムﾊﾟﾀｰﾝNo.
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, CTRL_SELECT.PATTERN_NO, -1)
        mctrlValuePattProg(0).LimitParam = strMsg
        mctrlValuePattProg(0).IsNumericValue = 0
        mctrlValuePattProg(0).IsSelectChecked = False
        mctrlValuePattProg(0).IsBlindChecked = False

        'プログラム開始ｽﾃｯﾌﾟNo.
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, CTRL_SELECT.START_STEP_NO, -1)
        ' The start step defaults to 1 and the end step to 0, matching the "1" and "0" that
        ' OnPattNumChanged stores for each pattern.
        mctrlValuePattProg(1).LimitParam = strMsg
        mctrlValuePattProg(1).IsNumericValue = 1
        mctrlValuePattProg(1).IsSelectChecked = False
        mctrlValuePattProg(1).IsBlindChecked = False

        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, CTRL_SELECT.END_STEP_NO, -1)
        mctrlValuePattProg(2).LimitParam = strMsg
        mctrlValuePattProg(2).IsNumericValue = 0
        mctrlValuePattProg(2).IsSelectChecked = False
        mctrlValuePattProg(2).IsBlindChecked = False

        '------------------------------------------
        '制御
        '------------------------------------------
        'DP
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 1, -1)

        ' This block repeats the DP limit and value, and also gives mctrlValue(1) the unit text
        ' from mstrUnit in place of the empty unit set by InitControl.
        mctrlValue(1).LimitParam = strMsg
        mctrlValue(1).IsNumericValue = 0

        mctrlValue(1).IsUnit = mstrUnit(mMemo.gintOsLanguage)

        '停止時間
        mctrlValue(2).IsComboSelectedIndex(0) = 0
        mctrlValue(2).IsComboSelectedIndex(1) = 0

        '回生運転時間
        mctrlValue(3).IsComboSelectedIndex(0) = 0
        mctrlValue(3).IsComboSelectedIndex(1) = 0

        'SN比(回生用)
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 4, -1)
        mctrlValue(4).LimitParam = strMsg
        mctrlValue(4).IsNumericValue = 1

        'ｻｲｸﾙ回数(回生用)
        strMsg = mclsLimitParam.GetLimitParam(LIMIT_PARAM_KIND.POSITIVE_NUM, 5, -1)
        mctrlValue(5).LimitParam = strMsg
        mctrlValue(5).IsNumericValue = 0

        'ブラインド
        For i As Integer = 0 To dgdBlind.ColumnCount - 1
            ' Each blind check box is cleared and its cell colour is refreshed through
            ' SetGridBlindCellBackColor, one column at a time.
            dgdBlind.Rows(0).Cells(i).Value = False
            SetGridBlindCellBackColor(i)
        Next

        ' SetParamSetting runs once with run-mode index 4 and again with index 0, so the screen is
        ' left on index 0.
        mctrlValue(0).IsComboSelectedIndex = 4
        Call SetParamSetting()

        mctrlValue(0).IsComboSelectedIndex = 0
        Call SetParamSetting()

        Call SetTextTempRange()
    End Sub

    ''' <summary>
    ''' Rebuilds all pattern and step storage for a new pattern count, then the dgdStep rows and one
    ''' tab per pattern. A count outside 1 to 6 returns at once and leaves everything unchanged.
    ''' </summary>
    Private Sub OnPattNumChanged(ByVal intPattNum As Integer)

        If intPattNum < 1 Or intPattNum > 6 Then
            Exit Sub
        End If

        Dim cls As cSystemDef = New cSystemDef

        Dim intIdx_Patt As Integer
        Dim intIdx_Step As Integer
        Dim intIdx As Integer

        ' mblnInitialize is True for the whole rebuild and reset to False at the end.
        mblnInitialize = True

        mProgramSetting.intPattNum = intPattNum

        ' ReDim without Preserve discards all earlier pattern data, so every value below is a
        ' fresh default.
        ReDim mProgramSetting.Pattern(mProgramSetting.intPattNum - 1)

        ' The step count depends on the pattern count through GetStepNumOfOnePattern, and every
        ' pattern gets the same number of steps.
        mProgramSetting.intStepNum = cls.GetStepNumOfOnePattern(mProgramSetting.intPattNum)

        For intIdx_Patt = 0 To mProgramSetting.intPattNum - 1

            ' Four parallel arrays per pattern, one slot per pattern caption, so index i matches
            ' mctrlValuePattProg(i).
            ReDim mProgramSetting.Pattern(intIdx_Patt).SetParam.strValue(0 To mstrCaptionPattProg.Length - 1)
            ReDim mProgramSetting.Pattern(intIdx_Patt).SetParam.blnSelect(0 To mstrCaptionPattProg.Length - 1)
            ReDim mProgramSetting.Pattern(intIdx_Patt).SetParam.intStatus(0 To mstrCaptionPattProg.Length - 1)
            ReDim mProgramSetting.Pattern(intIdx_Patt).SetParam.blnBlind(0 To mstrCaptionPattProg.Length - 1)

            '初期データ設定
            mProgramSetting.Pattern(intIdx_Patt).SetParam.strValue(0) = "0"
            ' Indexes 0 and 2 start at "0" and index 1 at "1", which requires at least three
            ' pattern captions.
            mProgramSetting.Pattern(intIdx_Patt).SetParam.strValue(2) = "0"
            mProgramSetting.Pattern(intIdx_Patt).SetParam.strValue(1) = "1"

            For intIdx = 0 To mstrCaptionPattProg.Length - 1
                mProgramSetting.Pattern(intIdx_Patt).SetParam.blnSelect(intIdx) = False
                mProgramSetting.Pattern(intIdx_Patt).SetParam.intStatus(intIdx) = 0
                mProgramSetting.Pattern(intIdx_Patt).SetParam.blnBlind(intIdx) = False
            Next

            '--------------------------
            'パターン

            '実行ステップ
            ReDim mProgramSetting.Pattern(intIdx_Patt).SetStep(mProgramSetting.intStepNum - 1)
            For intIdx_Step = 0 To mProgramSetting.intStepNum - 1

                ReDim mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).strValue(0 To mMemo.gstrCmdStepProg.Length - 1)
                ReDim mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).blnSelect(0 To mMemo.gstrCmdStepProg.Length - 1)
                ReDim mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).intStatus(0 To mMemo.gstrCmdStepProg.Length - 1)

                '初期データの設定
                For intIdx = 0 To mMemo.gstrCmdStepProg.Length - 1
                    ' Indexes 0 and 2 are skipped here because they get their own format after the
                    ' loop; all other command values start as "0". For example, with four
                    ' commands, indexes 1 and 3 become "0".
                    If intIdx <> 2 And intIdx <> 0 Then
                        mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).strValue(intIdx) = "0"
                    End If
                    mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).blnSelect(intIdx) = False
                    mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).intStatus(intIdx) = 0
                Next

                ' Index 2 starts as the two-digit "00", and index 0 is formatted by AdjustDecimal
                ' using intDP, which is 0 when called from InitDisplay. This needs at least three
                ' entries in gstrCmdStepProg.
                mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).strValue(2) = "00"
                mProgramSetting.Pattern(intIdx_Patt).SetStep(intIdx_Step).strValue(0) = AdjustDecimal("0", mProgramSetting.intDP)
            Next
        Next

        Dim limit As cSystemDef.LIMIT_PARAM

        'パターン№の制約設定
        limit.decIncriment = 1
        limit.decMax = mProgramSetting.intPattNum
        limit.decMin = 1
        limit.intDecimalPlaces = 0

        mctrlValueProg(0).IsNumericValue = 1

        mctrlValueProg(0).LimitParam = limit

        '-----------------------------

        'ステップ№の設定
        dgdStep.RowCount = 0
        dgdStep.RowCount = mProgramSetting.intStepNum + 1
        For intIdx_Step = 0 To mProgramSetting.intStepNum - 1
            dgdStep.Rows(intIdx_Step).HeaderCell.Value = "Step" & Format(intIdx_Step + 1, "00")
        Next
        dgdStep.RowCount = mProgramSetting.intStepNum

        dgdStep.ClearSelection()

        ' Tabs are rebuilt from scratch, captioned "1" up to the pattern count; the first tab is
        ' selected and intIdx_ActivePatt is reset to 0 to match.
        tabPattern.TabPages.Clear()

        Dim objtabPage As TabPage

        '------------------------
        'パターンタブを設定
        For i As Integer = 0 To mProgramSetting.intPattNum - 1
            objtabPage = New TabPage()
            objtabPage.Text = (i + 1).ToString
            tabPattern.TabPages.Add(objtabPage)
        Next
        tabPattern.SelectedIndex = 0
        'PGINDEX
        mProgramSetting.intIdx_ActivePatt = 0

        mblnInitialize = False
    End Sub
    Private Sub SetTextTempRange()

    End Sub

#End Region
#End Region
End Class
End Namespace
