' Holds the trend window's chart-sync and error-form handlers, plus two endless worker loops that
' share mTrendMemo state. mThreadMeasure polls mctrlMain.GetTrendData every intCircle seconds and
' decodes each reply into the next ring-buffer slot of gTrendInfo: a timestamp, up to 16 scaled AI
' values and up to 7 single-digit DO values. mThreadDataSave sleeps for the auto-save interval,
' then writes the collected data to a CSV named by the save time through
' mTrendMemo.TrendData_SaveFile. Each loop clears its ThreadCanEnd flag only while a fetch or save
' is in progress, so a caller can poll it to choose a moment to stop the thread.
#Region " Imports "

Imports System.Threading

#End Region
Partial Public Class fWndTrend
    Inherits System.Windows.Forms.Form

#Region " === Members === "

    ''' <summary>
    ''' These members act as named styling constants rather than as distinct choices; LineType and
    ''' SymbolType both equal 0, so they cannot be told apart by value.
    ''' </summary>
    Private Enum CHART_LINE
        LineType = 0    '線の種類
        LineSize = 2    'ラインの太さ
        SymbolType = 0  'シンボルの形状
        SymbolSize = 3  'シンボルの大きさ
        PlotFilterNum = 10  'プロット間隔
    End Enum

    ''' <summary>
    ''' Indices of the graph navigation actions; the trailing comments give each step size, for
    ''' example RIGHT2 shifts by half a page.
    ''' </summary>
    Private Enum GRAPH_TYPE_IDX
        UNDO = 0    'Undo
        ZOOMOUT = 1 '縮小
        ZOOMIN = 2  '拡大
        RIGHT1 = 3  '1割移動（右）
        RIGHT2 = 4  '5割移動（右）
        RIGHT3 = 5  '1ページ移動（右）
        LEFT1 = 6  '１割移動（左）
        LEFT2 = 7   '5割移動（左）
        LEFT3 = 8   '1ページ移動（左）
        STARTTIME = 9    '縮小率
        INTERVAL = 10   '時間メモリ
        RESETTIME = 11  ' time axis only (mChangeGraph); no button passes it
        OVERRAIN = 12   ' window from the first sample (mChangeGraph); no button passes it
    End Enum

#End Region


