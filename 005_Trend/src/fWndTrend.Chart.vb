' Sets up and refreshes the two C1Chart trend charts on the trend form, and turns the shared
' gTrendSetting into display state and command arrays. ChartAI holds 16 analog channels, each with
' a twin series in group 0 (left Y axis) and group 1 (right Y axis). ChartDO holds 7 digital
' channels in group 0, each drawn as a row at its own height. InitilizeChart creates the series
' that SetDisplayParameter later indexes by channel number, so it has to run first.
' mGetTrendSendCmd and mGetTrendSendParameter map the same settings into one 23-slot layout: AI in
' slots 0–15 and DO in slots 16–22.
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports MainControl.modMain
Imports MainControl.modLanguage
Imports MainControl.clsIniFiles
Imports SystemDef.modSystemDefinition

Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

    'AI坐標軸LABEL數
    Private Const AI_YAXIS_MAJORNUM As Integer = 10

    ''' <summary>
    ''' Rebuilds both charts from scratch: series styled from the channel colors, mouse zoom and
    ''' pan, fixed Y ranges, and a time-based X axis starting at the current moment.
    ''' </summary>
    Private Sub InitilizeChart()
        '功能:    初始化趨勢圖

        ChartAI.ChartArea.PlotArea.Boxed = True
        '最底线使能为True
        ChartDO.ChartArea.PlotArea.Boxed = True

        ' Clearing first lets this method run again without stacking duplicate series, and keeps
        ' series index i equal to channel i in every group.
        ChartAI.ChartGroups(0).ChartData.SeriesList.Clear()
        ChartAI.ChartGroups(1).ChartData.SeriesList.Clear()
        ChartDO.ChartGroups(0).ChartData.SeriesList.Clear()
        ChartDO.ChartGroups(1).ChartData.SeriesList.Clear()

        ' Points whose value equals CHART_HOLE are left out of the plot, which breaks the line
        ' there. This is applied to both AI groups and to DO group 0, but not to DO group 1.
        ChartAI.ChartGroups(0).ChartData.Hole = CHART_HOLE
        ChartAI.ChartGroups(1).ChartData.Hole = CHART_HOLE
        ChartDO.ChartGroups(0).ChartData.Hole = CHART_HOLE
        Dim datY As C1.Win.C1Chart.ChartDataSeries
        Dim datY2 As C1.Win.C1Chart.ChartDataSeries
        Dim datYDO As C1.Win.C1Chart.ChartDataSeries
        ' Each AI channel gets two identical series, one per group, in the same slot.
        ' SetDisplayParameter can then move a channel's data to the other Y axis just by copying
        ' between slot i of group 0 and slot i of group 1.
        For i As Integer = 0 To 15
            datY = New C1.Win.C1Chart.ChartDataSeries()
            With datY.LineStyle
                .Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                .Thickness = 2
                .Color = gTrendSetting.AISet(i).objColor
            End With
            With datY.SymbolStyle
                .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                .Size = 3
                .Color = gTrendSetting.AISet(i).objColor
                .OutlineColor = gTrendSetting.AISet(i).objColor
            End With
            ' With no plot filter, every stored point is drawn and none are thinned out.
            datY.PlotFilterMethod = C1.Win.C1Chart.PlotFilterMethodEnum.None
            ChartAI.ChartGroups(0).ChartData.SeriesList.Add(datY)
            datY2 = New C1.Win.C1Chart.ChartDataSeries
            With datY2.LineStyle
                .Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                .Thickness = 2
                .Color = gTrendSetting.AISet(i).objColor
            End With
            With datY2.SymbolStyle
                .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                .Size = 3
                .Color = gTrendSetting.AISet(i).objColor
                .OutlineColor = gTrendSetting.AISet(i).objColor
            End With
            datY2.PlotFilterMethod = C1.Win.C1Chart.PlotFilterMethodEnum.None
            ChartAI.ChartGroups(1).ChartData.SeriesList.Add(datY2)
        Next

        ' DO channels only get a series in group 0, so ChartDO group 0 index i is DO channel i.
        For i As Integer = 0 To 6
            datYDO = New C1.Win.C1Chart.ChartDataSeries()
            With datYDO.LineStyle
                .Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                .Thickness = 2
                .Color = gTrendSetting.DOSet(i).objColor
            End With
            With datYDO.SymbolStyle
                .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                .Size = 3
                .Color = gTrendSetting.DOSet(i).objColor
                .OutlineColor = gTrendSetting.DOSet(i).objColor
            End With
            datYDO.PlotFilterMethod = C1.Win.C1Chart.PlotFilterMethodEnum.None
            ChartDO.ChartGroups(0).ChartData.SeriesList.Add(datYDO)
        Next

        ' This series has no line and no symbol, so it never shows. Adding it after the loop puts
        ' it at index 16 of AI group 1, past channel indexes 0–15, so channel lookups are not
        ' shifted.
        Dim datY0 As C1.Win.C1Chart.ChartDataSeries
        datY0 = New C1.Win.C1Chart.ChartDataSeries()
        With datY0.LineStyle
            .Pattern = C1.Win.C1Chart.LinePatternEnum.None
            .Color = ChartAI.BackColor
        End With
        With datY0.SymbolStyle
            .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
        End With
        ChartAI.ChartGroups(1).ChartData.SeriesList.Add(datY0)
        ' DO group 1 receives only this one invisible series, at index 0.
        Dim datYDO0 As C1.Win.C1Chart.ChartDataSeries
        datYDO0 = New C1.Win.C1Chart.ChartDataSeries()
        With datYDO0.LineStyle
            .Pattern = C1.Win.C1Chart.LinePatternEnum.None
            .Color = ChartAI.BackColor
        End With
        With datYDO0.SymbolStyle
            .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
        End With
        ChartDO.ChartGroups(1).ChartData.SeriesList.Add(datYDO0)
        ChartDO.ChartArea.Margins.Left = 12
        ChartDO.ChartArea.Margins.Right = 12
        '可以移动
        ChartAI.Interaction.Enabled = True
        ChartAI.Interaction.Actions("Scale").Axis = C1.Win.C1Chart.AxisFlagEnum.AxesAll
        ChartAI.Interaction.Actions("Scale").Modifier = System.Windows.Forms.Keys.Alt
        ChartAI.Interaction.Actions("Scale").MouseButton = System.Windows.Forms.MouseButtons.Left

        ChartAI.Interaction.Actions("Translate").Axis = C1.Win.C1Chart.AxisFlagEnum.AxesAll
        ChartAI.Interaction.Actions("Translate").Modifier = System.Windows.Forms.Keys.Shift
        ChartAI.Interaction.Actions("Translate").MouseButton = System.Windows.Forms.MouseButtons.Left

        ' ChartDO allows the same gestures on the X axis only, so the DO rows always stay level
        ' with their Y labels.
        ChartDO.Interaction.Enabled = True
        ChartDO.Interaction.Actions("Scale").Axis = C1.Win.C1Chart.AxisFlagEnum.AxisX
        ChartDO.Interaction.Actions("Scale").Modifier = System.Windows.Forms.Keys.Alt
        ChartDO.Interaction.Actions("Scale").MouseButton = System.Windows.Forms.MouseButtons.Left

        ChartDO.Interaction.Actions("Translate").Axis = C1.Win.C1Chart.AxisFlagEnum.AxisX
        ChartDO.Interaction.Actions("Translate").Modifier = System.Windows.Forms.Keys.Shift
        ChartDO.Interaction.Actions("Translate").MouseButton = System.Windows.Forms.MouseButtons.Left

        Dim axAIY As C1.Win.C1Chart.Axis
        Dim axAIY2 As C1.Win.C1Chart.Axis
        Dim axDOY As C1.Win.C1Chart.Axis
        Dim axDOY2 As C1.Win.C1Chart.Axis
        ' Both AI Y axes start with fixed manual ranges, 0–1000 on the left and 0–100 on the
        ' right. With ValueLabels annotation, only the labels added to the axis appear;
        ' SetAIYAxisUnitMajor fills them in.
        With ChartAI.ChartArea
            axAIY = .AxisY
            With axAIY
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                .Text = ""
                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = False
                .AutoMinor = False
                .Thickness = 1
                .Max = 1000
                .Min = 0
            End With
            axAIY2 = .AxisY2
            With axAIY2
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                .Text = ""
                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = False
                .AutoMinor = False
                .Thickness = 1
                .Max = 100
                .Min = 0
            End With
        End With

        ' The DO Y axes run from 0 to 14.2. SetDisplayParameter puts channel rows at 13, 11, …, 1,
        ' so the top row at 13 keeps some space below the upper edge.
        With ChartDO.ChartArea
            axDOY = .AxisY
            With axDOY
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                .Text = ""
                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = True
                .AutoMinor = False
                .UnitMajor = 2
                .Thickness = 1
                .Max = 14.2
                .Min = 0
            End With
            axDOY2 = .AxisY2
            With axDOY2
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                .Text = ""
                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = False
                .AutoMinor = False
                .UnitMajor = 2
                .Thickness = 1
                .Max = 14.2
                .Min = 0
            End With
        End With

        Dim axAIX As C1.Win.C1Chart.Axis
        Dim axDOX As C1.Win.C1Chart.Axis

        ' X values are OLE Automation dates, counted in days, shown as H:mm:ss. Setting Min, Max
        ' and Origin all to the current time gives a zero-width range at the start.
        With ChartAI.ChartArea
            axAIX = .AxisX
            With axAIX
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.DateManual
                .AnnoFormatString = "H:mm:ss"
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .Compass = C1.Win.C1Chart.CompassEnum.South
                .Text = ""
                .Alignment = StringAlignment.Near

                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = True
                .AutoMinor = False
                .Thickness = 1
                .Max = Now.ToOADate
                .Min = .Max
                .Origin = .Min
            End With
        End With
        ' The DO X axis is set up the same way as the AI X axis, so both charts read time on the
        ' same scale.
        With ChartDO.ChartArea
            axDOX = .AxisX
            With axDOX
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.DateManual
                .AnnoFormatString = "H:mm:ss"
                .TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                .Compass = C1.Win.C1Chart.CompassEnum.South
                .Text = ""
                .ForeColor = System.Drawing.Color.Black
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.None
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .AutoMax = False
                .AutoMin = False
                .AutoMajor = True
                .AutoMinor = False
                .Thickness = 1
                .Max = Now.ToOADate
                .Min = .Max
                .Origin = .Min
            End With
        End With
        ' The DO plot area gets the AI plot area's width and is shifted sideways using the AI plot
        ' area's offset. This lines up the two time axes vertically; the height is fixed at 168.
        ChartDO.ChartArea.Size = New Size(ChartAI.ChartArea.Size.Width, 168)
        ChartDO.ChartArea.Location = New Point(ChartAI.ChartArea.Location.X - ChartAI.Location.X, ChartDO.ChartArea.Location.Y)

    End Sub

    ''' <summary>
    ''' Reads gTrendSetting and gTrendInfo into the toolbar fields, channel check boxes, series
    ''' colors, axis titles, ranges and DO row labels. It depends on the series built by
    ''' InitilizeChart.
    ''' </summary>
    Private Sub SetDisplayParameter()
        '功能:    將修改之趨勢設定值顯示於TREND FORM 之上
        '               各AI、DO項目之名稱、顏色、最大/小值
        Dim axY, axY2, axDOY, axDOY2 As C1.Win.C1Chart.Axis

        '設定控制通信程式的機號
        txtAdr.Text = gTrendSetting.intMonitorAdr
        txtPA.Text = gTrendInfo.intMonitorPANo
        txtSTP.Text = gTrendInfo.intMonitorStepNo
        ' The period is shown multiplied by 1000; for example, intCircle 0.5 displays as 500.
        txtPeriod.Text = gTrendSetting.intCircle * 1000
        ' intSelIdx 0 marks an unassigned channel, which is shown unchecked and disabled.
        ' Otherwise the caption becomes title, address and axis side, for example "Temp : 3 ( L )"
        ' when intYAxis is 0, and "( R )" for any other value.
        For i As Integer = 0 To 15
            mpicBoxAI(i).BackColor = gTrendSetting.AISet(i).objColor
            mchkAI(i).Text = gTrendSetting.AISet(i).strTitle
            If (gTrendSetting.AISet(i).intSelIdx = 0) Then
                mchkAI(i).Checked = False
                mchkAI(i).Enabled = False
            Else
                mchkAI(i).Enabled = True
                mchkAI(i).Checked = gTrendSetting.AISet(i).blnCheck
                mchkAI(i).Text = mchkAI(i).Text & " : " & gTrendSetting.AISet(i).intAdr
                If (gTrendSetting.AISet(i).intYAxis = 0) Then
                    mchkAI(i).Text = mchkAI(i).Text & " ( L )"
                Else
                    mchkAI(i).Text = mchkAI(i).Text & " ( R )"
                End If
            End If
        Next
        For i As Integer = 0 To 6
            mpicBoxDO(i).BackColor = gTrendSetting.DOSet(i).objColor
            mchkDO(i).Text = gTrendSetting.DOSet(i).strTitle
            If (gTrendSetting.DOSet(i).intSelIdx = 0) Then
                mchkDO(i).Checked = False
                mchkDO(i).Enabled = False
            Else
                mchkDO(i).Enabled = True
                mchkDO(i).Checked = gTrendSetting.DOSet(i).blnCheck
                mchkDO(i).Text = mchkDO(i).Text & " : " & gTrendSetting.DOSet(i).intAdr
            End If
        Next
        ChartAI.ChartArea.PlotArea.BackColor = gTrendSetting.objAIBackColor
        ChartDO.ChartArea.PlotArea.BackColor = gTrendSetting.objDOBackColor


        ' If a channel's axis side has changed since its data was drawn, its X and Y data are
        ' copied to the twin series in the other group and the old one is cleared. An intYAxis
        ' value other than 0 or 1 moves nothing. Both sides of And are always evaluated.
        For i As Integer = 0 To 15
            '正確顯示其項目
            If gTrendSetting.AISet(i).intSelIdx > 0 Then
                If ChartAI.ChartGroups(0).ChartData.SeriesList(i).Y.Length > 0 And gTrendSetting.AISet(i).intYAxis = 1 Then
                    '趨勢內資料與資料的D/L的比例對調
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).X.CopyDataIn(ChartAI.ChartGroups(0).ChartData.SeriesList(i).X.CopyDataOut)
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).Y.CopyDataIn(ChartAI.ChartGroups(0).ChartData.SeriesList(i).Y.CopyDataOut)
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).X.Clear()
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).Y.Clear()
                End If

                If ChartAI.ChartGroups(1).ChartData.SeriesList(i).Y.Length > 0 And gTrendSetting.AISet(i).intYAxis = 0 Then
                    '趨勢內資料與資料的D/L的比例對調
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).X.CopyDataIn(ChartAI.ChartGroups(1).ChartData.SeriesList(i).X.CopyDataOut)
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).Y.CopyDataIn(ChartAI.ChartGroups(1).ChartData.SeriesList(i).Y.CopyDataOut)
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).X.Clear()
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).Y.Clear()
                End If
                ' Only the group 0 color is checked for changes, but both twin series are
                ' recolored so the line looks the same on either axis.
                If ChartAI.ChartGroups(0).ChartData.SeriesList(i).LineStyle.Color <> gTrendSetting.AISet(i).objColor Then
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).LineStyle.Color = gTrendSetting.AISet(i).objColor
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).LineStyle.Color = gTrendSetting.AISet(i).objColor

                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).SymbolStyle.Color = gTrendSetting.AISet(i).objColor
                    ChartAI.ChartGroups(0).ChartData.SeriesList(i).SymbolStyle.OutlineColor = gTrendSetting.AISet(i).objColor
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).SymbolStyle.Color = gTrendSetting.AISet(i).objColor
                    ChartAI.ChartGroups(1).ChartData.SeriesList(i).SymbolStyle.OutlineColor = gTrendSetting.AISet(i).objColor
                End If
            End If
        Next

        For i As Integer = 0 To 6
            '正確顯示其項目
            If gTrendSetting.DOSet(i).intSelIdx > 0 Then
                If ChartDO.ChartGroups(0).ChartData.SeriesList(i).LineStyle.Color <> gTrendSetting.DOSet(i).objColor Then
                    ChartDO.ChartGroups(0).ChartData.SeriesList(i).LineStyle.Color = gTrendSetting.DOSet(i).objColor
                    ChartDO.ChartGroups(0).ChartData.SeriesList(i).SymbolStyle.Color = gTrendSetting.DOSet(i).objColor
                    ChartDO.ChartGroups(0).ChartData.SeriesList(i).SymbolStyle.OutlineColor = gTrendSetting.DOSet(i).objColor
                End If
            End If
        Next
        axY = ChartAI.ChartArea.AxisY
        axY.Text = gTrendSetting.strYLeftTitle
        ' Equal max and min, for example both 0, switches the axis to automatic range. Otherwise
        ' the stored range is applied. Either way, SetAIYAxisUnitMajor then clamps the range and
        ' relabels the axis.
        If gTrendSetting.dblYLeftMax = gTrendSetting.dblYLeftMin Then
            axY.AutoMax = True
            axY.AutoMin = True
        Else
            axY.AutoMax = False
            axY.AutoMin = False
            axY.Max = gTrendSetting.dblYLeftMax
            axY.Min = gTrendSetting.dblYLeftMin
        End If
        SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISLEFT)
        axY2 = ChartAI.ChartArea.AxisY2
        axY2.Text = gTrendSetting.strYRightTitle
        If gTrendSetting.dblYRightMax = gTrendSetting.dblYRightMin Then
            axY2.AutoMax = True
            axY2.AutoMin = True
        Else
            axY2.AutoMax = False
            axY2.AutoMin = False
            axY2.Max = gTrendSetting.dblYRightMax
            axY2.Min = gTrendSetting.dblYRightMin
        End If
        SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISRIGHT)

        cboXInterval.SelectedIndex = gTrendSetting.intXRangeIdx
        dteDate.Value = gTrendSetting.dteXStartDate
        cboHour.SelectedIndex = gTrendSetting.intXStartHourIdx
        cboMin.SelectedIndex = gTrendSetting.intXStartMinIdx

        ' DO row labels are rebuilt from scratch. Channel i goes at 13 − 2i, so channel 0 is at 13
        ' and channel 6 at 1, on both DO Y axes.
        axDOY = ChartDO.ChartArea.AxisY
        axDOY2 = ChartDO.ChartArea.AxisY2
        axDOY.ValueLabels.Clear()
        axDOY2.ValueLabels.Clear()


        For i As Integer = 0 To 6
            ' Unassigned DO channels get no label, which leaves a gap at their row height.
            If gTrendSetting.DOSet(i).intSelIdx = 0 Then
            Else
                axDOY.ValueLabels.Add(13 - (2 * i), gTrendSetting.DOSet(i).strTitle)
                axDOY2.ValueLabels.Add(13 - (2 * i), gTrendSetting.DOSet(i).strTitle)
            End If
        Next
        ' If no DO channel is assigned, channel 0's title is still placed at 13, so the axes are
        ' never left without a label.
        If axDOY.ValueLabels.Count = 0 Then
            axDOY.ValueLabels.Add(13, gTrendSetting.DOSet(0).strTitle)
            axDOY2.ValueLabels.Add(13, gTrendSetting.DOSet(0).strTitle)
        End If

        ChartDO.Refresh()

        mAdjustChart()

    End Sub

    ''' <summary>
    ''' Turns both toolbars and the main menu on or off together; it has no getter.
    ''' </summary>
    Public WriteOnly Property ControlEnabled() As Boolean
        Set(ByVal Value As Boolean)
            '設定控制項的ENABLED屬性
            pnlToolBar.Enabled = Value
            pnlToolBar1.Enabled = Value
            mnuBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the command list from channels that are both assigned and checked. AI channel i goes
    ''' in slot i and DO channel i in slot 16 + i; the command text is looked up by intSelIdx in
    ''' gstrAICmd or gstrDOCmd. For example, with only AI 2 and DO 0 checked, slots 2 and 16 are
    ''' filled, the other slots are empty strings, and the result is True.
    ''' </summary>
    Private Function mGetTrendSendCmd(ByRef strCmd() As String) As Boolean
        ReDim strCmd(22)
        Dim intAICmdNo As Integer = 0
        Dim intDOCmdNo As Integer
        For i As Integer = 0 To 15
            If gTrendSetting.AISet(i).intSelIdx > 0 And gTrendSetting.AISet(i).blnCheck = True Then
                strCmd(i) = gstrAICmd(gTrendSetting.AISet(i).intSelIdx)
                intAICmdNo = intAICmdNo + 1
            Else
                strCmd(i) = ""
            End If
        Next
        intDOCmdNo = 0
        For i As Integer = 0 To 6
            If gTrendSetting.DOSet(i).intSelIdx > 0 And gTrendSetting.DOSet(i).blnCheck = True Then
                strCmd(15 + i + 1) = gstrDOCmd(gTrendSetting.DOSet(i).intSelIdx)
                intDOCmdNo = intDOCmdNo + 1
            Else
                strCmd(15 + i + 1) = ""
            End If
        Next

        ' With nothing selected, the array shrinks to one element and False is returned, so
        ' callers must check the result before using the slots.
        If (intAICmdNo + intDOCmdNo) < 1 Then
            ReDim strCmd(0)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Uses the same 23-slot layout as mGetTrendSendCmd but ignores blnCheck: every assigned
    ''' channel gets its command and address. Unassigned slots hold an empty string and address 0.
    ''' </summary>
    Private Function mGetTrendSendParameter(ByRef intAdr() As Integer, ByRef strCmd() As String) As Boolean
        ReDim intAdr(22)
        ReDim strCmd(22)
        Dim intAICmdNo As Integer = 0
        Dim intDOCmdNo As Integer
        For i As Integer = 0 To 15
            If gTrendSetting.AISet(i).intSelIdx > 0 Then
                strCmd(i) = gstrAICmd(gTrendSetting.AISet(i).intSelIdx)
                intAdr(i) = gTrendSetting.AISet(i).intAdr
                intAICmdNo = intAICmdNo + 1
            Else
                strCmd(i) = ""
                intAdr(i) = 0
            End If
        Next
        intDOCmdNo = 0
        For i As Integer = 0 To 6
            If gTrendSetting.DOSet(i).intSelIdx > 0 Then
                strCmd(15 + i + 1) = gstrDOCmd(gTrendSetting.DOSet(i).intSelIdx)
                intAdr(15 + i + 1) = gTrendSetting.DOSet(i).intAdr
                intDOCmdNo = intDOCmdNo + 1
            Else
                strCmd(15 + i + 1) = ""
                intAdr(15 + i + 1) = 0
            End If
        Next

        ' With no assigned channel, both arrays shrink to one element and False is returned.
        If (intAICmdNo + intDOCmdNo) < 1 Then
            ReDim intAdr(0)
            ReDim strCmd(0)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Copies the form's pixels into bitmapImage with the Win32 BitBlt call. On failure bitmapImage
    ''' ends up as Nothing.
    ''' </summary>
    Private Sub mGetPrintImage()

        ' Pending paint messages are processed first so the copied pixels show the current state
        ' of the form.
        Application.DoEvents()
        Dim g As Graphics = Nothing
        Dim ga As Graphics = Nothing
        Dim desktopDc As IntPtr = IntPtr.Zero
        Dim graphicDc As IntPtr = IntPtr.Zero
        Try
            ' The previous bitmap is disposed before it is replaced, so its GDI resources are
            ' freed.
            If bitmapImage IsNot Nothing Then bitmapImage.Dispose()

            ' The bitmap is created from the form's Graphics, so it is compatible with the source
            ' DC used by BitBlt.
            g = Me.CreateGraphics
            'Bitmap image object which I’m going to export to graphics stream
            bitmapImage = New Bitmap(Me.Width, Me.Height, g)

            ga = Graphics.FromImage(bitmapImage)

            desktopDc = g.GetHdc
            graphicDc = ga.GetHdc

            ' cover title bar and entire form
            Dim wid As Integer = (Me.Width - Me.ClientRectangle.Width) * 0.5
            Dim heigth As Integer = Me.Height - Me.ClientRectangle.Height - wid
            BitBlt(graphicDc, _
              0, 0, Me.Width, Me.Height, _
              desktopDc, _
              -wid, -heigth, _
              SRCCOPY)

        Catch ex As Exception
            ' Callers can test bitmapImage for Nothing to tell whether the capture succeeded.
            bitmapImage = Nothing
        Finally
            ' Each HDC taken with GetHdc is released before its Graphics is disposed. The
            ' IntPtr.Zero checks skip the release when the exception came before that HDC was
            ' obtained.
            If desktopDc <> IntPtr.Zero Then g.ReleaseHdc(desktopDc)
            If graphicDc <> IntPtr.Zero Then ga.ReleaseHdc(graphicDc)
            If ga IsNot Nothing Then ga.Dispose()
            If g IsNot Nothing Then g.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The Object argument goes through CBool, so a value that cannot convert to Boolean throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub SetFormControlEnableParam(ByRef blnEnable As Object)
        mnuMonitorOpen.Enabled = CBool(blnEnable)
        btnRead.Enabled = CBool(blnEnable)
        mnuEnd.Enabled = CBool(blnEnable)
    End Sub

    ''' <summary>
    ''' Clamps the chosen AI Y axis to the range TREND_AXISMIN to TREND_AXISMAX, then writes eleven
    ''' evenly spaced value labels. AI_YAXIS_MAJORNUM divides the span into ten steps, from Min up
    ''' to Max.
    ''' </summary>
    Private Sub SetAIYAxisUnitMajor(ByVal intYAxisIdx As Object)
        Dim bltInLoop As Boolean = False
        Dim sngYMin As Double
        Dim sngYMax As Double
        Dim sngUnitMajor As Double
        Dim sngValue As Double
        Dim axY As C1.Win.C1Chart.Axis

        ' Any value other than YAXIS.AXISLEFT selects the right axis.
        If intYAxisIdx = YAXIS.AXISLEFT Then
            axY = ChartAI.ChartArea.AxisY
        Else
            axY = ChartAI.ChartArea.AxisY2
        End If

        sngYMin = axY.Min
        sngYMax = axY.Max

        ' Both ends are clamped on their own, so a range lying entirely outside the limits
        ' collapses onto one limit.
        If sngYMin < TREND_AXISMIN Then
            sngYMin = TREND_AXISMIN
        End If
        If sngYMin > TREND_AXISMAX Then
            sngYMin = TREND_AXISMAX
        End If

        If sngYMax < TREND_AXISMIN Then
            sngYMax = TREND_AXISMIN
        End If
        If sngYMax > TREND_AXISMAX Then
            sngYMax = TREND_AXISMAX
        End If

        axY.SetMinMax(sngYMin, sngYMax)
        axY.ValueLabels.Clear()

        ' For example, Min 0 and Max 1000 give a step of 100 and labels 0, 100, …, 1000. A
        ' zero-width range gives eleven labels at the same value.
        sngUnitMajor = (axY.Max - axY.Min) / AI_YAXIS_MAJORNUM
        For i As Integer = 0 To AI_YAXIS_MAJORNUM
            sngValue = axY.Min + sngUnitMajor * i
            ' Label text is rounded to four decimals through CInt; for example, 0.123456 becomes
            ' CInt(1234.56) = 1235, shown as 0.1235. CInt throws OverflowException when the value
            ' times 10000 goes beyond the Integer range.
            axY.ValueLabels.Add(sngValue, (CInt(sngValue * (10 ^ 4)) * (10 ^ -4)).ToString)
        Next

        ' The chart is redrawn so the new range and labels show at once.
        ChartAI.Refresh()
    End Sub

End Class
