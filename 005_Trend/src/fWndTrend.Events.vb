' Event handlers and graph routines for the trend window: they turn recorded channel samples into
' chart series, react to menu, toolbar and chart input, and follow events raised by mctrlMain. A
' run is requested in mnuMonitorTest_Click through mctrlMain.GetTrend and completed in
' mctrlMain_OnGetTrendInfo, which resets the buffer, starts the worker threads and the tmrDraw
' timer whose ticks call mRealTimeDrawGraph. Every handler shares mTrendMemo: gTrendInfo holds
' samples and run state, and gTrendSetting holds channel and axis options. gTrendInfo.blnTrend
' decides whether an action goes through the running trend or through direct mctrlMain commands. A
' file loaded by the Open handler is drawn in one pass by mDrawGraphUseFileData.
#Region " Options "
Option Strict On
Option Explicit On
#End Region

Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports SystemDef.SystemDefWrap
Imports MainControl

Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

#Region " Variables "

	'ADHD関連-----------------------------------------------------------------------------

	'その他 

#End Region

#Region " Private Methods for Draw graph "
    ''' <summary>
    ''' Draws the whole buffer, indexes 0 to gTrendInfo.intDataIndex, into both charts at once. It
    ''' is used after a file is loaded. Each selected channel gets its own X and Y arrays. Invalid
    ''' samples are filtered out, and consecutive invalid samples become a single CHART_HOLE point,
    ''' so the X array is rebuilt per channel instead of reusing the shared one.
    ''' </summary>
    Private Sub mDrawGraphUseFileData()
        Dim sngData As Double
        Dim sngX() As Double
        Dim sngXTmp() As Double
        Dim sngY() As Double
        Dim intDataCnt As Integer
        Dim i, j As Integer

        ' A negative index means the buffer is empty, so there is nothing to copy.
        If mTrendMemo.gTrendInfo.intDataIndex < 0 Then Return

        ' Repainの解除
        ChartAI.Repaint = False
        ' Repainting stays off until every series is loaded, so the charts redraw once at the end
        ' rather than once per series.
        ChartDO.Repaint = False

        'X軸データをコピー
        ReDim sngX(mTrendMemo.gTrendInfo.intDataIndex)
        For i = 0 To mTrendMemo.gTrendInfo.intDataIndex
            ' Times are stored as OLE Automation dates (days as a Double), so the chart X values
            ' and the AI span test in ChartAI_MouseUp use that unit.
            sngX(i) = mTrendMemo.gTrendInfo.dteXData(i).ToOADate
        Next
        ' Series 16 of AI group 1 carries the full time axis, separate from the 16 channel series
        ' 0 to 15.
        ChartAI.ChartGroups(1).ChartData.SeriesList(16).X.CopyDataIn(sngX)

        'AIを描画-------------------------------------------------------------------
        For i = 0 To 15
            ' A selection index of 0 or below means the channel is not assigned, and its series is
            ' left untouched.
            If mTrendMemo.gTrendSetting.AISet(i).intSelIdx <= 0 Then Continue For
            ReDim sngY(mTrendMemo.gTrendInfo.intDataIndex)
            ReDim sngXTmp(mTrendMemo.gTrendInfo.intDataIndex)
            intDataCnt = 0
            For j = 0 To mTrendMemo.gTrendInfo.intDataIndex
                ' Example with samples [5, NODATA, NODATA, 7]: j=0 stores 5, j=1 stores
                ' CHART_HOLE, j=2 is skipped because the last point is already a hole, and j=3
                ' stores 7. That gives 3 points, and both arrays are trimmed to that length.
                If (mTrendMemo.gTrendInfo.AIData(i).decData(j) = TREND_NODATA) Or _
                    (mTrendMemo.gTrendInfo.AIData(i).decData(j) = TREND_NAK) Or _
                    (mTrendMemo.gTrendInfo.AIData(i).decData(j) = TREND_ERROR) Then

                    ' Invalid samples before the first valid one are dropped instead of starting
                    ' the series with a hole.
                    If intDataCnt = 0 Then Continue For
                    If sngY(intDataCnt - 1) = CHART_HOLE Then Continue For
                    sngData = CHART_HOLE
                Else
                    sngData = System.Convert.ToDouble(mTrendMemo.gTrendInfo.AIData(i).decData(j))
                    ' Type 2 channels are converted by convGdata against their own Y axis before
                    ' clamping.
                    If mTrendMemo.gTrendSetting.AISet(i).intType = 2 Then
                        sngData = convGdata(sngData, mTrendMemo.gTrendSetting.AISet(i).intYAxis)
                    End If
                    ' Clamping to TREND_AXISMIN..TREND_AXISMAX keeps out-of-range values on the
                    ' chart edge.
                    If sngData < TREND_AXISMIN Then sngData = TREND_AXISMIN
                    If sngData > TREND_AXISMAX Then sngData = TREND_AXISMAX
                End If

                sngXTmp(intDataCnt) = sngX(j)
                sngY(intDataCnt) = sngData
                intDataCnt += 1
            Next
            If intDataCnt > 0 Then
                ReDim Preserve sngY(intDataCnt - 1)
                ReDim Preserve sngXTmp(intDataCnt - 1)
                ' The series is written into the chart group of the channel's selected Y axis
                ' (intYAxis), with the channel index as the series number.
                ChartAI.ChartGroups(mTrendMemo.gTrendSetting.AISet(i).intYAxis).ChartData.SeriesList(i).X.CopyDataIn(sngXTmp)
                ChartAI.ChartGroups(mTrendMemo.gTrendSetting.AISet(i).intYAxis).ChartData.SeriesList(i).Y.CopyDataIn(sngY)

                ' Lets the window process pending messages between channels while the load runs.
                Application.DoEvents()
            End If
        Next
        '------------------------------------------------------------------------------


        'DOを描画-------------------------------------------------------------------
        ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.CopyDataIn(sngX)
        ' DO channels 0 to 6 follow the same hole and filtering rules as the AI loop, but without
        ' type conversion or clamping.
        For i = 0 To 6
            'デジタルコントロール 
            If mTrendMemo.gTrendSetting.DOSet(i).intSelIdx <= 0 Then Continue For
            ReDim sngY(mTrendMemo.gTrendInfo.intDataIndex)
            ReDim sngXTmp(mTrendMemo.gTrendInfo.intDataIndex)
            intDataCnt = 0
            For j = 0 To mTrendMemo.gTrendInfo.intDataIndex
                If (mTrendMemo.gTrendInfo.DOData(i).decData(j) = TREND_NODATA) Or _
                    (mTrendMemo.gTrendInfo.DOData(i).decData(j) = TREND_NAK) Or _
                    (mTrendMemo.gTrendInfo.DOData(i).decData(j) = TREND_ERROR) Then

                    If intDataCnt = 0 Then Continue For
                    If sngY(intDataCnt - 1) = CHART_HOLE Then Continue For
                    sngData = CHART_HOLE
                Else
                    ' Each channel is lifted into its own band by adding (6 - i) * 2 + 1, so
                    ' channel 0 sits highest and channel 6 lowest. For a sample of 0 or 1, channel
                    ' 0 plots at 13 or 14 and channel 6 at 1 or 2.
                    sngData = System.Convert.ToDouble(mTrendMemo.gTrendInfo.DOData(i).decData(j) + (6 - i) * 2 + 1)
                End If

                sngXTmp(intDataCnt) = sngX(j)
                sngY(intDataCnt) = sngData
                intDataCnt += 1
            Next
            If intDataCnt > 0 Then
                ReDim Preserve sngY(intDataCnt - 1)
                ReDim Preserve sngXTmp(intDataCnt - 1)
                ChartDO.ChartGroups(0).ChartData.SeriesList(i).X.CopyDataIn(sngXTmp)
                ChartDO.ChartGroups(0).ChartData.SeriesList(i).Y.CopyDataIn(sngY)


                Application.DoEvents()
            End If
        Next
        '------------------------------------------------------------------------------

        SetTimeAxisTitle()
        ' The axis title and range are set only after every series is loaded, so they match the
        ' final data.
        SetTimeAxis()
        ' 描画開始
        ChartAI.Repaint = True
        ChartDO.Repaint = True

    End Sub

    ''' <summary>
    ''' Sets the drawing period and then redraws. An interval below 1000 ms marks the first tick
    ''' after a start, and it is replaced by the capture period: intCircle=2 gives 2000 ms. After
    ''' that, once the buffer holds more than 30000 samples or blnDataOverMax is set, the period is
    ''' raised to at least 5000 ms to limit redraw cost.
    ''' </summary>
    Private Sub tmrDraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDraw.Tick
        ' The one-time initialization path sets the interval to 1000, so the rest of this tick
        ' takes the Else branch.
        If blnInitialize Then
            blnInitialize = False
            tmrDraw.Enabled = False
            tmrDraw.Interval = 1000
            mAdjustChart()
        End If
        '取り込み周期の設定された時間で描画
        If tmrDraw.Interval < 1000 Then
            tmrDraw.Interval = (mTrendMemo.gTrendSetting.intCircle * 1000)
        Else
            If tmrDraw.Interval < 5000 And _
              (mTrendMemo.gTrendInfo.intDataIndex > 30000 Or _
              mTrendMemo.gTrendInfo.blnDataOverMax) = True Then
                tmrDraw.Interval = 5000
            End If
        End If

        mRealTimeDrawGraph()
    End Sub