#Region " === ChartDOにマウスが離れた時に発生する処理（ChartDOグラフ同期処理） === "

    ''' <summary>
    ''' Keeps the AI chart's time axis in step with the DO chart after a drag on ChartDO. It acts
    ''' only when mblnMouseDownFlag is set and clears it, so one press syncs once.
    ''' </summary>
    Private Sub ChartDO_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChartDO.MouseUp

        Try '例外が出る場合がある為暫定処理
            If mblnMouseDownFlag Then
                mblnGraphRateFlag = True    'グラフレートフラグ
                mblnMouseDownFlag = False   'MOUSEDOWNフラグがFALSEならマウス処理をしない
                'グラフ表示無しの場合と、20000秒以上の時は処理をさせないようにする
                If (ChartDO.ChartGroups(1).ChartData.SeriesList(0).X.Length <= 0) Then
                    ' If the DO chart has no points, or its range is wider than 20000 units, the
                    ' DO axis snaps back to the AI chart's range. Otherwise the AI axis adopts the
                    ' DO range, so a DO selection of 100..400 makes AI show 100..400 as well.
                    ChartDO.ChartArea.AxisX.SetMinMax(ChartAI.ChartArea.AxisX.Min, ChartAI.ChartArea.AxisX.Max)
                ElseIf ((ChartDO.ChartArea.AxisX.Max - ChartDO.ChartArea.AxisX.Min) > 20000) Then
                    ChartDO.ChartArea.AxisX.SetMinMax(ChartAI.ChartArea.AxisX.Min, ChartAI.ChartArea.AxisX.Max)
                Else
                    ChartAI.ChartArea.AxisX.SetMinMax(ChartDO.ChartArea.AxisX.Min, ChartDO.ChartArea.AxisX.Max)
                End If
            End If

        Catch ex As Exception
            ' Errors are shown rather than rethrown, so the axes stay as they were when the
            ' failure happened.
            MessageBox.Show(ex.Message, "DO Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Disposing the form and clearing the field lets other code test mfrmErrorMsg for Nothing to
    ''' decide whether a new error form is needed.
    ''' </summary>
    Private Sub mfrmErrorMsg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles mfrmErrorMsg.FormClosed
        mfrmErrorMsg.Dispose()
        mfrmErrorMsg = Nothing
    End Sub

End Class

Public Class mThreadDataSave

    ' Flag that indicates that the thread can end 
    Private mblnCanThreadEnd As Boolean = True

    ''' <summary>
    ''' Runs on a worker thread and never returns, so it must be stopped from outside. ThreadCanEnd
    ''' shows whether a save is under way.
    ''' </summary>
    Public Sub ThreadMethod()

        Dim lngSleepTime_msec As Long
        Dim strFilePath As String

        ' The interval is in minutes and is clamped to at least 30, and the clamped value is
        ' written back into the shared setting. At 30 minutes the sleep is 30 * 60000 = 1,800,000
        ' ms.
        If mTrendMemo.gTransToTrend.intTrendAutoSaveInterval < 30 Then  '最低保持時間30分
            mTrendMemo.gTransToTrend.intTrendAutoSaveInterval = 30
        End If
        ' The sleep time is computed once, before the loop, so a later change to the interval
        ' takes effect only when the method is started again.
        lngSleepTime_msec = mTrendMemo.gTransToTrend.intTrendAutoSaveInterval * 60000 'スリープミリ秒
        ' This method will be the threaded one 
        mblnCanThreadEnd = True
        While (True) 'Infinite loop
            Thread.Sleep(CInt(lngSleepTime_msec))
            Application.DoEvents()
            ' The flag is cleared only around building the path and saving, so ThreadCanEnd
            ' reports -1 while the thread is sleeping.
            mblnCanThreadEnd = False

            ' Files go to AutoSave_TestData under the current working directory and are named
            ' yyyyMMdd-HHmmss.CSV by the save time. Saves at least a second apart therefore get
            ' distinct names.
            strFilePath = Environment.CurrentDirectory & "\" & "AutoSave_TestData\" & Format(Now, "yyyyMMdd-HHmmss") & ".CSV" 'ファイルネーム編集
            ' Formatting and then parsing drops the fractions of a second, so the recorded end
            ' time has the same precision as the file name.
            mTrendMemo.gTrendInfo.dteTrendEnd = CDate(Format(Now, "yyyy/MM/dd HH:mm:ss"))   'トレンドエンド時刻セット

            mTrendMemo.TrendData_SaveFile(strFilePath)
            mblnCanThreadEnd = True

        End While

    End Sub

    'ユーティリティ

    ' You need some method to signal the thread that 
    ' should end. One way is to use a property that 
    ' returns an Integer with Value of zero or minus one. 
    ' This is neccesary because for threads Thread.Suspend 
    ' works different than the VB6 .Suspend method. You need 
    ' to declare your own Boolean variables. 
    ' -1 -> the thread can end 
    Public ReadOnly Property ThreadCanEnd() As Integer
        Get
            ' CInt(True) is -1 and CInt(False) is 0 in VB, which gives the -1 and 0 values
            ' described above.
            Return CInt(mblnCanThreadEnd)
        End Get
    End Property
End Class

Public Class mThreadMeasure

    ''' <summary>
    ''' Source of the raw trend readings. WithEvents lets this class handle the control's events.
    ''' </summary>
    Private WithEvents mctrlMain As MainControl.uMainControl
    ''' <summary>
    ''' Must be assigned before tMeasure runs, because the loop calls GetTrendData on this control
    ''' directly.
    ''' </summary>
    Public WriteOnly Property CtrlMain As MainControl.uMainControl
        Set(value As MainControl.uMainControl)
            mctrlMain = value
        End Set
    End Property

    ' Flag that indicates that the thread can end 
    Private mblnCanThreadEnd As Boolean = True

    ''' <summary>
    ''' Each pass fetches one reply, decodes it into gTrendInfo and then sleeps. The method never
    ''' returns.
    ''' </summary>
    Public Sub tMeasure()

        ' This method will be the threaded one 
        mblnCanThreadEnd = True

        While (True)
            mblnCanThreadEnd = False

            Dim strTrendData() As String
            strTrendData = mctrlMain.GetTrendData()

            Call OnTrendComplete(strTrendData)

            mblnCanThreadEnd = True

            ' intCircle is read on every pass and is in seconds, so a new sampling period takes
            ' effect after the current sleep. A value of 5 gives 5000 ms.
            Thread.Sleep(mTrendMemo.gTrendSetting.intCircle * 1000)
            Application.DoEvents()
        End While

    End Sub

    'ユーティリティ

    ' You need some method to signal the thread that 
    ' should end. One way is to use a property that 
    ' returns an Integer with Value of zero or minus one. 
    ' This is neccesary because for threads Thread.Suspend 
    ' works different than the VB6 .Suspend method. You need 
    ' to declare your own Boolean variables. 
    ' -1 -> the thread can end 
    Public ReadOnly Property ThreadCanEnd() As Integer
        Get
            ' Returns -1 while the loop sleeps between samples and 0 during a fetch and decode.
            Return CInt(mblnCanThreadEnd)
        End Get
    End Property

    'トレンド処理
    Private Sub OnTrendComplete(ByVal strData() As String)

        Dim intTempData(0) As Integer
        Dim intTempIdx01 As Integer
        Dim intTempIdx02 As Integer
        Dim strTempData() As String
        ReDim strTempData(0)

        'データインデックス（ｵｰﾊﾞｰフロー）
        mTrendMemo.gTrendInfo.intDataIndex += 1 'データインデックスプラス1
        ' The index is advanced before writing, so it always points at the newest sample. After
        ' slot 59999 it wraps to 0, and blnDataOverMax records that older samples are being
        ' overwritten. The arrays therefore work as a 60000-slot ring buffer.
        If (mTrendMemo.gTrendInfo.intDataIndex > 59999) Then
            mTrendMemo.gTrendInfo.intDataIndex = 0 'インデックス初期化
            mTrendMemo.gTrendInfo.blnDataOverMax = True 'データオーバーフラグオン
        End If

        'データ格納(時間)
        mTrendMemo.gTrendInfo.dteXData(mTrendMemo.gTrendInfo.intDataIndex) = CDate(Format(Now, "yyyy/MM/dd HH:mm:ss"))

        'AI毎のデータを格納
        For intTempIdx01 = 0 To 15
            ' strData carries AI readings in elements 0..15 and DO readings in 16..22. A shorter
            ' reply leaves the missing channels unwritten for this sample.
            If intTempIdx01 >= strData.Length Then
                Exit For
            End If

            ' An intSelIdx of 0 or less skips the channel, and its slot keeps whatever it held
            ' before. An assigned but unchecked channel is marked TREND_NODATA instead.
            If (mTrendMemo.gTrendSetting.AISet(intTempIdx01).intSelIdx <= 0) Then
                Continue For
            ElseIf Not (mTrendMemo.gTrendSetting.AISet(intTempIdx01).blnCheck) Then
                mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_NODATA 'チェック
            Else
                ' "  END" is rewritten as "00000" in the caller's array. It then falls through to
                ' the scaling branch and stores 0.
                If (strData(intTempIdx01) = "  END") Then
                    strData(intTempIdx01) = "00000"
                End If

                If (strData(intTempIdx01) = "") Then
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_NODATA 'チェック
                ElseIf (strData(intTempIdx01) = "HHHHH") Then
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_OVER
                ElseIf (strData(intTempIdx01) = "LLLLL") Then
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_UNDER
                ElseIf (strData(intTempIdx01) = TREND_NAK.ToString) Then 'DMY処理
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx01))
                ElseIf (strData(intTempIdx01) = TREND_ERROR.ToString) Then 'DMY処理
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx01))
                Else
                    ' Raw readings are integers with an implied decimal point. For "12345" with
                    ' intValDP 2 the result is 12345 * 10^-2 = 123.45. A reply that is not numeric
                    ' makes CDec throw.
                    mTrendMemo.gTrendInfo.AIData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(CDec(strData(intTempIdx01)) * 10 ^ (-mTrendMemo.gTrendInfo.AIData(intTempIdx01).intValDP))
                End If
            End If

        Next intTempIdx01

        'DO毎のデータを格納
        For intTempIdx01 = 0 To 6
            ' DO channel n reads element n + 16, so DO 0 uses strData(16) and DO 6 uses
            ' strData(22).
            intTempIdx02 = intTempIdx01 + 16

            If intTempIdx02 >= strData.Length Then
                Exit For
            End If

            If (mTrendMemo.gTrendSetting.DOSet(intTempIdx01).intSelIdx <= 0) Then
                Continue For
            ElseIf Not (mTrendMemo.gTrendSetting.DOSet(intTempIdx01).blnCheck) Then
                mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_NODATA 'チェック
            ElseIf (strData(intTempIdx02) = "") Then
                mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = TREND_NODATA 'チェック
            ElseIf (strData(intTempIdx02) = TREND_NAK.ToString) Then 'DMY処理
                mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02))
            ElseIf (strData(intTempIdx02) = TREND_ERROR.ToString) Then 'DMY処理
                mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02))
            Else
                'データビット演算
                Select Case mTrendMemo.gTrendSetting.DOSet(intTempIdx01).intSelIdx
                    ' intSelIdx picks one character of the reply and stores it as a digit. The
                    ' positions run 4,3,2,1 for indices 1-4, then 4,3,2,1,0 for 5-9, then 4,3,2
                    ' for 10-12 and again for 13-15. For "01101", index 1 reads position 4 and
                    ' gives 1, while index 9 reads position 0 and gives 0. Indices above 15 leave
                    ' the slot unwritten, and the reply must be long enough for the chosen
                    ' position.
                    Case 1
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(4, 1))
                    Case 2
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(3, 1))
                    Case 3
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(2, 1))
                    Case 4
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(1, 1))
                    Case 5
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(4, 1))
                    Case 6
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(3, 1))
                    Case 7
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(2, 1))
                    Case 8
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(1, 1))
                    Case 9
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(0, 1))
                    Case 10
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(4, 1))
                    Case 11
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(3, 1))
                    Case 12
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(2, 1))
                    Case 13
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(4, 1))
                    Case 14
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(3, 1))
                    Case 15
                        mTrendMemo.gTrendInfo.DOData(intTempIdx01).decData(mTrendMemo.gTrendInfo.intDataIndex) = CDec(strData(intTempIdx02).Substring(2, 1))
                End Select

            End If
        Next intTempIdx01

    End Sub
End Class
