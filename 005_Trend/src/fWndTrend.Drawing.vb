' Lays out and feeds the form's two trend charts: ChartAI holds analog channels on a left and a
' right Y axis, and ChartDO holds seven digital channels stacked as bands. mRealTimeDrawGraph
' reads new samples from the shared ring buffer in gTrendInfo and passes them to mDrawMultiData,
' which appends them to every series. SetTimeAxis then recomputes the X window from the range
' setting, the chosen start time and the newest sample. mChangeGraph handles zoom, pan and reset
' requests; it sets mblnGraphRateFlag so that the next data draw leaves a user-chosen view alone.
' Both charts always receive the same X range, and mAdjustChart pads their margins so the plot
' areas line up.
Option Strict Off
Option Explicit On
Imports C1.Win.C1Chart
Imports SystemDef.SystemDefWrap.cSystemDef
Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

    '趨勢圖縮放、滾動、總時間變更的時候，無須重新取X軸數據(非模式2的時候)
    '拉線的時候開始時間

    'グラフレートの変化値

    Private Sub mAdjustChart()
        Dim i As Integer
        Dim j As Integer
        Dim sng As Integer
        Dim mintMaxWidth As Integer
        Dim mintDOMaxWidth As Integer
        Dim mintLeftMax As Integer
        Dim mintRightMax As Integer

        Const cintColorBlockSize As Integer = 24

        ' The form's font height is the extra width reserved beside the labels when an axis has a
        ' title.
        sng = Me.Font.Height
        i = Me.Font.Unit

        ' 計算零軸的間距
        ' 計算ＡＩ区域左邊最大寬度
        mintMaxWidth = 0

        ' The widest value label on the AI left axis sets how far in its plot area starts.
        With Me.ChartAI.ChartArea.AxisY
            For j = 0 To .ValueLabels.Count - 1
                If .ValueLabels(j).Rectangle.Width > mintMaxWidth Then mintMaxWidth = .ValueLabels(j).Rectangle.Width
            Next j

            ' A title made only of blanks becomes empty. If the labels are then narrower than the
            ' 24-unit colour block, a single space is set so the title slot still takes room. Any
            ' non-empty title adds one font height to the width.
            If .Text.Trim = "" Then .Text = ""
            '左軸が顔色表示の場合
            If .Text = "" And mintMaxWidth < cintColorBlockSize Then .Text = " "

            If .Text <> "" Then mintMaxWidth = mintMaxWidth + sng

        End With

        ' 計算ＤＯ区域左邊最大寬度
        mintDOMaxWidth = 0
        With Me.ChartDO.ChartArea.AxisY
            For j = 0 To .ValueLabels.Count - 1
                If .ValueLabels(j).Rectangle.Width > mintDOMaxWidth Then mintDOMaxWidth = .ValueLabels(j).Rectangle.Width
            Next j
        End With

        ' Both left edges are padded to the wider of the two charts: the narrower one gets the
        ' difference as margin and the wider gets none. Example: AI labels of 40 plus a 12-high
        ' title give 52, DO labels give 30, so ChartAI's margin is 0 and ChartDO's is 22.
        mintLeftMax = mintDOMaxWidth
        If mintLeftMax < mintMaxWidth Then mintLeftMax = mintMaxWidth

        If mintLeftMax > mintMaxWidth Then
            ChartAI.ChartArea.Margins.Left = mintLeftMax - mintMaxWidth
        Else
            ChartAI.ChartArea.Margins.Left = 0
        End If
        If mintLeftMax > mintDOMaxWidth Then
            ChartDO.ChartArea.Margins.Left = mintLeftMax - mintDOMaxWidth
        Else
            ChartDO.ChartArea.Margins.Left = 0
        End If

        ' 設定右軸及零軸的間距
        mintMaxWidth = 0

        ' The right axes are measured the same way, but for ChartDO only its labels count and its
        ' title does not.
        With Me.ChartAI.ChartArea.AxisY2
            For j = 0 To .ValueLabels.Count - 1
                If .ValueLabels(j).Rectangle.Width > mintMaxWidth Then mintMaxWidth = .ValueLabels(j).Rectangle.Width
            Next j

            If .Text.Trim = "" Then .Text = ""
            '右軸が顔色表示の場合
            If .Text = "" And mintMaxWidth < cintColorBlockSize Then .Text = " "

            If .Text <> "" Then mintMaxWidth = mintMaxWidth + sng
        End With
        mintDOMaxWidth = 0
        With Me.ChartDO.ChartArea.AxisY2
            For j = 0 To .ValueLabels.Count - 1
                If .ValueLabels(j).Rectangle.Width > mintDOMaxWidth Then mintDOMaxWidth = .ValueLabels(j).Rectangle.Width
            Next j
        End With

        mintRightMax = mintDOMaxWidth
        If mintRightMax < mintMaxWidth Then mintRightMax = mintMaxWidth

        If mintRightMax > mintMaxWidth Then
            ChartAI.ChartArea.Margins.Right = mintRightMax - mintMaxWidth
        Else
            ChartAI.ChartArea.Margins.Right = 0
        End If
        If mintRightMax > mintDOMaxWidth Then
            ChartDO.ChartArea.Margins.Right = mintRightMax - mintDOMaxWidth
        Else
            ChartDO.ChartArea.Margins.Right = 0
        End If
    End Sub

    ''' <summary>
    ''' Writes ChartAI's X axis title with the start time, the sampling period, the total time span
    ''' of the buffer, and the file name when one is set. The Japanese text is built first and is
    ''' replaced for any other OS language.
    ''' </summary>
    Private Sub SetTimeAxisTitle()
        Dim M_Time As Integer ' 時間周期總長 [ sec x 59999 ]
        With Me.ChartAI.ChartArea.AxisX
            .Text = "開始時刻：" & Format(gTrendInfo.dteTrendStart, "yyyy/MM/dd HH:mm:ss") _
             & " , 周期：" & gTrendSetting.intCircle & "s , 総時間："
            If gTransToTrend.intOsLanguage <> OS_LANGUAGE.JAPANESE Then
                .Text = "START : " & Format(gTrendInfo.dteTrendStart, "yyyy/MM/dd HH:mm:ss") _
                & " , PERIOD : " & gTrendSetting.intCircle & " S , Total time : "
            End If

            ' Samples already taken count by their real elapsed time, and the remaining slots up
            ' to index 59999 count one period each. Example: a period of 1 s with index 0 gives
            ' 59999 s, shown as 16h : 39m : 59s.
            If gTrendInfo.intDataIndex > 0 Then
                M_Time = gTrendSetting.intCircle * (59999 - gTrendInfo.intDataIndex) + gTrendInfo.dteXData(gTrendInfo.intDataIndex).Subtract(gTrendInfo.dteTrendStart).TotalSeconds
            Else
                M_Time = gTrendSetting.intCircle * 59999
            End If
            ' Integer division splits the seconds into hours, minutes and seconds; hours above 99
            ' simply print more digits.
            .Text &= Format(M_Time \ 3600, "00") & "h : "
            M_Time = M_Time Mod 3600
            .Text &= Format(M_Time \ 60, "00") & "m : "
            M_Time = M_Time Mod 60
            .Text &= Format(M_Time, "00") & "s"

            If gTrendInfo.StrFileName = String.Empty Then
            Else
                If gTransToTrend.intOsLanguage = OS_LANGUAGE.JAPANESE Then
                    .Text &= Space(5) & "ファイル名：" & gTrendInfo.StrFileName
                Else
                    .Text &= Space(5) & "File name: " & gTrendInfo.StrFileName
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Returns the X window width in minutes for the range index: 1, 2, 10, 60, 120, 720 and 1440
    ''' for indices 0 to 6, an automatic width for 7, and 0 for any other index.
    ''' </summary>
    Private Function GetTimeAxisInterval() As Double
        Dim dblInterval As Double
        Dim decInterval As Decimal

        Select Case gTrendSetting.intXRangeIdx
            Case 0
                dblInterval = 1
            Case 1
                dblInterval = 2
            Case 2
                dblInterval = 10
            Case 3
                dblInterval = 1 * 60
            Case 4
                dblInterval = 2 * 60
            Case 5
                dblInterval = 12 * 60
            Case 6
                dblInterval = 24 * 60
            Case 7
                ' Auto range measures the minutes already covered. It counts from the first
                ' plotted time, or from the trend start when nothing is plotted yet, to the newest
                ' sample. OLE dates are in days, so the difference is multiplied by 1440.
                If Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.Length > 0 Then
                    decInterval = (gTrendInfo.dteXData(gTrendInfo.intDataIndex).ToOADate() - Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X(0)) * 1440.0
                Else
                    decInterval = gTrendInfo.dteXData(gTrendInfo.intDataIndex).Subtract(gTrendInfo.dteTrendStart).TotalMinutes
                End If

                ' The elapsed span picks a window size: under 15 minutes gives 1, under 30 gives
                ' 5, under 60 gives 20, under 300 gives 30, and anything longer gives 60. Example:
                ' 45 minutes elapsed gives a 20-minute window.
                If decInterval < 15 Then
                    dblInterval = 1
                ElseIf decInterval < 30 Then
                    dblInterval = 5
                ElseIf decInterval < 60 Then
                    dblInterval = 20
                ElseIf decInterval < 300 Then
                    dblInterval = 0.5 * 60
                Else
                    dblInterval = 1 * 60
                End If

                ' When blnTrend is off, the window is the whole elapsed span instead, so all
                ' plotted data fits.
                If Not gTrendInfo.blnTrend Then dblInterval = decInterval
        End Select

        Return dblInterval
    End Function

    '===============================================================
    '機能：設定時間軸範圍
    '備考：
    '===============================================================
    Private Sub SetTimeAxis()
        Dim dblInterval As Double
        Dim dblMin As Double
        Dim dblMax As Double
        Dim dteMin, dteMax As Date
        Dim ex As Exception

        ' A zoom or pan from mChangeGraph has fixed the view, so it is kept until a reset clears
        ' the flag.
        If mblnGraphRateFlag Then Exit Sub

        ' With no sample yet, dteXData has nothing to anchor the window to.
        If gTrendInfo.intDataIndex < 0 Then Exit Sub

        Try
            dblInterval = GetTimeAxisInterval()

            '入伝栅の変更によって、グラフを更新再表示する
            If mdteGraphStartTime = Nothing Then
                ' With no start time chosen, the window ends at the newest sample and reaches back
                ' one interval, so it scrolls with incoming data.
                dblMax = gTrendInfo.dteXData(gTrendInfo.intDataIndex).ToOADate()
                dteMin = gTrendInfo.dteXData(gTrendInfo.intDataIndex).AddMinutes(-dblInterval)
                dblMin = dteMin.ToOADate()
            Else
                ' A chosen start time anchors the left edge. In auto mode the right edge follows
                ' the newest sample, falling back to start plus interval when the start is at or
                ' past that sample, so Min stays below Max. Fixed ranges always use start plus
                ' interval.
                dblMin = mdteGraphStartTime.ToOADate()
                If gTrendSetting.intXRangeIdx = 7 Then
                    '自動グラフの場合、最後の表示データは参照したものになる
                    dblMax = gTrendInfo.dteXData(gTrendInfo.intDataIndex).ToOADate()
                    If dblMin >= dblMax Then
                        '最後まで表示してから時間軸を調整する
                        dteMax = mdteGraphStartTime.AddMinutes(dblInterval)
                        dblMax = dteMax.ToOADate()
                    End If
                Else
                    dteMax = mdteGraphStartTime.AddMinutes(dblInterval)
                    dblMax = dteMax.ToOADate()
                End If
            End If

            '入伝栅によって起動されている場合、時間軸の範囲を設定する
            ChartAI.ChartArea.AxisX.SetMinMax(dblMin, dblMax)
            ChartDO.ChartArea.AxisX.SetMinMax(dblMin, dblMax)
        Catch ex
            'ドロー出来ない場合、何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Applies a toolbar action to the axes. The Y-axis actions (undo, zoom) run first, even with
    ''' no data; the X-axis actions run only once a sample exists. Zoom and pan factors come from
    ''' mGraphRate, indexed by the action.
    ''' </summary>
    Private Sub mChangeGraph(ByVal intGraphType As Integer)
        Dim DiffTime As Double
        Dim Min As Double
        Dim Max As Double

        'X軸の拡大縮小と平行移動の変化率定数
        'C1Chartの拡大縮小はY軸を基準にしている
        mblnGraphRateFlag = True
        ' The flag is set before any axis change, so SetTimeAxis, which also runs after each data
        ' draw, does not overwrite the user's view. Only undo, the start time and the range change
        ' clear it.
        Select Case intGraphType
            Case GRAPH_TYPE_IDX.UNDO
                'リセットする場合、グラフの時間範囲をデフォルト値にリセットし、グラフを更新
                Me.cboHour.SelectedIndex = 0
                Me.cboMin.SelectedIndex = 0
                Me.dteDate.Value = gTrendInfo.dteTrendStart
                mblnGraphRateFlag = False
                mdteGraphStartTime = Nothing
                SetTimeAxis()

                'グラフの縦軸をリセットする
                ' Equal min and max in the settings means the axis scales automatically (as in
                ' SetDisplayParameter).
                Min = CDbl(gTrendSetting.dblYLeftMin)
                Max = CDbl(gTrendSetting.dblYLeftMax)
                If Min <> Max Then
                    Me.ChartAI.ChartArea.AxisY.SetMinMax(Min, Max)
                Else
                    Me.ChartAI.ChartArea.AxisY.AutoMin = True
                    Me.ChartAI.ChartArea.AxisY.AutoMax = True
                End If
                Call SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISLEFT)

                Min = CDbl(gTrendSetting.dblYRightMin)
                Max = CDbl(gTrendSetting.dblYRightMax)
                If Min <> Max Then
                    Me.ChartAI.ChartArea.AxisY2.SetMinMax(Min, Max)
                Else
                    Me.ChartAI.ChartArea.AxisY2.AutoMin = True
                    Me.ChartAI.ChartArea.AxisY2.AutoMax = True
                End If
                Call SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISRIGHT)

                ' 調整軸之間距
                Me.mAdjustChart()
            Case GRAPH_TYPE_IDX.ZOOMIN, GRAPH_TYPE_IDX.ZOOMOUT
                ' Both Y limits are multiplied by the same rate, so the zoom centres on zero
                ' rather than on the visible middle. Example: a rate of 0.5 turns -100..300 into
                ' -50..150.
                Min = ChartAI.ChartArea.AxisY.Min * mGraphRate(intGraphType)
                Max = ChartAI.ChartArea.AxisY.Max * mGraphRate(intGraphType)
                'Y軸の最小値は-19999
                If Min < TREND_AXISMIN Then Min = TREND_AXISMIN
                'Y軸の最大値は29999
                If Min > TREND_AXISMAX Then Min = TREND_AXISMAX
                'Y軸の最小値は-19999
                If Max < TREND_AXISMIN Then Max = TREND_AXISMIN
                'Y軸の最大値は29999
                If Max > TREND_AXISMAX Then Max = TREND_AXISMAX
                'Y軸の最小値はY軸の最大値より小さい
                'Y軸の最大値はY軸の最小値より大きい
                'そしてY軸の最小目盛りは0.0001以上
                If Max > Min And (Max - Min) / 10 >= 0.0001 Then
                    ' This runs only when the clamped range stays positive and one tenth of it is
                    ' at least 0.0001; otherwise the axis keeps its old limits.
                    ChartAI.ChartArea.AxisY.SetMinMax(Min, Max)
                    Call SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISLEFT)
                End If

                ' The right axis is scaled and checked on its own, so one axis can change while
                ' the other is refused.
                Min = ChartAI.ChartArea.AxisY2.Min * mGraphRate(intGraphType)
                Max = ChartAI.ChartArea.AxisY2.Max * mGraphRate(intGraphType)
                'Y軸の最小値は-19999
                If Min < TREND_AXISMIN Then Min = TREND_AXISMIN
                'Y軸の最大値は29999
                If Min > TREND_AXISMAX Then Min = TREND_AXISMAX
                'Y軸の最小値は-19999
                If Max < TREND_AXISMIN Then Max = TREND_AXISMIN
                'Y軸の最大値は29999
                If Max > TREND_AXISMAX Then Max = TREND_AXISMAX
                'Y軸の最小値はY軸の最大値より小さい
                'Y軸の最大値はY軸の最小値より大きい
                'そしてY軸の最小目盛りは0.0001以上
                If Max > Min And (Max - Min) / 10 >= 0.0001 Then
                    ChartAI.ChartArea.AxisY2.SetMinMax(Min, Max)
                    Call SetAIYAxisUnitMajor(mTrendMemo.YAXIS.AXISRIGHT)
                End If

                ' 調整軸之間距
                Me.mAdjustChart()
        End Select

        ' Without a sample the X changes below are skipped, and mblnGraphRateFlag stays set from
        ' the top of the method.
        If gTrendInfo.intDataIndex < 0 Then Exit Sub

        Select Case intGraphType
            ' This is the same time reset as undo, but the Y axes are left as they are.
            Case GRAPH_TYPE_IDX.RESETTIME
                'リセットする場合、グラフの時間範囲をデフォルト値にリセットし、グラフを更新
                Me.cboHour.SelectedIndex = 0
                Me.cboMin.SelectedIndex = 0
                Me.dteDate.Value = gTrendInfo.dteTrendStart
                mblnGraphRateFlag = False
                mdteGraphStartTime = Nothing
                SetTimeAxis()
            ' Clearing the flag hands the X window back to SetTimeAxis, which reads the new start
            ' time or range.
            Case GRAPH_TYPE_IDX.STARTTIME, GRAPH_TYPE_IDX.INTERVAL
                '連続表示の場合、時間範囲はこれからもずっと増えるので、最大時間範囲を表示するが
                'データは参照したデータで更新する。
                mblnGraphRateFlag = False
                SetTimeAxis()
            Case GRAPH_TYPE_IDX.ZOOMIN, GRAPH_TYPE_IDX.ZOOMOUT
                'X軸の表示範囲の最大値からX軸の表示が広がる
                'というより、X軸の最大値は時間中心でありのままの状態。
                Min = ChartAI.ChartArea.AxisX.Max - (ChartAI.ChartArea.AxisX.Max - ChartAI.ChartArea.AxisX.Min) * mGraphRate(intGraphType)
                If Min >= 0 And Min < ChartAI.ChartArea.AxisX.Max Then
                    ChartAI.ChartArea.AxisX.Min = Min
                    ChartDO.ChartArea.AxisX.Min = Min
                End If
            Case GRAPH_TYPE_IDX.RIGHT1 To GRAPH_TYPE_IDX.LEFT3
                'X軸の表示範囲は変わらないけど、移動はX軸の最小値から移動となる
                'C1Chartの最大値はプログラムでは増やすことが出来ないので、最大液体積を表示できるY軸の移動
                '最大値を時間の中心にするデータおかしくなりやすいと思って、できれば最小と最大値を基準に移動する
                Min = ChartAI.ChartArea.AxisX.Min + (ChartAI.ChartArea.AxisX.Max - ChartAI.ChartArea.AxisX.Min) * mGraphRate(intGraphType)
                Max = Min + (ChartAI.ChartArea.AxisX.Max - ChartAI.ChartArea.AxisX.Min)
                If ChartAI.ChartArea.AxisX.Min >= 0 Then
                    ChartAI.ChartArea.AxisX.SetMinMax(Min, Max)
                    ChartDO.ChartArea.AxisX.SetMinMax(Min, Max)
                End If
            Case GRAPH_TYPE_IDX.OVERRAIN
                'X軸の最大値はX軸の最小値から時間の増加にしたがって増やされ、
                'X軸の表示範囲は指定されたものになる
                'X軸の最小値は自動的にX軸の表示範囲分ずれる
                'データは参照したデータを更新して、データの更新によって自動的に表示される
                DiffTime = GetTimeAxisInterval()
                '自動グラフの場合、最後の表示データは参照したものになる
                mblnGraphRateFlag = False ' => データ更新の時に、時間軸範囲を更新するために
                ' The window starts at the first plotted time and spans the interval converted
                ' from minutes to days; for example, 60 minutes becomes 60/1440, about 0.0417
                ' days. The flag is set again only after this window is applied. With nothing
                ' plotted the flag stays clear, so the next draw lets SetTimeAxis place the
                ' window.
                If Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.Length > 0 Then
                    Min = CDbl(Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X(0))
                    Max = Min + DiffTime / (60 * 24)
                    'X軸の表示範囲をオリジナルのデータの表示範囲に戻す
                    ChartAI.ChartArea.AxisX.SetMinMax(Min, Max)
                    ChartDO.ChartArea.AxisX.SetMinMax(Min, Max)
                    mblnGraphRateFlag = True ' => データ更新の時に、時間軸範囲を更新するために
                End If
        End Select
    End Sub

    ' チャートの内容をクリアする
    Private Sub mClearChartGraph()
        Dim i As Integer

        ' Series 0 to 15 of both AI groups hold the 16 analog channels, one group per Y axis. AI
        ' group 1 series 16 and ChartDO group 1 series 0 carry the shared timeline that
        ' mDrawMultiData reads as its master X list, so both are emptied too.
        For i = 0 To 15
            Me.ChartAI.ChartGroups(0).ChartData.SeriesList(i).X.Clear()
            Me.ChartAI.ChartGroups(0).ChartData.SeriesList(i).Y.Clear()
            Me.ChartAI.ChartGroups(1).ChartData.SeriesList(i).X.Clear()
            Me.ChartAI.ChartGroups(1).ChartData.SeriesList(i).Y.Clear()
        Next i
        Me.ChartAI.ChartGroups(1).ChartData.SeriesList(16).X.Clear()
        Me.ChartAI.ChartGroups(1).ChartData.SeriesList(16).Y.Clear()

        For i = 0 To 6
            Me.ChartDO.ChartGroups(0).ChartData.SeriesList(i).X.Clear()
            Me.ChartDO.ChartGroups(0).ChartData.SeriesList(i).Y.Clear()
        Next i
        Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.Clear()
        Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).Y.Clear()

        Me.ChartAI.ChartArea.AxisX.Text = ""
    End Sub

    '============================================================================
    '機能：リアルタイムでドロー
    '引数：無し
    '返値：無し
    '処理：
    '   １）［ 折れ線グラフ ］描画する
    '============================================================================
    Public Sub mRealTimeDrawGraph()
        ' Draws every sample from intRealTimeDrawIndex up to intDataIndex, then moves the index
        ' past it. Repaint is off during the update so both charts redraw only once.
        Dim intLastDataIndex As Integer

        Me.ChartAI.Repaint = False
        Me.ChartDO.Repaint = False

        intLastDataIndex = gTrendInfo.intDataIndex
        ' A draw index beyond the newest sample means the ring buffer has wrapped. When
        ' blnDataOverMax confirms this, the tail up to 59999 is drawn first and drawing restarts
        ' at 0. Example: a draw index of 59990 with newest 5 draws 59990..59999, then 0..5, and
        ' the next call starts at 6. Without the flag, the second call gets a start above its end,
        ' draws nothing, and the index resyncs to newest plus one.
        If gTrendInfo.intRealTimeDrawIndex > (intLastDataIndex + 1) Then
            If gTrendInfo.blnDataOverMax Then
                Call mDrawMultiData(gTrendInfo.intRealTimeDrawIndex, 59999)
                gTrendInfo.intRealTimeDrawIndex = 0
            End If
        End If
        Call mDrawMultiData(gTrendInfo.intRealTimeDrawIndex, intLastDataIndex)
        gTrendInfo.intRealTimeDrawIndex = intLastDataIndex + 1

        Me.ChartAI.Repaint = True
        Me.ChartDO.Repaint = True
    End Sub

    '============================================================================
    '機能：複数データドロー
    '引数：データ範囲
    '返値：無し
    '処理：
    '   １）［ 折れ線グラフ ］描画する
    '============================================================================
    Private Sub mDrawMultiData(ByVal intSIdx As Integer, ByVal intEIdx As Integer)
        ' Appends samples intSIdx..intEIdx to every chart series. The master X list in ChartDO
        ' group 1 series 0 decides how many old points must be dropped so that no series goes over
        ' 60000 points. The dropped times are kept in m_GData1 and removed from each channel
        ' series as well.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim intDelCnt As Integer
        Dim intCnt As Integer
        Dim intPos As Integer
        Dim intGroup As Integer
        Dim dblV As Double
        Dim m_GData1(0) As Double
        Dim m_XData1(0) As Double
        Dim aryDblY() As Double
        Dim aryDblX() As Double
        Dim XTypeD As Type = Type.GetType("System.Double")

        intDelCnt = 0

        ' An empty or reversed range draws nothing and also skips the SetTimeAxis call at the end.
        If intEIdx < intSIdx Then Exit Sub

        Try
            '次のデータ丸ごと移動が非常に時間がかかるので
            '一つ一つの動作は時間がかかっても、重複データを減る方が効果的だと思う
            With Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0)
                ' Setting the data type to Double makes CopyDataOut return a Double array; j is
                ' the number of points already plotted.
                .X.DataType() = XTypeD
                aryDblX = .X.CopyDataOut
                If aryDblX Is Nothing Then j = 0 Else j = aryDblX.Length
            End With

            '時間軸は常に増加しており、同じデータを繰り返し表示しないように、
            'グラフを更新する
            'データ個数+今回データ個数-最大表示数はgTrendInfo.intDataIndexより大き場合、先頭のデータを移動する。
            '最大表示数より多くなった場合、その分を削除する。
            k = j + intEIdx - intSIdx
            ' k is the last index after appending, one less than the new count. Above 59999, the
            ' oldest k-59999 times are saved and shifted out. Example: 60000 points plus one new
            ' sample give k = 60000, so one point is dropped and 60000 remain.
            If k > 59999 Then
                intDelCnt = k - 59999
                ReDim m_GData1(intDelCnt - 1)
                For i = 0 To intDelCnt - 1
                    m_GData1(i) = aryDblX(i)
                Next
                Array.Copy(aryDblX, intDelCnt, aryDblX, 0, j - intDelCnt)
                j = j - intDelCnt
                k = k - intDelCnt
            End If

            ' The array grows to k+1 slots, and the new times fill it from index j.
            ReDim Preserve aryDblX(k)

            ReDim m_XData1(intEIdx - intSIdx)
            For i = intSIdx To intEIdx
                m_XData1(i - intSIdx) = gTrendInfo.dteXData(i).ToOADate()
                aryDblX(j + i - intSIdx) = m_XData1(i - intSIdx)
            Next i

            ' The updated timeline is written back to both master lists, which keeps them
            ' identical.
            Me.ChartAI.ChartGroups(1).ChartData.SeriesList(16).X.CopyDataIn(aryDblX)
            Me.ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.CopyDataIn(aryDblX)

            'ＡＩデータ表示
            For i = 0 To 15
                '表示定義がなし場合、データを移動しない。
                With gTrendSetting.AISet(i)
                    ' An intSelIdx of 0 or less means the channel is unassigned. intYAxis picks
                    ' the chart group and so the Y axis, and it is the same index convGdata takes
                    ' for left (0) or right.
                    If .intSelIdx <= 0 Then Continue For
                    intGroup = .intYAxis
                End With
                With Me.ChartAI.ChartGroups(intGroup).ChartData.SeriesList(i)
                    .X.DataType() = XTypeD
                    .Y.DataType() = XTypeD

                    aryDblX = .X.CopyDataOut
                    aryDblY = .Y.CopyDataOut

                    If aryDblX Is Nothing Then j = 0 Else j = aryDblX.Length
                    If j > 0 Then
                        intCnt = 0
                        ' A channel can hold fewer points than the master list because bad samples
                        ' were skipped. So it counts how many of the dropped times it actually
                        ' contains and removes that many from its front.
                        For intPos = 0 To intDelCnt - 1
                            If Array.IndexOf(aryDblX, m_GData1(intPos)) >= 0 Then
                                intCnt = intCnt + 1
                            End If
                        Next
                        If intCnt > 0 Then
                            Array.Copy(aryDblX, intCnt, aryDblX, 0, j - intCnt)
                            Array.Copy(aryDblY, intCnt, aryDblY, 0, j - intCnt)
                            j = j - intCnt
                        End If
                    End If
                    ' Room is made for every new sample, and the arrays are trimmed after filling
                    ' because bad samples may be skipped.
                    k = j + intEIdx - intSIdx
                    ReDim Preserve aryDblX(k) 'X軸データ書き込む
                    ReDim Preserve aryDblY(k) 'Y軸データ書き込む

                End With
                intCnt = 0
                For intPos = intSIdx To intEIdx
                    ' These three codes are never plotted as values. They become a single -100000
                    ' point, below the -19999 clamp. None is stored while the series is empty, and
                    ' none follows a -100000 already stored.
                    If gTrendInfo.AIData(i).decData(intPos) = TREND_NODATA Or gTrendInfo.AIData(i).decData(intPos) = TREND_NAK Or gTrendInfo.AIData(i).decData(intPos) = TREND_ERROR Then
                        If j + intCnt = 0 Then
                            Continue For
                        ElseIf aryDblY(j + intCnt - 1) = CHART_HOLE Then
                            '前データは-100000なら、前データと同じ
                            Continue For
                        Else
                            dblV = CHART_HOLE
                        End If
                    Else
                        dblV = gTrendInfo.AIData(i).decData(intPos)
                        ' Type 2 values go through convGdata, using the group as the axis index,
                        ' before they are clamped.
                        If gTrendSetting.AISet(i).intType = 2 Then dblV = convGdata(dblV, intGroup)
                        'Ｙ軸の最小値は-19999
                        If dblV < TREND_AXISMIN Then dblV = TREND_AXISMIN
                        'Ｙ軸の最大値は29999
                        If dblV > TREND_AXISMAX Then dblV = TREND_AXISMAX
                    End If
                    aryDblX(j + intCnt) = m_XData1(intPos - intSIdx)
                    aryDblY(j + intCnt) = dblV
                    intCnt = intCnt + 1
                Next intPos
                ' The arrays are trimmed to the points actually written. With nothing written to
                ' an empty series, the upper bound of -1 gives an empty array.
                If intCnt > 0 Then
                    ReDim Preserve aryDblX(j - 1 + intCnt)
                    ReDim Preserve aryDblY(j - 1 + intCnt)
                Else
                    ReDim Preserve aryDblX(j - 1)
                    ReDim Preserve aryDblY(j - 1)
                End If

                ' The series is rewritten whole, and X and Y are written together so they keep the
                ' same length.
                Me.ChartAI.ChartGroups(intGroup).ChartData.SeriesList(i).X.CopyDataIn(aryDblX)
                Me.ChartAI.ChartGroups(intGroup).ChartData.SeriesList(i).Y.CopyDataIn(aryDblY)
            Next i

            'DOデータのドロー
            intGroup = 0
            With Me.ChartDO
                For i = 0 To 6
                    '表示定義がなしの場合、ドローしない。
                    If gTrendSetting.DOSet(i).intSelIdx <= 0 Then Continue For
                    With .ChartGroups(intGroup).ChartData.SeriesList(i)
                        .X.DataType = XTypeD
                        .Y.DataType = XTypeD

                        aryDblX = .X.CopyDataOut
                        aryDblY = .Y.CopyDataOut

                        If aryDblX Is Nothing Then j = 0 Else j = aryDblX.Length
                        If j > 0 Then
                            intCnt = 0
                            For intPos = 0 To intDelCnt - 1
                                If Array.IndexOf(aryDblX, m_GData1(intPos)) >= 0 Then
                                    intCnt = intCnt + 1
                                End If
                            Next
                            If intCnt > 0 Then
                                Array.Copy(aryDblX, intCnt, aryDblX, 0, j - intCnt)
                                Array.Copy(aryDblY, intCnt, aryDblY, 0, j - intCnt)
                                j = j - intCnt
                            End If
                        End If
                        k = j + intEIdx - intSIdx
                        ReDim Preserve aryDblX(k) 'X軸データ書き込む
                        ReDim Preserve aryDblY(k) 'Y軸データ書き込む

                        intCnt = 0
                        For intPos = intSIdx To intEIdx
                            If gTrendInfo.DOData(i).decData(intPos) = TREND_NODATA Or gTrendInfo.DOData(i).decData(intPos) = TREND_NAK Or gTrendInfo.DOData(i).decData(intPos) = TREND_ERROR Then
                                If j + intCnt = 0 Then
                                    Continue For
                                ElseIf aryDblY(j + intCnt - 1) = CHART_HOLE Then
                                    '前データは-100000なら、前データと同じ
                                    Continue For
                                Else
                                    dblV = CHART_HOLE
                                End If
                            Else
                                ' Each digital channel is lifted into its own band, two units
                                ' apart. A raw 0 or 1 lands at 13 or 14 for channel 0 and at 1 or
                                ' 2 for channel 6. Unlike AI values, no clamp is applied.
                                dblV = CDbl(gTrendInfo.DOData(i).decData(intPos) + (6 - i) * 2 + 1)
                            End If
                            aryDblX(j + intCnt) = m_XData1(intPos - intSIdx)
                            aryDblY(j + intCnt) = dblV
                            intCnt = intCnt + 1
                        Next intPos
                        If intCnt > 0 Then
                            ReDim Preserve aryDblX(j - 1 + intCnt)
                            ReDim Preserve aryDblY(j - 1 + intCnt)
                        Else
                            ReDim Preserve aryDblX(j - 1)
                            ReDim Preserve aryDblY(j - 1)
                        End If

                        .X.CopyDataIn(aryDblX)
                        .Y.CopyDataIn(aryDblY)
                    End With
                Next
            End With
        Catch ex As Exception
            ' A failure is written to the debug output, the series already updated stay as they
            ' are, and the time axis is still refreshed.
            Debug.WriteLine(Format(Now, "yyyy/MM/dd HH:mm:ss") & "Draw datas" & ex.Message)
        End Try

        Call SetTimeAxis()
    End Sub

    ''' <summary>
    ''' Reads the integer as hundreds plus a two-digit remainder and returns hundreds times 60 plus
    ''' the remainder; Fix truncates toward zero. Example: 1230 gives 12*60+30 = 750.
    ''' </summary>
    Private Function convTimeData(ByVal intData As Integer) As Integer
        Return Fix(intData / 100) * 60 + intData Mod 100
    End Function

    ''' <summary>
    ''' Maps a coded value linearly onto an axis whose min and max are coded the same way. Both ends
    ''' are converted with convTimeData, the converted value is placed between them, and the result
    ''' is scaled back to axis units. Example: an axis of 0..2400 converts to 0..1440, so the rate
    ''' is 2400/1440; a value of 1230 converts to 750 and plots at 1250.
    ''' </summary>
    Private Function convGdata( _
    ByVal dblTIA As Double, _
    ByVal intYAxisIdx As Integer) _
    As Double

        Dim intCnvMaxY As Integer
        Dim intCnvMinY As Integer
        Dim intValueArea1 As Integer
        Dim intValueArea2 As Integer
        Dim dblRate As Double
        Dim dblV As Double

        If intYAxisIdx = 0 Then
            ' The axis limits from the settings are stored in Integer variables, so any fraction
            ' is rounded to a whole number.
            intCnvMinY = gTrendSetting.dblYLeftMin
            intCnvMaxY = gTrendSetting.dblYLeftMax
        Else
            intCnvMinY = gTrendSetting.dblYRightMin
            intCnvMaxY = gTrendSetting.dblYRightMax
        End If

        intValueArea1 = convTimeData(intCnvMinY)
        intValueArea2 = convTimeData(intCnvMaxY)
        dblRate = CDbl(intCnvMaxY - intCnvMinY) _
        / (intValueArea2 - intValueArea1)
        ' The value is converted to Integer for convTimeData, and the resulting minutes replace
        ' it.
        dblTIA = convTimeData(dblTIA)
        dblV = intCnvMinY + (dblTIA - intValueArea1) * dblRate

        Return dblV
    End Function

End Class
