Imports System.IO
Imports System.Reflection
Imports C1.Win.C1Chart

''' <summary>The trend window with the real uMainControl and the chart stand-in: each scroll button
''' moves by its own step.</summary>
Public Class TrendWindowTests
    Implements IDisposable

    Private ReadOnly mstrOldDir As String = Environment.CurrentDirectory
    Private ReadOnly mWnd As Trend.fWndTrend

    ' Each test opens the window in its own folder (it reads and writes TrendPara.txt there).
    Public Sub New()
        Dim strDir = Path.Combine(Path.GetTempPath(), "trendtest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Environment.CurrentDirectory = strDir
        Dim udtTrans As New SystemDef.SystemDefWrap.cSystemDef.TransToTrendInfo
        udtTrans.strOsDecimalSymbol = "." : udtTrans.strOSCsvSeparator = ","
        mWnd = New Trend.fWndTrend(udtTrans)
        mWnd.CtrlMain = New MainControl.uMainControl
        mWnd.Show()
        Pump(400)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mWnd.Dispose()
        Environment.CurrentDirectory = mstrOldDir
    End Sub

    Private Shared Sub Pump(ByVal intMs As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < intMs
    End Sub

    Private Function Find(Of T As Control)(ByVal strName As String) As T
        Return DirectCast(mWnd.Controls.Find(strName, True)(0), T)
    End Function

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