#End Region

#Region " Control Event "

    ''' <summary>
    ''' Closing goes through the form's normal Close path.
    ''' </summary>
    Private Sub mnuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnd.Click
        Close()
    End Sub

#Region " Save Data "

    Private Sub mnuMonitorSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorSave.Click, btnWrite.Click
        mDataFileSaveProcess()
    End Sub

    ''' <summary>
    ''' Returns True when a file was written and False when the dialog was cancelled. FilterIndex 2
    ''' selects the CSV filter.
    ''' </summary>
    Private Function mDataFileSaveProcess() As Boolean
        dlgSave.InitialDirectory = System.Environment.CurrentDirectory
        dlgSave.Filter = "All files (*.*)|*.*|Text Documents (*.CSV)|*.CSV"
        dlgSave.FilterIndex = 2
        dlgSave.RestoreDirectory = True
        Dim dlgResult As DialogResult = dlgSave.ShowDialog()
        If dlgResult = DialogResult.OK Then
            ' While a run is active, the end time is stamped now, with sub-second precision
            ' dropped by the Format/CDate round trip, so the file records when it was cut.
            If mTrendMemo.gTrendInfo.blnTrend Then mTrendMemo.gTrendInfo.dteTrendEnd = CDate(Format(Now, "yyyy/MM/dd HH:mm:ss"))
            mTrendMemo.TrendData_SaveFile(dlgSave.FileName)
            ' Only the file name is kept, without its folder.
            mTrendMemo.gTrendInfo.StrFileName = IO.Path.GetFileName(dlgSave.FileName)
            SetTimeAxisTitle()
            ' blnSaveFile is only set for a stopped run. It is the flag mnuMonitorTest_Click
            ' checks before offering to save data a new run would replace.
            If Not mTrendMemo.gTrendInfo.blnTrend Then blnSaveFile = True
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " Open Data "

    ''' <summary>
    ''' Loads a trend file and redraws it. The toolbar and menu stay disabled during the load and
    ''' are re-enabled whether or not TrendData_LoadFile reports success (1).
    ''' </summary>
    Private Sub mnuMonitorOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorOpen.Click, btnRead.Click
        dlgOpen.InitialDirectory = System.Environment.CurrentDirectory
        dlgOpen.Filter = "All files (*.*)|*.*|Text Documents (*.CSV)|*.CSV"
        dlgOpen.FilterIndex = 2
        dlgOpen.FileName = ""
        dlgOpen.RestoreDirectory = True
        Dim dlgResult As DialogResult = dlgOpen.ShowDialog()
        If dlgResult = DialogResult.OK Then
            pnlToolBar.Enabled = False
            mnuBase.Enabled = False
            If mTrendMemo.TrendData_LoadFile(dlgOpen.FileName) = 1 Then
                mTrendMemo.gTrendInfo.StrFileName = IO.Path.GetFileName(dlgOpen.FileName)
                ' After a successful load, decimal points are applied, the chart is cleared and
                ' reconfigured, and the view is reset with mChangeGraph(0) before any data is
                ' drawn.
                mTrendMemo.SetParamDPValue()
                mClearChartGraph()
                SetDisplayParameter()
                mChangeGraph(0)
                ' The real-time draw position is set one past the last loaded sample before the
                ' whole buffer is drawn in a single pass.
                mTrendMemo.gTrendInfo.intRealTimeDrawIndex = mTrendMemo.gTrendInfo.intDataIndex + 1
                mDrawGraphUseFileData()
            End If
            pnlToolBar.Enabled = True
            mnuBase.Enabled = True
        End If
    End Sub

#End Region

#Region " Set Param "

    ''' <summary>
    ''' fDlgSet edits gTrendSetting directly, so the capture period and monitor address are read
    ''' beforehand to detect changes. blnClearGraph is reset first so that only the dialog can raise
    ''' it.
    ''' </summary>
    Private Sub mnuOptSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptSet.Click, btnSet.Click
        Dim frmSet As fDlgSet
        Dim intMonitorAdr As Integer
        Dim intCircle As Integer = mTrendMemo.gTrendSetting.intCircle

        intMonitorAdr = mTrendMemo.gTrendSetting.intMonitorAdr
        mTrendMemo.gTrendInfo.blnClearGraph = False
        frmSet = New fDlgSet
        Dim dlgResult As DialogResult = frmSet.ShowDialog()
        frmSet.Dispose()
        ' On Cancel nothing is reapplied.
        If dlgResult = DialogResult.Cancel Then Exit Sub

        If intCircle <> mTrendMemo.gTrendSetting.intCircle Then
            If mTrendMemo.gTrendInfo.blnTrend Then
                SetTimeAxisTitle()
                ' While running, a new capture period takes effect on the draw timer at once, in
                ' milliseconds.
                tmrDraw.Interval = mTrendMemo.gTrendSetting.intCircle * 1000
            Else
                If mTrendMemo.gTrendInfo.intDataIndex > 0 Then SetTimeAxisTitle()
            End If
        End If
        ' The new address is passed to mctrlMain only when it actually changed.
        If intMonitorAdr <> mTrendMemo.gTrendSetting.intMonitorAdr Then mctrlMain.TrendMonitorAdr = mTrendMemo.gTrendSetting.intMonitorAdr
        SetDisplayParameter()
        ' The chart is cleared only if the dialog asked for it and there are samples to clear.
        If mTrendMemo.gTrendInfo.blnClearGraph And mTrendMemo.gTrendInfo.intDataIndex >= 0 Then mClearChartGraph()
    End Sub

    ''' <summary>
    ''' Finds which of the 16 AI check boxes raised the event by matching names, stores the checked
    ''' state, and shows or hides the channel's series in both AI chart groups. While a run is
    ''' active, it rebuilds the trend command list with mGetTrendSendCmd and sends it only when that
    ''' call returns True.
    ''' </summary>
    Private Sub mchkAI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim chkTmp As CheckBox
        Dim intNum As Integer
        Dim i As Integer
        Dim strCmdstring() As String

        chkTmp = DirectCast(sender, CheckBox)
        i = 0
        Do
            If chkTmp.Name = mchkAI(i).Name Then
                intNum = i
                Exit Do
            End If
            i += 1
        Loop While i <= 15

        mTrendMemo.gTrendSetting.AISet(intNum).blnCheck = chkTmp.Checked

        If chkTmp.Checked = True Then
            ChartAI.ChartGroups(0).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
            ChartAI.ChartGroups(1).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
        Else
            ChartAI.ChartGroups(0).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
            ChartAI.ChartGroups(1).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
        End If
        If mTrendMemo.gTrendInfo.blnTrend Then
            ReDim strCmdstring(0)
            If mGetTrendSendCmd(strCmdstring) Then
                mctrlMain.SetTrendCommand(strCmdstring)
            End If
        End If
    End Sub

    ''' <summary>
    ''' DO version of the AI handler: it matches among the 7 DO check boxes and toggles the series
    ''' in DO group 0 only.
    ''' </summary>
    Private Sub mchkDO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim chkTmp As CheckBox
        Dim intNum As Integer
        Dim i As Integer
        Dim strCmdstring() As String

        chkTmp = DirectCast(sender, CheckBox)
        i = 0
        Do
            If chkTmp.Name = mchkDO(i).Name Then
                intNum = i
                Exit Do
            End If
            i += 1
        Loop While i <= 6

        mTrendMemo.gTrendSetting.DOSet(intNum).blnCheck = chkTmp.Checked

        If chkTmp.Checked = True Then
            ChartDO.ChartGroups(0).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
        Else
            ChartDO.ChartGroups(0).ChartData.SeriesList(intNum).Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
        End If
        If mTrendMemo.gTrendInfo.blnTrend Then
            ReDim strCmdstring(0)
            If mGetTrendSendCmd(strCmdstring) Then
                mctrlMain.SetTrendCommand(strCmdstring)
            End If
        End If

    End Sub

