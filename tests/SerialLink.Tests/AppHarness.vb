Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports SystemDef.SystemDefWrap

' The harness of the tests that run the program's parts against the instrument stand-in
' (stubs/instrument/instrument.py), which links COM<n> in a folder to its pty: it starts the
' stand-in, the program the way My.MyApplication does, or a uMainControl on a form; it answers
' each modal form as it comes, and reaches controls and fields by name. English UI culture.
Public Class AppHarness
    Implements IDisposable

    Public Const ANY As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Protected mobjInstrument As Process
    Protected mfrmMain As Form
    Protected ReadOnly mfrmHost As New Form
    Private ReadOnly mtmrBoxes As New Windows.Forms.Timer With {.Interval = 100}
    Public ReadOnly mstrBoxes As New List(Of String) ' "title: text" of each modal form answered
    Protected mstrFileAnswer As String ' the path a file dialog is given
    Protected ReadOnly mdicSet As New Dictionary(Of String, Object) ' values a dialog's controls are given, by name
    Protected mintMakerReads As Integer
    Protected ReadOnly mstrBin As String = AppDomain.CurrentDomain.BaseDirectory
    Protected ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath(), "app-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Directory.CreateDirectory(mstrDir)
        ' Mono's file dialogs start in the last folder kept in ~/.mono/mwf_config, which other runs
        ' share and may have removed: here they start in the test's output folder.
        Dim typConfig As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
        If typConfig IsNot Nothing Then typConfig.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", mstrBin})
        AddHandler mtmrBoxes.Tick, AddressOf AnswerBoxes
        mtmrBoxes.Start()
        AddHandler Application.ThreadException, AddressOf RecordException
    End Sub

    ' An exception in a handler is kept with the boxes (Mono would otherwise end the program).
    Private Sub RecordException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        mstrBoxes.Add("EXC " & e.Exception.ToString())
    End Sub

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

    Public Shared Function Settings(ByVal intPort As Integer, ByVal intAddr As Integer, ByVal intBcc As Integer) As cSystemDef.COM_SETTINGS
        Dim udt As cSystemDef.COM_SETTINGS
        udt.intPortNo = intPort
        udt.intAddr = intAddr
        udt.intBcc = intBcc
        udt.intBaudrate = 9600
        udt.intDataLen = 8
        udt.strParity = "N"
        udt.intStopBit = 2
        udt.intTimeOut = 1000
        udt.intMaxRetry = 1
        udt.intRetryInterval = 1000
        Return udt
    End Function

    ' Shows the control on a form: replies come back to it through BeginInvoke.
    Protected Function Host(Of T As Control)(ByVal ctrl As T) As T
        mfrmHost.Controls.Add(ctrl)
        mfrmHost.Show()
        Return ctrl
    End Function

    ' Starts the stand-in on COM<intPort> in the working folder (once; port 0: none) and gives a
    ' uMainControl set to address 1 (with BCC) on that port.
    Protected Function OpenMain(ByVal intPort As Integer, ByVal strArgs As String) As MainControl.uMainControl
        If intPort > 0 AndAlso mobjInstrument Is Nothing Then mobjInstrument = StartInstrument(Environment.CurrentDirectory, intPort, strArgs)
        Dim ctrl As MainControl.uMainControl = Host(New MainControl.uMainControl)
        ctrl.ComSettings = Settings(intPort, 1, 1)
        Return ctrl
    End Function

    ' The main window as My.MyApplication makes it, with a settings file of the test's own: App.xml
    ' is named after the running executable, here the test host; this one names the help and
    ' manual files beside App.exe, as an exit writes them.
    Public Function CreateApp() As Form
        Dim appType As Type = GetType(AppExe.fMdiMain).Assembly.GetType("My.MyApplication", True)
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", ANY).Invoke(app, Nothing)
        mfrmMain = DirectCast(appType.GetProperty("MainForm", ANY).GetValue(app), Form)
        Dim strXml As String = Path.Combine(mstrDir, "App.xml")
        If Not File.Exists(strXml) Then File.WriteAllText(strXml, "<Applicateion><APPLICATION><FILE><HELP_TIF>" & _
            Path.Combine(mstrBin, "user_m_e.tif") & "</HELP_TIF><MANUAL_FILE>" & Path.Combine(mstrBin, "WelveDorManual_e.pdf") & _
            "</MANUAL_FILE></FILE></APPLICATION></Applicateion>")
        DirectCast(Member(Nothing, "gclsXml"), AppExe.cXml).FileName = strXml
        Return mfrmMain
    End Function

    ' Starts the stand-in on COM1 (the port of a new settings file) in the working folder once, then
    ' the program, and waits for its start-up read of the maker settings.
    Public Function StartApp(Optional ByVal strArgs As String = "") As Form
        If mobjInstrument Is Nothing Then mobjInstrument = StartInstrument(Environment.CurrentDirectory, 1, strArgs)
        CreateApp()
        mintMakerReads = 0
        AddHandler Main.OnReadMakerSettingComplete, Sub(c, d) mintMakerReads += 1
        mfrmMain.Show()
        Assert.True(WaitFor(Function() mintMakerReads > 0, 10000), "no maker settings read at start: " & String.Join(" | ", mstrBoxes))
        Assert.Empty(mstrBoxes)
        Return mfrmMain
    End Function

    Public ReadOnly Property Main As MainControl.uMainControl
        Get
            Return Member(mfrmMain, "ctrlMain")
        End Get
    End Property

    Public Function Page(ByVal intNo As Integer) As Form
        Return mfrmMain.MdiChildren(intNo)
    End Function

    ' Answers each modal form: the enabled controls named in mdicSet get their values (as a user
    ' can give them), a file dialog the path mstrFileAnswer; then Yes, OK, Save or Open is pressed
    ' (else the first button, else the form is closed). Mono's message box keeps its text in
    ' msgbox_text.
    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frmBox As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
            Dim ctls As Control() = AllControls(frmBox).ToArray()
            For Each ctl As Control In ctls.Where(Function(c) mdicSet.ContainsKey(c.Name) AndAlso c.Enabled)
                If TypeOf ctl Is NumericUpDown Then
                    DirectCast(ctl, NumericUpDown).Value = mdicSet(ctl.Name)
                ElseIf TypeOf ctl Is ComboBox Then
                    DirectCast(ctl, ComboBox).SelectedIndex = mdicSet(ctl.Name)
                ElseIf TypeOf ctl Is Button Then
                    ctl.BackColor = mdicSet(ctl.Name)
                Else
                    ctl.Text = mdicSet(ctl.Name)
                End If
            Next
            Dim cboName As ComboBox = ctls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
            If cboName IsNot Nothing Then cboName.Text = mstrFileAnswer
            Dim fldText As FieldInfo = frmBox.GetType().GetField("msgbox_text", ANY)
            mstrBoxes.Add(frmBox.Text & ": " & If(fldText Is Nothing, "", fldText.GetValue(frmBox)))
            Dim btn As Button = ctls.OfType(Of Button).FirstOrDefault(Function(b) {"Yes", "OK", "Save", "Open"}.Contains(b.Text.Replace("&", "")))
            If btn Is Nothing Then btn = ctls.OfType(Of Button).FirstOrDefault()
            If btn IsNot Nothing Then btn.PerformClick() Else frmBox.Close()
        Next
    End Sub

    ' Clicks a button or tool strip item of an object.
    Public Shared Sub Click(ByVal obj As Object, ByVal strName As String)
        Dim item As Object = Member(obj, strName)
        If TypeOf item Is ToolStripItem Then DirectCast(item, ToolStripItem).PerformClick() Else DirectCast(item, Button).PerformClick()
        Application.DoEvents()
    End Sub

    ' A control (WithEvents fields are properties) or field of an object, or of the module mMemo.
    Public Shared Function Member(ByVal obj As Object, ByVal strName As String) As Object
        Dim typ As Type = If(obj Is Nothing, GetType(AppExe.fMdiMain).Assembly.GetType("AppExe.mMemo"), obj.GetType())
        Dim prop As PropertyInfo = typ.GetProperty(strName, ANY)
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

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        mtmrBoxes.Stop()
        RemoveHandler Application.ThreadException, AddressOf RecordException
        If mfrmMain IsNot Nothing AndAlso Not mfrmMain.IsDisposed Then
            Main.CtrlEnabled = False
            mfrmMain.Dispose()
        End If
        For Each ctrl As Control In mfrmHost.Controls
            If TypeOf ctrl Is Rs232cControl.uRs232cControl Then DirectCast(ctrl, Rs232cControl.uRs232cControl).CtrlEnabled = False
            If TypeOf ctrl Is MainControl.uMainControl Then DirectCast(ctrl, MainControl.uMainControl).CtrlEnabled = False
        Next
        mfrmHost.Dispose()
        StopInstrument()
        Directory.Delete(mstrDir, True)
    End Sub

    ' The stand-in ends, and removes its link, when its standard input closes.
    Protected Sub StopInstrument()
        If mobjInstrument Is Nothing Then Return
        mobjInstrument.StandardInput.Close()
        If Not mobjInstrument.WaitForExit(3000) Then mobjInstrument.Kill()
        mobjInstrument = Nothing
    End Sub

End Class
