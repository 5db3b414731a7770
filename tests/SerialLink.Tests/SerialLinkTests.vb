Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports SystemDef.SystemDefWrap

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Real exchanges over the serial link: the program's own uMainControl / uRs232cControl open
' COM<n> in the working folder, a link to the pty of the instrument stand-in
' (stubs/instrument/instrument.py), and talk to it. Each test uses its own port number.
Public Class SerialLinkTests
    Implements IDisposable

    Private Const ANY As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
    Private mobjInstrument As Process
    Private ReadOnly mfrmHost As New Form
    Private mfrmMain As Form
    Private ReadOnly mtmrBoxes As New Timer With {.Interval = 100}
    Public ReadOnly mstrBoxes As New List(Of String) ' "title: text" of each message box answered

    ' Starts the stand-in with COM<intPort> in strDir and waits for the link.
    Public Shared Function StartInstrument(ByVal strDir As String, ByVal intPort As Integer, ByVal strArgs As String) As Process
        Dim strRoot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strRoot, "App.slnx"))
            strRoot = Path.GetDirectoryName(strRoot.TrimEnd("/"c, "\"c))
        Loop
        Dim objInfo As New ProcessStartInfo("python3", _
            """" & Path.Combine(strRoot, "stubs", "instrument", "instrument.py") & """ --stdin --dir """ & _
            strDir & """ --port " & intPort & " " & strArgs)
        File.Delete(Path.Combine(strDir, "COM" & intPort)) ' a link left by an aborted run
        objInfo.UseShellExecute = False
        objInfo.RedirectStandardInput = True
        Dim objProcess As Process = Process.Start(objInfo)
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(strDir, "COM" & intPort)), 5000), "the stand-in made no COM" & intPort)
        Return objProcess
    End Function

    Private Shared Function Settings(ByVal intPort As Integer, ByVal intAddr As Integer, ByVal intBcc As Integer) As cSystemDef.COM_SETTINGS
        Dim udt As cSystemDef.COM_SETTINGS
        udt.intPortNo = intPort : udt.intAddr = intAddr : udt.intBcc = intBcc
        udt.intBaudrate = 9600 : udt.intDataLen = 8 : udt.strParity = "N" : udt.intStopBit = 2
        udt.intTimeOut = 1000 : udt.intMaxRetry = 1 : udt.intRetryInterval = 1000
        Return udt
    End Function

    ' Shows the control on a form: replies come back to it through BeginInvoke.
    Private Function Host(Of T As Control)(ByVal ctrl As T) As T
        mfrmHost.Controls.Add(ctrl)
        mfrmHost.Show()
        Return ctrl
    End Function

    ' Starts the stand-in and opens a bare uRs232cControl at address 1 on its port.
    Private Function OpenLink(ByVal intPort As Integer, ByVal strArgs As String, ByVal intBcc As Integer, _
                              Optional ByVal intTimeOut As Integer = 1000) As Rs232cControl.uRs232cControl
        mobjInstrument = StartInstrument(Environment.CurrentDirectory, intPort, strArgs)
        Dim ctrl As Rs232cControl.uRs232cControl = Host(New Rs232cControl.uRs232cControl)
        Dim udt As cSystemDef.COM_SETTINGS = Settings(intPort, 1, intBcc)
        udt.intTimeOut = intTimeOut
        ctrl.ComSettings = udt
        ctrl.CtrlEnabled = True
        Assert.True(ctrl.CtrlEnabled, "COM" & intPort & " did not open")
        Return ctrl
    End Function

    ' Starts the stand-in and gives a uMainControl set to address 1 (with BCC) on its port.
    Private Function OpenMain(ByVal intPort As Integer, ByVal strArgs As String) As MainControl.uMainControl
        mobjInstrument = StartInstrument(Environment.CurrentDirectory, intPort, strArgs)
        Dim ctrl As MainControl.uMainControl = Host(New MainControl.uMainControl)
        ctrl.ComSettings = Settings(intPort, 1, 1)
        Return ctrl
    End Function

    ' Starts the stand-in on COM1 (the port of a new settings file) and the program the way
    ' My.MyApplication does, and waits for its start-up read. Message boxes are answered as they come.
    Public Function StartApp(ByVal strArgs As String) As Form
        mobjInstrument = StartInstrument(Environment.CurrentDirectory, 1, strArgs)
        Dim appType As Type = GetType(AppExe.fMdiMain).Assembly.GetType("My.MyApplication", True)
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", ANY).Invoke(app, Nothing)
        mfrmMain = DirectCast(appType.GetProperty("MainForm", ANY).GetValue(app), Form)
        ' The settings file is named after the running executable, here the test host: the program
        ' gets one of its own that names the help file beside the tests.
        Dim strXml As String = Path.Combine(Path.GetTempPath(), "serial-link-" & Process.GetCurrentProcess().Id & ".xml")
        File.WriteAllText(strXml, "<Applicateion><APPLICATION><FILE><HELP_TIF>" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, _
            "user_m_e.tif") & "</HELP_TIF></FILE></APPLICATION></Applicateion>")
        appType.Assembly.GetType("AppExe.mMemo").GetField("gclsXml").GetValue(Nothing).FileName = strXml
        AddHandler mtmrBoxes.Tick, AddressOf AnswerBoxes
        mtmrBoxes.Start()
        Dim blnRead As Boolean
        AddHandler DirectCast(Member(mfrmMain, "ctrlMain"), MainControl.uMainControl).OnReadMakerSettingComplete, Sub(c, d) blnRead = True
        mfrmMain.Show()
        Assert.True(WaitFor(Function() blnRead, 10000), "no maker settings read at start")
        Return mfrmMain
    End Function

    ' Answers with the first button (OK, Yes); Mono's message box keeps its text in msgbox_text.
    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frmBox As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
            mstrBoxes.Add(frmBox.Text & ": " & frmBox.GetType().GetField("msgbox_text", ANY).GetValue(frmBox))
            frmBox.Controls.OfType(Of Button).First().PerformClick()
        Next
    End Sub

    Private Shared Sub Click(ByVal page As Form, ByVal strButton As String)
        DirectCast(Member(page, strButton), Button).PerformClick()
    End Sub

    ' Clicks a button of the page and gives what the label then shows.
    Private Shared Function ClickAndRead(ByVal page As Form, ByVal strButton As String, ByVal strLabel As String) As String
        Dim lbl As Label = Member(page, strLabel)
        Click(page, strButton)
        WaitFor(Function() lbl.Text <> "", 5000)
        Return lbl.Text
    End Function

    ' A control (WithEvents fields are properties) or field of an object, or of the module mMemo.
    Public Shared Function Member(ByVal obj As Object, ByVal strName As String) As Object
        Dim typ As Type = If(obj Is Nothing, GetType(AppExe.fMdiMain).Assembly.GetType("AppExe.mMemo"), obj.GetType())
        Dim prop As Reflection.PropertyInfo = typ.GetProperty(strName, ANY)
        If prop IsNot Nothing Then Return prop.GetValue(obj)
        Return typ.GetField(strName, ANY).GetValue(obj)
    End Function

    ' Every control below ctl.
    Public Shared Iterator Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each d As Control In AllControls(c)
                Yield d
            Next
        Next
    End Function

    ' WinForms timers need a message loop: pump it while waiting.
    Public Shared Function WaitFor(ByVal fnDone As Func(Of Boolean), ByVal intMs As Integer) As Boolean
        Dim objWatch As Stopwatch = Stopwatch.StartNew()
        Do Until fnDone()
            If objWatch.ElapsedMilliseconds > intMs Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    <Fact>
    Public Sub StandInPortIsListed()
        Dim clsSysDef As New cSystemDef
        mobjInstrument = StartInstrument(Environment.CurrentDirectory, 40, "")
        Assert.Equal(1, clsSysDef.CheckCommNo(40))
        StopInstrument()
        Assert.Equal(0, clsSysDef.CheckCommNo(40))
    End Sub

    <Fact>
    Public Sub ReadTypeGivesTheInstrumentsVersionAndModel()
        Dim ctrl As MainControl.uMainControl = OpenMain(41, "--set VER=V2.34")
        Dim strVer As String = Nothing, strType As String = Nothing
        AddHandler ctrl.OnReadTypeComplete, Sub(v, t)
                                                strVer = v : strType = t
                                            End Sub
        Assert.Equal(1, ctrl.ExecReadType())
        Assert.True(WaitFor(Function() strType IsNot Nothing, 5000), "no OnReadTypeComplete")
        Assert.Equal("V2.34", strVer)
        Assert.Equal("TTM-339 -RP", strType)
    End Sub

    <Fact>
    Public Sub MakerSettingsReadAtStartComeFromTheInstrument()
        Dim ctrl As MainControl.uMainControl = OpenMain(42, "--set O3F=00006 --set DP=00002")
        Dim strCmd() As String = {"O1F", "O2F", "O3F", "O4F", "O5F", "O6F", "O7F", " DP", "SLH", "SLL"}
        Dim strData() As String = Nothing
        AddHandler ctrl.OnReadMakerSettingComplete, Sub(c, d) strData = d
        Assert.Equal(1, ctrl.ExecReadMakerSetting(strCmd))
        Assert.True(WaitFor(Function() strData IsNot Nothing, 5000), "no OnReadMakerSettingComplete")
        Assert.Equal("00006", strData(2))
        Assert.Equal("00002", strData(7))
        Assert.Equal("-0500", strData(9))
    End Sub

    <Fact>
    Public Sub WrittenParameterIsReadBack()
        Dim ctrl As Rs232cControl.uRs232cControl = OpenLink(43, "--bcc 0", 0)
        Dim blnWritten As Boolean, strRead As String = Nothing
        AddHandler ctrl.OnWriteResponse, Sub() blnWritten = True
        AddHandler ctrl.OnReadResponse, Sub(c, d) strRead = c & "=" & d
        Assert.Equal(1, ctrl.SendWriteRequest(1, " PS", "00003"))
        Assert.True(WaitFor(Function() blnWritten, 3000), "no OnWriteResponse")
        Assert.Equal(1, ctrl.SendReadRequest(1, " PS"))
        Assert.True(WaitFor(Function() strRead IsNot Nothing, 3000), "no OnReadResponse")
        Assert.Equal(" PS=00003", strRead)
    End Sub

    <Fact>
    Public Sub UnknownCommandIsRefusedWithNak()
        Dim ctrl As Rs232cControl.uRs232cControl = OpenLink(44, "", 1)
        Dim strErr As String = Nothing
        AddHandler ctrl.OnErrorResponse, Sub(n, c) strErr = n & ":" & c
        Assert.Equal(1, ctrl.SendReadRequest(1, "XYZ"))
        Assert.True(WaitFor(Function() strErr IsNot Nothing, 3000), "no OnErrorResponse")
        Assert.Equal("1:XYZ", strErr)
    End Sub

    <Fact>
    Public Sub OtherAddressTimesOut()
        Dim ctrl As Rs232cControl.uRs232cControl = OpenLink(45, "--addr 2", 1, 300)
        Dim intSent As Integer, blnTimeOut As Boolean, blnAnswered As Boolean
        AddHandler ctrl.OnSendComplete, Sub(s) intSent += 1
        AddHandler ctrl.OnResponseTimeOut, Sub(s) blnTimeOut = True
        AddHandler ctrl.OnReceivedComplete, Sub(s) blnAnswered = True
        Assert.Equal(1, ctrl.SendReadRequest(1, "PV1"))
        Assert.True(WaitFor(Function() blnTimeOut, 3000), "no OnResponseTimeOut")
        Assert.Equal(2, intSent)
        Assert.False(blnAnswered)
    End Sub

    <Theory>
    <InlineData("00006", True)>
    <InlineData("00002", False)>
    Public Sub StartShowsSEt03AndTS1OnlyForOutputFunction6(ByVal strO2F As String, ByVal blnShown As Boolean)
        Dim main As Form = StartApp("--set O2F=" & strO2F & " --set O6F=00001 --set O7F=00001")
        Assert.Equal(blnShown, DirectCast(Member(main, "mrdoFunc"), RadioButton())(5).Visible)
        Dim grid As DataGridView = Member(main.MdiChildren(2), "dgdStep")
        Assert.Equal(blnShown, grid.Columns(3).Visible)
        Assert.False(grid.Columns(4).Visible) ' TS2 needs a 7
    End Sub

    <Fact>
    Public Sub ConnectionTestShowsTheReplyAndLightsTheSendLamp()
        Dim page As Form = StartApp("").MdiChildren(0)
        Assert.StartsWith("[STX]01[ACK]PV1", ClickAndRead(page, "btnSndCmd", "lblRcvData"))
        Assert.Equal(cSystemDef.LAMP_STATUS.LAMP_ON, Member(Member(page, "ctrlSndStatus"), "LampStatus"))
    End Sub

    <Fact>
    Public Sub AppliedOtherAddressMakesTheConnectionTestTimeOut()
        Dim page As Form = StartApp("").MdiChildren(0)
        Assert.Contains("COM1", DirectCast(Member(page, "cboPort"), ComboBox).Items.Cast(Of String)()) ' the stand-in's port
        DirectCast(Member(page, "nudAddress"), NumericUpDown).Value = 2
        DirectCast(Member(page, "nudTimeOut"), NumericUpDown).Value = 400
        DirectCast(Member(page, "nudRetryCount"), NumericUpDown).Value = 0
        Click(page, "btnApply")
        Assert.Equal(2, DirectCast(Member(mfrmMain, "ctrlMain"), MainControl.uMainControl).ComSettings.intAddr)
        Assert.Equal("02RPV1", DirectCast(Member(page, "txtSndCmd"), TextBox).Text)
        Click(page, "btnSndCmd")
        Dim lamp As Object = Member(page, "ctrlErrStatus")
        Assert.True(WaitFor(Function() Member(lamp, "LampStatus") = cSystemDef.LAMP_STATUS.LAMP_BLINK, 5000), "no time-out lamp")
        Assert.Equal("", DirectCast(Member(page, "lblRcvData"), Label).Text)
        Assert.Contains("Communication error: The time-out error occurred.", mstrBoxes)
    End Sub

    <Fact>
    Public Sub VersionReadShowsTheInstrumentsVersion()
        Assert.Equal("V2.34", ClickAndRead(StartApp("--set VER=V2.34").MdiChildren(0), "btnVer", "lblVer"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrBoxes.Stop()
        If mfrmMain IsNot Nothing Then
            DirectCast(Member(mfrmMain, "ctrlMain"), MainControl.uMainControl).CtrlEnabled = False
            mfrmMain.Dispose()
        End If
        For Each ctrl As Control In mfrmHost.Controls
            If TypeOf ctrl Is Rs232cControl.uRs232cControl Then DirectCast(ctrl, Rs232cControl.uRs232cControl).CtrlEnabled = False
            If TypeOf ctrl Is MainControl.uMainControl Then DirectCast(ctrl, MainControl.uMainControl).CtrlEnabled = False
        Next
        mfrmHost.Dispose()
        StopInstrument()
    End Sub

    ' The stand-in ends, and removes its link, when its standard input closes.
    Private Sub StopInstrument()
        If mobjInstrument Is Nothing Then Return
        mobjInstrument.StandardInput.Close()
        If Not mobjInstrument.WaitForExit(3000) Then mobjInstrument.Kill()
        mobjInstrument = Nothing
    End Sub

End Class
