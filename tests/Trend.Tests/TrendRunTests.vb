Imports System.IO
Imports C1.Win.C1Chart
Imports SystemDef.SystemDefWrap

Imports SerialLink.Tests

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The trend window's jobs against the instrument stand-in on COM&lt;n&gt; in the test's
''' folder: a run from Start to Stop, run/stop of the instrument, the communication errors, the data
''' file and TrendPara.txt, the window copy and its printed page, the scroll buttons. Boxes and
''' dialogs are answered by the harness (the settings dialog with the values in mdicSet).</summary>
Public Class TrendRunTests
    Inherits AppHarness

    Private ReadOnly mstrOldDir As String = Environment.CurrentDirectory
    Private mWnd As Trend.fWndTrend

    ' The window reads and writes TrendPara.txt in the working folder: the test's own.
    Public Sub New()
        Environment.CurrentDirectory = mstrDir
    End Sub

    Public Overrides Sub Dispose()
        If mWnd IsNot Nothing AndAlso Info("blnTrend") Then Click("btnTest")
        mWnd?.Dispose()
        Environment.CurrentDirectory = mstrOldDir
        MyBase.Dispose()
    End Sub

    ''' <summary>Opens the trend window (it reads TrendPara.txt from the folder) on a uMainControl
    ''' linked to the stand-in on COM&lt;intPort&gt;; port 0: no stand-in.</summary>
    Private Sub OpenWindow(ByVal intPort As Integer, Optional ByVal strArgs As String = "")
        Dim ctrl As MainControl.uMainControl = OpenMain(intPort, strArgs)
        Dim udtTrans As New cSystemDef.TransToTrendInfo
        udtTrans.intOsLanguage = 1 : udtTrans.strOsDecimalSymbol = "." : udtTrans.strOSCsvSeparator = ","
        mWnd = New Trend.fWndTrend(udtTrans)
        mWnd.CtrlMain = ctrl
        mWnd.Show()
        WaitFor(Function() False, 300)
    End Sub

    Private Function Find(Of T As Control)(ByVal strName As String) As T
        Return DirectCast(mWnd.Controls.Find(strName, True)(0), T)
    End Function

    Private Overloads Sub Click(ByVal strButton As String)
        Find(Of Button)(strButton).PerformClick()
    End Sub

    ''' <summary>A field of the trend module's gTrendInfo; with intSlot, of AIData (0-15) or DOData (16-22).</summary>
    Private Shared Function Info(ByVal strName As String, Optional ByVal intSlot As Integer = -1) As Object
        Dim obj As Object = GetType(Trend.fWndTrend).Assembly.GetType("Trend.mTrendMemo").GetField("gTrendInfo").GetValue(Nothing)
        If intSlot >= 0 Then
            obj = DirectCast(obj.GetType().GetField(If(intSlot < 16, "AIData", "DOData")).GetValue(obj), Array).GetValue(intSlot Mod 16)
        End If
        Return obj.GetType().GetField(strName).GetValue(obj)
    End Function

    Private Function Series(ByVal strChart As String, ByVal intGroup As Integer, ByVal intSeries As Integer) As ChartDataSeries
        Return Find(Of C1Chart)(strChart).ChartGroups(intGroup).ChartData.SeriesList(intSeries)
    End Function

    Private Shared Function Ys(ByVal ser As ChartDataSeries) As Double()
        Return If(DirectCast(ser.Y.CopyDataOut(), Double()), {})
    End Function

    ''' <summary>Presses Start and waits for intSamples samples (the period is 1 s).</summary>
    Private Sub StartRun(ByVal intSamples As Integer)
        Click("btnTest")
        Assert.True(WaitFor(Function() CBool(Info("blnTrend")) AndAlso CInt(Info("intDataIndex")) >= intSamples - 1, 15000), _
                    "no samples; boxes: " & String.Join(" | ", mstrBoxes))
    End Sub

    <Fact>
    Public Sub StartSamplesTheChannelsEveryPeriodDrawsThemAndStopEndsTheRun()
        OpenWindow(51)
        StartRun(3)
        Assert.Equal("Stop", Find(Of Button)("btnTest").Text)
        ' SV1 is 00250 and " DP" 00001: SV is stored as 25.0; the stand-in's PV1 swings 20 around it.
        Assert.Equal(1, CInt(Info("intchValDP", 1)))
        Assert.Equal(25D, DirectCast(Info("decData", 1), Decimal())(0))
        Assert.InRange(DirectCast(Info("decData", 0), Decimal())(0), 4.9D, 45.1D)
        Dim dteX = DirectCast(Info("dteXData"), Date())
        Assert.InRange((dteX(2) - dteX(0)).TotalSeconds, 1.5, 4.5)
        ' Drawn: SV on the left axis (group 0), MV1 on the right (group 1), relay 1 in DO lane 0 (13-14).
        Assert.True(WaitFor(Function() Ys(Series("ChartAI", 0, 1)).Length >= 2, 3000), "SV not drawn")
        Assert.Equal(25.0, Ys(Series("ChartAI", 0, 1))(0))
        Assert.NotEmpty(Ys(Series("ChartAI", 1, 2)))
        Assert.InRange(Ys(Series("ChartDO", 0, 0))(0), 13.0, 14.0)
        ' The time axis follows: it ends at the newest drawn sample.
        Dim dblX = DirectCast(Series("ChartAI", 1, 16).X.CopyDataOut(), Double())
        Assert.Equal(dblX(dblX.Length - 1), Find(Of C1Chart)("ChartAI").ChartArea.AxisX.Max, 6)
        Assert.Contains("Total time : 16h : 39m : 59s", Find(Of C1Chart)("ChartAI").ChartArea.AxisX.Text)

        Click("btnTest")
        Assert.False(CBool(Info("blnTrend")))
        Assert.Null(Member(mWnd, "mTMeasure"))
        Assert.Equal("Start", Find(Of Button)("btnTest").Text)
        Dim intLast = CInt(Info("intDataIndex"))
        WaitFor(Function() False, 1500)
        Assert.Equal(intLast, CInt(Info("intDataIndex")))
    End Sub

    <Fact>
    Public Sub RunAndStopFromTheWindowShowTheRunningPatternAndStep()
        OpenWindow(52)
        StartRun(1)
        Assert.True(WaitFor(Function() Find(Of TextBox)("txtPA").Text = "0", 5000), "pattern not read")
        Click("btnRun")
        Assert.True(WaitFor(Function() Find(Of TextBox)("txtPA").Text = "1" AndAlso Find(Of TextBox)("txtSTP").Text = "1", 8000), "no run")
        Assert.True(WaitFor(Function() Find(Of Button)("btnRun").Enabled, 3000))
        Click("btnEnd")
        Assert.True(WaitFor(Function() Find(Of TextBox)("txtPA").Text = "0", 8000), "no stop")
    End Sub

    <Fact>
    Public Sub CommunicationErrorsAreListedAndMarkedOnTheChart()
        OpenWindow(53, "--nak MV1 --nak OM1")
        StartRun(2)
        Dim frmErr = DirectCast(Member(mWnd, "mfrmErrorMsg"), Form)
        Assert.NotNull(frmErr)
        Assert.True(DirectCast(frmErr.Controls.Find("lstMsg", True)(0), ListBox).Items.Count >= 4)
        ' MV1 (AI 2) and relay 1 (DO 0) hold the NAK marker and draw no point; PV1 and SV are drawn.
        Assert.Equal(1000000D, DirectCast(Info("decData", 2), Decimal())(1))
        Assert.Equal(1000000D, DirectCast(Info("decData", 16), Decimal())(1))
        Assert.True(WaitFor(Function() Ys(Series("ChartAI", 0, 1)).Length >= 2, 3000), "SV not drawn")
        Assert.Empty(Ys(Series("ChartAI", 1, 2)))
        Assert.Empty(Ys(Series("ChartDO", 0, 0)))
    End Sub

    <Fact>
    Public Sub SavedDataFileOpensAgainIntoTheCharts()
        OpenWindow(54)
        mdicSet.Add("txtLeftTitle", "温度")
        Click("btnSet")
        StartRun(2)
        Click("btnTest")
        Dim decSV = DirectCast(Info("decData", 1), Decimal())(1)
        Dim intLast = CInt(Info("intDataIndex"))
        mstrFileAnswer = Path.Combine(mstrDir, "sub", "run.CSV")
        Directory.CreateDirectory(Path.GetDirectoryName(mstrFileAnswer))
        Click("btnWrite")
        Assert.True(File.Exists(mstrFileAnswer), "not saved; boxes: " & String.Join(" | ", mstrBoxes))
        Assert.EndsWith("File name: run.CSV", Find(Of C1Chart)("ChartAI").ChartArea.AxisX.Text)

        ' A new window in the folder opens the file: the buffer and the charts hold the saved run.
        mWnd.Close()
        OpenWindow(0)
        Assert.Equal(-1, CInt(Info("intDataIndex")))
        Click("btnRead")
        Assert.Equal(intLast, CInt(Info("intDataIndex")))
        Assert.Equal(decSV, DirectCast(Info("decData", 1), Decimal())(1))
        Assert.Equal(CDbl(decSV), Ys(Series("ChartAI", 0, 1))(1))
        Assert.Equal(intLast + 1, Ys(Series("ChartDO", 0, 0)).Length)
        Assert.Equal("温度", Find(Of C1Chart)("ChartAI").ChartArea.AxisY.Text) ' the file is written in code page 932
    End Sub

    <Fact>
    Public Sub SettingsChangedDuringARunKeepEachChannelsItemAndAddress()
        OpenWindow(55)
        StartRun(1)
        mdicSet.Add("cboAIItem4", 1) ' PV1
        mdicSet.Add("nudAIAdr4", 1)
        mdicSet.Add("nudCircle", 2)
        Click("btnSet")
        Dim intLast As Integer = CInt(Info("intDataIndex"))
        Assert.True(WaitFor(Function() CInt(Info("intDataIndex")) >= intLast + 2, 10000), "no samples after the settings")
        Assert.Null(Member(mWnd, "mfrmErrorMsg")) ' no channel was polled at an address it was not given
        Assert.Equal("2000", Find(Of TextBox)("txtPeriod").Text)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedToTrendParaAndReadBack()
        OpenWindow(0)
        mdicSet.Add("nudCircle", 3) : mdicSet.Add("nudLeftMax", 300) : mdicSet.Add("txtLeftTitle", "温度")
        mdicSet.Add("cboAIAxis1", 1) : mdicSet.Add("btnAIColor0", Color.Blue)
        Click("btnSet")
        mWnd.Close()   ' writes TrendPara.txt
        Assert.Contains("Period,3", File.ReadAllLines("TrendPara.txt"))

        OpenWindow(0)
        Assert.Equal("3000", Find(Of TextBox)("txtPeriod").Text)
        Assert.Equal(300.0, Find(Of C1Chart)("ChartAI").ChartArea.AxisY.Max)
        Assert.Equal("温度", Find(Of C1Chart)("ChartAI").ChartArea.AxisY.Text) ' TrendPara.txt is written in code page 932
        Assert.EndsWith("( R )", Find(Of CheckBox)("CheckBox2").Text)
        Assert.Equal(Color.Blue.ToArgb(), Series("ChartAI", 0, 0).LineStyle.Color.ToArgb())
    End Sub
    <Fact>
    Public Sub CopyGrabsTheWindowAndPrintCentresItOnThePage()
        OpenWindow(0)
        Click("btnClip")   ' under Mono the clipboard takes it without error (it serves no image to X clients)
        GetType(Trend.fWndTrend).GetMethod("mGetPrintImage", ANY).Invoke(mWnd, Nothing)
        ' gdi32's BitBlt (libgdiplus) copies the window: PV1's colour swatch is in the image.
        Dim bmp As Bitmap = mWnd.bitmapImage
        Dim intPV1 = Find(Of PictureBox)("PictureBox1").BackColor.ToArgb()
        Dim intPixels = 0
        For x = 0 To bmp.Width - 1 Step 2
            For y = 0 To bmp.Height - 1 Step 2
                If bmp.GetPixel(x, y).ToArgb() = intPV1 Then intPixels += 1
            Next
        Next
        Assert.InRange(intPixels, 40, 200)
        Dim colCentre = bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2)
        ' The printed page: the image centred on a landscape A4 page at 100 dpi, one page.
        Using page As New Bitmap(1169, 827), g = Graphics.FromImage(page)
            g.Clear(Color.Gray)
            Dim ev As New Printing.PrintPageEventArgs(g, New Rectangle(100, 100, 969, 627), New Rectangle(0, 0, 1169, 827), Nothing)
            GetType(Trend.fWndTrend).GetMethod("PrintDocument_PrintPage", ANY).Invoke(mWnd, {Nothing, ev})
            Assert.False(ev.HasMorePages)
            Assert.Equal(colCentre.ToArgb(), page.GetPixel(1169 \ 2, 827 \ 2).ToArgb())
            Assert.Equal(Color.Gray.ToArgb(), page.GetPixel(20, 20).ToArgb())
        End Using
    End Sub
    <Fact>
    Public Sub SelectTrendOpensTheWindowInPlaceOfTheMainWindowAndClosingBringsItBack()
        Dim frmMain As Form = StartApp()
        Click(frmMain, "mnuSelectTrend")
        Dim frmTrend = Application.OpenForms.OfType(Of Trend.fWndTrend).Single()
        Assert.True(WaitFor(Function() frmTrend.Visible AndAlso Not frmMain.Visible, 2000), "main window not hidden")
        frmTrend.Close()
        Assert.True(frmMain.Visible)
        Assert.True(frmTrend.IsDisposed)
    End Sub
    <Fact>
    Public Sub UndoKeepsAnAutomaticAxisOpen()
        OpenWindow(0)
        mdicSet.Add("nudLeftMin", 0) : mdicSet.Add("nudLeftMax", 0)   ' equal: the left axis scales itself
        Click("btnSet")
        Click("btnUndo")
        Dim axY = Find(Of C1Chart)("ChartAI").ChartArea.AxisY
        Assert.True(axY.Max > axY.Min, "left axis " & axY.Min & ".." & axY.Max)
    End Sub

    ''' <summary>Puts samples in the trend module's buffer (the measuring thread's job): PV1 on AI channel 0, one a second up to now.</summary>
    Private Shared Sub StoreSamples(ByVal decValues As Decimal())
        Dim fld = GetType(Trend.fWndTrend).Assembly.GetType("Trend.mTrendMemo").GetField("gTrendInfo")
        Dim info As ValueType = DirectCast(fld.GetValue(Nothing), ValueType)   ' not Object: VB would copy the box
        Dim dteX = DirectCast(info.GetType().GetField("dteXData").GetValue(info), Date())
        Dim aiData = DirectCast(info.GetType().GetField("AIData").GetValue(info), Array)
        Dim decData = DirectCast(aiData.GetValue(0).GetType().GetField("decData").GetValue(aiData.GetValue(0)), Decimal())
        Dim dteNow = Date.Now.AddSeconds(-decValues.Length)
        For i = 0 To decValues.Length - 1
            dteX(i) = dteNow.AddSeconds(i) : decData(i) = decValues(i)
        Next
        info.GetType().GetField("intDataIndex").SetValue(info, decValues.Length - 1)
        fld.SetValue(Nothing, info)
    End Sub

    <Fact>
    Public Sub EachScrollButtonMovesByItsOwnStep()
        OpenWindow(0)
        StoreSamples({1D})
        Dim chartAI = Find(Of C1Chart)("ChartAI"), chartDO = Find(Of C1Chart)("ChartDO")
        For Each mv In {("btnLeft3", -1.0), ("btnLeft2", -0.5), ("btnLeft1", -0.25), ("btnRight1", 0.25), ("btnRight2", 0.5), ("btnright3", 1.0)}
            chartAI.ChartArea.AxisX.SetMinMax(100.0, 110.0)
            Find(Of Button)(mv.Item1).PerformClick()
            Assert.Equal(100 + 10 * mv.Item2, chartAI.ChartArea.AxisX.Min, 6)
            Assert.Equal(110 + 10 * mv.Item2, chartAI.ChartArea.AxisX.Max, 6)
            Assert.Equal(chartAI.ChartArea.AxisX.Min, chartDO.ChartArea.AxisX.Min, 6)
        Next
    End Sub
End Class
