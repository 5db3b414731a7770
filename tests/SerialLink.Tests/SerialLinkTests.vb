Imports System.Linq
Imports SystemDef.SystemDefWrap

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Real exchanges over the serial link: the program's own uMainControl / uRs232cControl open
' COM<n> in the working folder, a link to the pty of the instrument stand-in, and talk to it.
' Each test uses its own port number.
Public Class SerialLinkTests
    Inherits AppHarness

    ' Starts the stand-in and opens a bare uRs232cControl at address 1 on its port.
    Private Function OpenLink(ByVal intPort As Integer, ByVal strArgs As String, ByVal intBcc As Integer, _
                              Optional ByVal intTimeOut As Integer = 1000) As Rs232cControl.uRs232cControl
        mobjInstrument = StartInstrument(Environment.CurrentDirectory, intPort, strArgs)
        Dim ctrl As Rs232cControl.uRs232cControl = Host(New Rs232cControl.uRs232cControl)
        Dim udt As cSystemDef.COM_SETTINGS = Settings(intPort, 1, intBcc)
        ' Only the time-out differs from Settings. Tests that expect no reply pass 300 ms, so the
        ' time-out and its resend fit inside their 3-second wait.
        udt.intTimeOut = intTimeOut
        ctrl.ComSettings = udt
        ctrl.CtrlEnabled = True
        ' If the port cannot be opened, this assertion names it, and the test fails here instead
        ' of later through a missing event.
        Assert.True(ctrl.CtrlEnabled, "COM" & intPort & " did not open")
        Return ctrl
    End Function

    ' Clicks a button of the page and gives what the label then shows.
    Private Shared Function ClickAndRead(ByVal page As Form, ByVal strButton As String, ByVal strLabel As String) As String
        ' The label is fetched before the click so that the wait watches that control. The wait's
        ' result is not checked, so after 5 seconds an empty text can come back.
        Dim lbl As Label = Member(page, strLabel)
        Click(page, strButton)
        WaitFor(Function() lbl.Text <> "", 5000)
        Return lbl.Text
    End Function

    <Fact>
    Public Sub ReadTypeGivesTheInstrumentsVersionAndModel()
        Dim ctrl As MainControl.uMainControl = OpenMain(41, "--set VER=V2.34")
        Dim strVer As String = Nothing, strType As String = Nothing
        AddHandler ctrl.OnReadTypeComplete, Sub(v, t)
                                                strVer = v : strType = t
                                            End Sub
        ' The 1 means the request was accepted. The answer comes later through OnReadTypeComplete,
        ' which WaitFor pumps messages for.
        Assert.Equal(1, ctrl.ExecReadType())
        Assert.True(WaitFor(Function() strType IsNot Nothing, 5000), "no OnReadTypeComplete")
        Assert.Equal("V2.34", strVer)
        Assert.Equal("TTM-339 -RP", strType)
    End Sub

    <Fact>
    Public Sub WrittenParameterIsReadBack()
        Dim ctrl As Rs232cControl.uRs232cControl = OpenLink(43, "--bcc 0", 0)
        Dim blnWritten As Boolean, strRead As String = Nothing
        AddHandler ctrl.OnWriteResponse, Sub() blnWritten = True
        AddHandler ctrl.OnReadResponse, Sub(c, d) strRead = c & "=" & d
        ' The read is sent only after the write has been answered. Its reply comes back as
        ' command=data, with the command's leading space kept.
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
        ' Two sends are expected: the request and one resend, since Settings sets intMaxRetry to
        ' 1.
        Assert.Equal(2, intSent)
        Assert.False(blnAnswered)
    End Sub

    ' A request refused while another is pending leaves the resend to the pending one.
    <Fact>
    Public Sub RefusedRequestDoesNotReplaceThePendingOnesResend()
        Dim ctrl As Rs232cControl.uRs232cControl = OpenLink(46, "--addr 2", 1, 300)
        Dim strSent As New List(Of String), blnTimeOut As Boolean
        AddHandler ctrl.OnSendComplete, Sub(s) strSent.Add(s)
        AddHandler ctrl.OnResponseTimeOut, Sub(s) blnTimeOut = True
        ' PV1 is accepted (1) and becomes pending. SV1, asked for at once, is refused (0).
        Assert.Equal(1, ctrl.SendReadRequest(1, "PV1"))
        Assert.Equal(0, ctrl.SendReadRequest(1, "SV1"))
        Assert.True(WaitFor(Function() blnTimeOut, 3000), "no OnResponseTimeOut")
        ' Still only two sends, the second a resend of PV1, so the refused SV1 neither went out
        ' nor took over the retry.
        Assert.Equal(2, strSent.Count)
        Assert.Contains("RPV1", strSent(1))
    End Sub

    <Theory>
    <InlineData("00006", True)>
    <InlineData("00002", False)>
    Public Sub StartShowsSEt03AndTS1OnlyForOutputFunction6(ByVal strO2F As String, ByVal blnShown As Boolean)
        ' Only O2F varies between 00006 and 00002; O6F and O7F stay at 00001.
        Dim main As Form = StartApp("--set O2F=" & strO2F & " --set O6F=00001 --set O7F=00001")
        ' The sixth radio button of mrdoFunc and the fourth column of the step grid must be
        ' visible only for 00006.
        Assert.Equal(blnShown, DirectCast(Member(main, "mrdoFunc"), RadioButton())(5).Visible)
        Dim grid As DataGridView = Member(main.MdiChildren(2), "dgdStep")
        Assert.Equal(blnShown, grid.Columns(3).Visible)
        Assert.False(grid.Columns(4).Visible) ' TS2 needs a 7
    End Sub

    <Fact>
    Public Sub ConnectionTestShowsTheReplyAndLightsTheSendLamp()
        ' StartApp waits for the start-up read with no message box shown. Page 0 is the
        ' communication settings page.
        Dim page As Form = StartApp("").MdiChildren(0)
        ' The reply label must show the answer to PV1, starting with its framing.
        Assert.StartsWith("[STX]01[ACK]PV1", ClickAndRead(page, "btnSndCmd", "lblRcvData"))
        Assert.Equal(cSystemDef.LAMP_STATUS.LAMP_ON, Member(Member(page, "ctrlSndStatus"), "LampStatus"))
    End Sub

    <Fact>
    Public Sub AppliedOtherAddressMakesTheConnectionTestTimeOut()
        Dim page As Form = StartApp("").MdiChildren(0)
        ' COM1 must be in the port list before any settings are changed.
        Assert.Contains("COM1", DirectCast(Member(page, "cboPort"), ComboBox).Items.Cast(Of String)()) ' the stand-in's port
        DirectCast(Member(page, "nudAddress"), NumericUpDown).Value = 2
        DirectCast(Member(page, "nudTimeOut"), NumericUpDown).Value = 400
        ' Address 2, a 400 ms time-out and no retries make the time-out come well within the
        ' 5-second wait.
        DirectCast(Member(page, "nudRetryCount"), NumericUpDown).Value = 0
        Click(page, "btnApply")
        ' Apply must carry the page's address into the main control's settings and the command
        ' text.
        Assert.Equal(2, DirectCast(Member(mfrmMain, "ctrlMain"), MainControl.uMainControl).ComSettings.intAddr)
        Assert.Equal("02RPV1", DirectCast(Member(page, "txtSndCmd"), TextBox).Text)
        Click(page, "btnSndCmd")
        Dim lamp As Object = Member(page, "ctrlErrStatus")
        ' A blinking error lamp marks the time-out. The reply label stays empty, and the error box
        ' answered by the harness must have been recorded.
        Assert.True(WaitFor(Function() Member(lamp, "LampStatus") = cSystemDef.LAMP_STATUS.LAMP_BLINK, 5000), "no time-out lamp")
        Assert.Equal("", DirectCast(Member(page, "lblRcvData"), Label).Text)
        Assert.Contains("Communication error: The time-out error occurred.", mstrBoxes)
    End Sub

End Class