#End Region

#Region " Get Start Time Param Changed "



    ''' <summary>
    ''' Stores the chosen X range index, then redraws with AI_YAXIS_MAJORNUM as the mChangeGraph
    ''' mode.
    ''' </summary>
    Private Sub cboXInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboXInterval.SelectedIndexChanged
        mTrendMemo.gTrendSetting.intXRangeIdx = cboXInterval.SelectedIndex
        mChangeGraph(AI_YAXIS_MAJORNUM)
    End Sub

    Private Sub dteDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dteDate.ValueChanged
        ' StartTimeChanged reads the controls directly, so it can run before the setting is
        ' stored.
        StartTimeChanged()
        mTrendMemo.gTrendSetting.dteXStartDate = dteDate.Value
    End Sub

    Private Sub cboHour_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHour.SelectedIndexChanged
        StartTimeChanged()
        mTrendMemo.gTrendSetting.intXStartHourIdx = cboHour.SelectedIndex
    End Sub

    Private Sub cboMin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMin.SelectedIndexChanged
        StartTimeChanged()
        mTrendMemo.gTrendSetting.intXStartMinIdx = cboMin.SelectedIndex
    End Sub

    ''' <summary>
    ''' A start time is used only when both the hour and minute combos are past index 0. Their texts
    ''' are joined to the formatted date, for example "08" and "30" append " 08:30", then parsed,
    ''' and the graph is redrawn with mode 9. Otherwise a previously set start time is cleared once.
    ''' Assigning Nothing to a Date gives DateTime.MinValue, so the MinValue test prevents repeated
    ''' redraws.
    ''' </summary>
    Private Sub StartTimeChanged()
        'グラフのスタート時刻が変わった場合
        Dim strDate As String

        If cboHour.SelectedIndex > 0 And cboMin.SelectedIndex > 0 Then
            strDate = Format(dteDate.Value, "yyyy/MM/dd")
            strDate = strDate & " " & cboHour.Text & ":" & cboMin.Text
            mdteGraphStartTime = Date.Parse(strDate)
            mChangeGraph(9)
        Else
            If mdteGraphStartTime <> System.DateTime.MinValue Then
                mdteGraphStartTime = Nothing
                mChangeGraph(AI_YAXIS_MAJORNUM)
            End If
        End If

    End Sub

#End Region

#Region " Grapb Data Chage Event "

    ''' <summary>
    ''' Each view button passes a fixed mode to mChangeGraph: 0 undo, 1 zoom out, 2 zoom in, 3 to 5
    ''' the three right steps, 6 to 8 the three left steps.
    ''' </summary>
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        mChangeGraph(0)
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        mChangeGraph(1)
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        mChangeGraph(2)
    End Sub

    Private Sub btnRight1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight1.Click
        mChangeGraph(3)
    End Sub

    Private Sub btnRight2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight2.Click
        mChangeGraph(4)
    End Sub

    Private Sub btnright3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnright3.Click
        mChangeGraph(5)
    End Sub

    Private Sub btnLeft1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft1.Click
        mChangeGraph(6)
    End Sub

    Private Sub btnLeft2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft2.Click
        mChangeGraph(7)
    End Sub

    Private Sub btnLeft3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft3.Click
        mChangeGraph(8)
    End Sub

#End Region

#Region " Print And Save Image "
    ''' <summary>
    ''' mGetPrintImage is expected to fill bitmapImage. When it stays Nothing, or the print dialog
    ''' is cancelled, nothing is printed. The page is set to landscape before the dialog opens.
    ''' </summary>
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click, btnPrint.Click
        Dim prn As Printing.PrintDocument
        dlgPrint.PrinterSettings.DefaultPageSettings.Landscape = True
        mGetPrintImage()
        If bitmapImage Is Nothing Then Exit Sub
        If dlgPrint.ShowDialog() = DialogResult.Cancel Then Exit Sub
        prn = New Printing.PrintDocument()
        prn.PrinterSettings = dlgPrint.PrinterSettings
        AddHandler prn.PrintPage, AddressOf PrintDocument_PrintPage
        prn.Print()

    End Sub

    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        Dim printX As Integer
        Dim printY As Integer

        ' Centers the image on the page: a page 1100 wide with an image 900 wide gives printX =
        ' 100. Integer division drops any half pixel.
        printX = (ev.PageBounds.Width - bitmapImage.Width) \ 2
        printY = (ev.PageBounds.Height - bitmapImage.Height) \ 2
        ev.Graphics.DrawImage(bitmapImage, printX, printY)
        ev.HasMorePages = False     ' 印刷ページは1枚のみ
        ' The bitmap is disposed after the single page, so the next print or copy needs a fresh
        ' one from mGetPrintImage.
        bitmapImage.Dispose()
    End Sub


    ''' <summary>
    ''' Captures the chart image with mGetPrintImage, replaces the clipboard contents with it, then
    ''' disposes the bitmap.
    ''' </summary>
    Private Sub mnuClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClip.Click, btnClip.Click
        mGetPrintImage()
        If bitmapImage Is Nothing Then Exit Sub

        System.Windows.Forms.Clipboard.Clear()   'Windows クリップボードをクリア
        System.Windows.Forms.Clipboard.SetImage(bitmapImage) 'Clipboard に貼り付け
        bitmapImage.Dispose()
    End Sub

#End Region


#End Region

    ''' <summary>
    ''' Toggles the trend run. When stopped, it checks that channels are selected, confirms, offers
    ''' to save an unsaved buffer, and asks mctrlMain.GetTrend to start; the run itself begins in
    ''' mctrlMain_OnGetTrendInfo. When running, it confirms, stops through mctrlMain.StopTrend,
    ''' winds down the worker threads, and unlocks the window.
    ''' </summary>
    Private Sub mnuMonitorTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorTest.Click, btnTest.Click
        Dim ArInt(0) As Integer
        Dim ArStr(0) As String
        Dim strTitle As String
        Dim strMsg As String
        Dim dteTS, dteTmp As Date
        Dim objT As TimeSpan

        If mTrendMemo.gTrendInfo.blnTrend = False Then
            strTitle = "情報"
            strMsg = "トレンド項目が選択されていません。"
            If mTrendMemo.gTransToTrend.intOsLanguage <> OS_LANGUAGE.OS_LANG_JPN Then
                strTitle = "Information"
                strMsg = "Trend parameter not selected."
            End If
            ' mGetTrendSendParameter fills ArInt and ArStr with the channel list. False means no
            ' trend item is selected, and the run is not started.
            If mGetTrendSendParameter(ArInt, ArStr) = False Then
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            '起動確定
            strTitle = "確認"
            strMsg = "トレンドモニターを開始します。"
            If mTrendMemo.gTransToTrend.intOsLanguage <> _
                OS_LANGUAGE.OS_LANG_JPN Then
                strTitle = "Confirmation"
                strMsg = "Trend monitor will start."
            End If
            If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, _
                       MessageBoxIcon.Asterisk) = DialogResult.No Then Exit Sub

            ' An error window left from the previous run is closed before a new one starts.
            If mfrmErrorMsg Is Nothing = False Then
                mfrmErrorMsg.Dispose()
                mfrmErrorMsg = Nothing
            End If
            strTitle = "情報"
            strMsg = "データが保存されていません。データを保存しますか？"
            If mTrendMemo.gTransToTrend.intOsLanguage <> _
                OS_LANGUAGE.OS_LANG_JPN Then
                strTitle = "Information"
                strMsg = "Data is not saved.  Save data?"
            End If

            ' The save prompt appears only when the buffer holds samples and blnSaveFile shows
            ' they were not saved after the run stopped.
            If mTrendMemo.gTrendInfo.intDataIndex >= 0 And blnSaveFile = False Then
                If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question) = DialogResult.Yes Then
                    mDataFileSaveProcess()

                End If
            End If
            mctrlMain.TrendMonitorAdr = mTrendMemo.gTrendSetting.intMonitorAdr
            ' The period is sent in milliseconds. A return of 1 only means the request was
            ' accepted, so the controls stay locked until OnGetTrendInfo reports the result.
            If mctrlMain.GetTrend(mTrendMemo.gTrendSetting.intCircle * 1000, _
                  ArInt, ArStr) = 1 Then
                Debug.WriteLine("Start trend")
                ControlEnabled = False
                Me.ControlBox = False
                Me.SetFormControlEnableParam(False)

            Else
                Debug.WriteLine("Start trend failed")
            End If

        Else
            strTitle = "確認"
            strMsg = "トレンドモニターを停止します。"
            If mTrendMemo.gTransToTrend.intOsLanguage <> _
                OS_LANGUAGE.OS_LANG_JPN Then
                strTitle = "Confirmation"
                strMsg = "Trend monitor will stop."
            End If
            If MessageBox.Show(strMsg, strTitle, MessageBoxButtons.YesNo, _
                       MessageBoxIcon.Asterisk) = DialogResult.No Then Exit Sub

            ' The UI is reset only when StopTrend returns 1. Otherwise the run state is left as it
            ' was.
            If mctrlMain.StopTrend() = 1 Then
                If Not mTMeasure Is Nothing Then
                    dteTS = Now
                    ' Waits at most 3 seconds for the measuring thread to report ThreadCanEnd
                    ' nonzero, then ends it either way and drops all references.
                    Do While (mTMeasureClass.ThreadCanEnd = 0)
                        dteTmp = Now
                        objT = dteTmp.Subtract(dteTS)
                        If objT.TotalSeconds >= 3 Then Exit Do
                    Loop

                    mTMeasure.Abort()
                    mTMeasure = Nothing
                    mTMeasureClass.CtrlMain = Nothing
                    mTMeasureClass = Nothing
                End If
                If mTrendMemo.gTransToTrend.blnTrendAutoSave = True Then
                    If Not mTDataSave Is Nothing Then
                        dteTS = Now
                        ' The auto-save thread exists only with blnTrendAutoSave and gets up to 8
                        ' seconds before it is ended.
                        Do While (mTDataSaveClass.ThreadCanEnd = 0)
                            dteTmp = Now
                            objT = dteTmp.Subtract(dteTS)
                            If objT.TotalSeconds >= 8 Then Exit Do
                        Loop

                        mTDataSave.Abort()
                        mTDataSave = Nothing
                        mTDataSaveClass = Nothing
                    End If
                End If
                Debug.WriteLine("Stop trend")
                mTrendMemo.gTrendInfo.blnTrend = False
                mnuMonitorTest.Text = "開始"
                If mTrendMemo.gTransToTrend.intOsLanguage <> OS_LANGUAGE.OS_LANG_JPN Then mnuMonitorTest.Text = "Start"
                btnTest.Text = mnuMonitorTest.Text
                ' The end time is stamped with whole seconds, the same way as in
                ' mDataFileSaveProcess.
                mTrendMemo.gTrendInfo.dteTrendEnd = CDate(Format(Now, "yyyy/MM/dd HH:mm:ss"))
                Me.SetFormControlEnableParam(True)
                Me.ControlBox = True
                tmrDraw.Enabled = False
                ' The timer is stopped first, so this is the last draw of the run.
                mRealTimeDrawGraph()

            Else
                Debug.WriteLine("Stop trend failed")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Assigning to the WithEvents field mctrlMain connects every Handles mctrlMain handler below,
    ''' so it must be set before a run is requested.
    ''' </summary>
    Public WriteOnly Property CtrlMain() As uMainControl
        Set(ByVal Value As uMainControl)
            mctrlMain = Value
        End Set
    End Property

#Region " ControlMain Event "
    ''' <summary>
    ''' Raised by uMainControl when its start-up reads (type and decimal point of each slot) are
    ''' done, or with Nothing when they failed. On success the run starts: a fresh buffer stamped
    ''' now, each channel's type and decimal point, a cleared chart that follows the data, the Stop
    ''' caption, the controls unlocked (Open, Read and End stay locked), the measuring thread (and
    ''' the auto-save thread) and the drawing timer. On failure the window is unlocked and the user
    ''' told.
    ''' </summary>
    Private Sub mctrlMain_OnGetTrendInfo(ByVal udtTrendInfo() As SystemDef.SystemDefWrap.cSystemDef.TrendInfo) Handles mctrlMain.OnGetTrendInfo
        ' Runs on success and on failure, releasing the lock set when GetTrend was requested.
        ControlEnabled = True
        If udtTrendInfo Is Nothing Then
            Me.ControlBox = True
            Me.SetFormControlEnableParam(True)
            If mTrendMemo.gTransToTrend.intOsLanguage <> OS_LANGUAGE.OS_LANG_JPN Then
                MessageBox.Show("Trend monitor could not start.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("トレンドモニターを開始できませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Exit Sub
        End If

        mTrendMemo.InitilizeData()
        mTrendMemo.gTrendInfo.dteTrendStart = CDate(Format(Now, "yyyy/MM/dd HH:mm:ss"))
        blnSaveFile = False
        ' Slots 0 to 15 are the AI channels and 16 to 22 the DO channels (mGetTrendSendParameter).
        For i As Integer = 0 To udtTrendInfo.Length - 1
            If i < 16 Then
                mTrendMemo.gTrendInfo.AIData(i).strType = udtTrendInfo(i).strType
                mTrendMemo.gTrendInfo.AIData(i).intchValDP = udtTrendInfo(i).intValDP
            Else
                mTrendMemo.gTrendInfo.DOData(i - 16).strType = udtTrendInfo(i).strType
                mTrendMemo.gTrendInfo.DOData(i - 16).intchValDP = udtTrendInfo(i).intValDP
            End If
        Next
        mTrendMemo.SetParamDPValue()
        mClearChartGraph()
        mblnGraphRateFlag = False
        SetTimeAxisTitle()

        mTrendMemo.gTrendInfo.blnTrend = True
        mnuMonitorTest.Text = "停止"
        If mTrendMemo.gTransToTrend.intOsLanguage <> OS_LANGUAGE.OS_LANG_JPN Then mnuMonitorTest.Text = "Stop"
        btnTest.Text = mnuMonitorTest.Text

        mTMeasureClass = New mThreadMeasure
        mTMeasureClass.CtrlMain = mctrlMain
        mTMeasure = New Thread(AddressOf mTMeasureClass.tMeasure)
        mTMeasure.IsBackground = True
        mTMeasure.Start()
        If mTrendMemo.gTransToTrend.blnTrendAutoSave Then
            mTDataSaveClass = New mThreadDataSave
            mTDataSave = New Thread(AddressOf mTDataSaveClass.ThreadMethod)
            mTDataSave.IsBackground = True
            mTDataSave.Start()
        End If
        ' Below 1000 ms the first tick sets the period (tmrDraw_Tick).
        tmrDraw.Interval = 100
        tmrDraw.Enabled = True
    End Sub

    Private Sub mctrlMain_OnTrendStpStatusChanged(ByVal intAddr As Integer, ByVal strData As String) Handles mctrlMain.OnTrendStpStatusChanged
        ' Comparing a String to Nothing in VB is also true for "", so empty and non-numeric values
        ' are both ignored.
        If strData = Nothing Then Exit Sub
        If Not IsNumeric(strData) Then Exit Sub
        mTrendMemo.gTrendInfo.intMonitorStepNo = CInt(strData)
        Me.txtSTP.Text = CStr(mTrendMemo.gTrendInfo.intMonitorStepNo)
        ' Focus is moved to the chart after the step number is shown.
        DirectCast(Me.ChartAI, Control).Focus()

    End Sub
    ''' <summary>
    ''' Same checks as the step handler, applied to the PA number.
    ''' </summary>
    Private Sub mctrlMain_OnTrendPAStatusChanged(ByVal intAddr As Integer, ByVal strData As String) Handles mctrlMain.OnTrendPAStatusChanged
        If strData = Nothing Then Exit Sub
        If Not IsNumeric(strData) Then Exit Sub
        mTrendMemo.gTrendInfo.intMonitorPANo = CInt(strData)

        Me.txtPA.Text = CStr(mTrendMemo.gTrendInfo.intMonitorPANo)
        DirectCast(Me.ChartAI, Control).Focus()

    End Sub


    ''' <summary>
    ''' A communication error releases the control lock so the user can act again.
    ''' </summary>
    Private Sub mctrlMain_OnCommunicationError() Handles mctrlMain.OnCommunicationError
        ControlEnabled = True


    End Sub

    ''' <summary>
    ''' Completion of the RUN command requested by btnRun_Click releases the control lock.
    ''' </summary>
    Private Sub mctrlMain_OnRUNCommandComplete() Handles mctrlMain.OnRUNCommandComplete
        ControlEnabled = True


    End Sub


    ''' <summary>
    ''' Completion of the STO command requested by btnEnd_Click releases the control lock.
    ''' </summary>
    Private Sub mctrlMain_OnSTOCommandComplete() Handles mctrlMain.OnSTOCommandComplete
        ControlEnabled = True


    End Sub

    ''' <summary>
    ''' Creates a single error window on the first error and reuses it afterwards, replacing its
    ''' message. mnuMonitorTest_Click disposes it at the next start.
    ''' </summary>
    Private Sub mctrlMain_OnTrendError(ByVal strErrMsg As String) Handles mctrlMain.OnTrendError

        If mfrmErrorMsg Is Nothing Then
            mfrmErrorMsg = New fWndErrorMsg
            mfrmErrorMsg.Show()
        End If
        mfrmErrorMsg.ErrorMessage = strErrMsg

    End Sub
#End Region

#Region " Run / End "
    ''' <summary>
    ''' During a run, the start request is passed as RunStartStopStatus = 1 on mctrlMain instead of
    ''' a direct command. When stopped, ExecRUNCommand is sent to the monitor address, and a result
    ''' other than 1 shows a failure message. In both accepted cases, the controls stay locked until
    ''' a completion or error event.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim strMsg As String
        Dim strTitle As String

        If mTrendMemo.gTrendInfo.blnTrend Then
            mctrlMain.RunStartStopStatus = 1
            Debug.WriteLine("運転開始要求:開始")
            ControlEnabled = False
        Else
            If mctrlMain.ExecRUNCommand(mTrendMemo.gTrendSetting.intMonitorAdr) = 1 Then
                Debug.WriteLine("運転開始要求:開始")
                ControlEnabled = False
            Else
                If mTrendMemo.gTransToTrend.intOsLanguage = OS_LANGUAGE.OS_LANG_JPN Then
                    strMsg = "運転開始要求に失敗しました。"
                    strTitle = "Message"
                Else
                    strMsg = "Run start failed."
                    strTitle = "Message"
                End If
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnRun_Click for stopping: RunStartStopStatus = 2 during a run, otherwise
    ''' ExecSTOCommand.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Dim strMsg As String
        Dim strTitle As String
        If mTrendMemo.gTrendInfo.blnTrend Then
            mctrlMain.RunStartStopStatus = 2
            Debug.WriteLine("運転停止要求:停止")
            ControlEnabled = False
        Else
            If mctrlMain.ExecSTOCommand(mTrendMemo.gTrendSetting.intMonitorAdr) = 1 Then
                Debug.WriteLine("運転停止要求:停止")
                ControlEnabled = False
            Else
                If mTrendMemo.gTransToTrend.intOsLanguage = OS_LANGUAGE.OS_LANG_JPN Then
                    strMsg = "運転停止要求に失敗しました。"
                    strTitle = "Message"
                Else
                    strMsg = "Run stop failed."
                    strTitle = "Message"

                End If
                MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

    End Sub

#End Region

#Region " AI Event "


    Private Sub ChartAI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartAI.MouseDown
        ' Holding Alt or Shift while pressing marks a drag on the chart, and the following MouseUp
        ' on ChartAI then recalculates the axes.
        If My.Computer.Keyboard.AltKeyDown Or My.Computer.Keyboard.ShiftKeyDown Then
            mblnMouseDownFlag = True
        End If
    End Sub

    Private Sub ChartAI_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartAI.MouseUp
        Try
            If mblnMouseDownFlag Then
                ' Both AI Y axes get their unit steps recalculated before mAdjustChart, and
                ' mblnGraphRateFlag records that the view was changed by hand. It is cleared again
                ' at the next run start.
                SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISLEFT)
                SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISRIGHT)
                mAdjustChart()
                mblnGraphRateFlag = True
                mblnMouseDownFlag = False
                ' Keeps both charts on one time range. If the AI time series is empty, or its span
                ' exceeds 20000 OLE date units, AI takes DO's range; otherwise DO follows AI.
                If ChartAI.ChartGroups(1).ChartData.SeriesList(16).X.Length <= 0 Then
                    ChartAI.ChartArea.AxisX.SetMinMax(ChartDO.ChartArea.AxisX.Min, ChartDO.ChartArea.AxisX.Max)
                ElseIf (ChartAI.ChartArea.AxisX.Max - ChartAI.ChartArea.AxisX.Min) > 20000 Then
                    ChartAI.ChartArea.AxisX.SetMinMax(ChartDO.ChartArea.AxisX.Min, ChartDO.ChartArea.AxisX.Max)
                Else
                    ChartDO.ChartArea.AxisX.SetMinMax(ChartAI.ChartArea.AxisX.Min, ChartAI.ChartArea.AxisX.Max)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "AI Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gives each AI channel series (0 to 15) a 2-pixel pen in the channel's configured color with
    ''' bevelled joins. Series 16 and above keep the chart's own pen.
    ''' </summary>
    Private Sub ChartAI_DrawDataSeries(ByVal sender As Object, ByVal e As C1.Win.C1Chart.DrawDataSeriesEventArgs) Handles ChartAI.DrawDataSeries
        Dim objColor As Color
        Dim objPen As Pen
        If e.SeriesIndex > 15 Then Exit Sub
        objColor = mTrendMemo.gTrendSetting.AISet(e.SeriesIndex).objColor
        objPen = New Pen(objColor, 2)
        objPen.LineJoin = Drawing2D.LineJoin.Bevel
        e.Pen = objPen
    End Sub

#End Region

#Region " DO Event "

    ''' <summary>
    ''' Same pen rule for the DO series 0 to 6, using DOSet colors.
    ''' </summary>
    Private Sub ChartDO_DrawDataSeries(ByVal sender As Object, ByVal e As C1.Win.C1Chart.DrawDataSeriesEventArgs) Handles ChartDO.DrawDataSeries

        Dim objColor As Color
        Dim objPen As Pen
        If e.SeriesIndex > 6 Then Exit Sub
        objColor = mTrendMemo.gTrendSetting.DOSet(e.SeriesIndex).objColor
        objPen = New Pen(objColor, 2)
        objPen.LineJoin = Drawing2D.LineJoin.Bevel
        e.Pen = objPen

    End Sub

    ''' <summary>
    ''' Marks an Alt or Shift drag on the DO chart. The recalculation that clears the flag runs on
    ''' ChartAI's MouseUp.
    ''' </summary>
    Private Sub ChartDO_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartDO.MouseDown
        If My.Computer.Keyboard.AltKeyDown Or My.Computer.Keyboard.ShiftKeyDown Then
            mblnMouseDownFlag = True
        End If
    End Sub

#End Region

End Class
