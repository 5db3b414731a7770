Imports SerialLink.Tests

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The transfer jobs from the program's start against the instrument stand-in: toolbar Read and
' Write, left-panel Run start / Run stop / Cancel, toolbar auto-tuning. The harness starts the
' stand-in on COM1 and the program, and answers each message box with OK or Yes.
Public Class TransferTests
    Inherits AppHarness

    ' The value rows (uEditIfControl) of a page.
    Private Function Rows(ByVal intNo As Integer) As Object()
        Return Member(Page(intNo), "mctrlValue")
    End Function

    Private Function PageButton(ByVal intNo As Integer) As RadioButton
        Return DirectCast(Member(mfrmMain, "mrdoFunc"), RadioButton())(intNo)
    End Function

    ' Clicks a toolbar or left-panel button and waits for the message box that ends the job.
    Private Sub RunJob(ByVal strButton As String, ByVal strEnd As String, Optional ByVal intMs As Integer = 30000)
        Dim objButton As Object = Member(mfrmMain, strButton)
        objButton.PerformClick()
        Assert.True(WaitFor(Function() mstrBoxes.Contains(strEnd), intMs), "no """ & strEnd & """: " & String.Join(" | ", mstrBoxes))
    End Sub

    ' Asks the stand-in for one value over the program's own link (between jobs).
    Private Function Ask(ByVal strCmd As String) As String
        Dim ctrl As Rs232cControl.uRs232cControl = Main.ctrlRs232c
        Dim strData As String = Nothing
        Dim fn As Rs232cControl.uRs232cControl.OnReadResponseEventHandler = Sub(c, d) strData = d
        AddHandler ctrl.OnReadResponse, fn
        Assert.Equal(1, ctrl.SendReadRequest(1, strCmd))
        WaitFor(Function() strData IsNot Nothing, 3000)
        RemoveHandler ctrl.OnReadResponse, fn
        Return strData
    End Function

    ' Presses a key in a box as the message loop hands it on: first as a dialog key (Tab moves
    ' on), otherwise to the box itself, Enter then also as its character.
    Private Shared Sub Press(ByVal txt As TextBox, ByVal key As Keys)
        Dim msg As Message = Message.Create(txt.Handle, &H100, New IntPtr(key), IntPtr.Zero) ' WM_KEYDOWN
        If txt.PreProcessMessage(msg) Then Return
        Dim fnWndProc As Reflection.MethodInfo = GetType(TextBox).GetMethod("WndProc", ANY)
        fnWndProc.Invoke(txt, {msg})
        If key = Keys.Enter Then fnWndProc.Invoke(txt, {Message.Create(txt.Handle, &H102, New IntPtr(13), IntPtr.Zero)}) ' WM_CHAR
    End Sub

    ' The text box of a row's number.
    Private Shared Function NumberBox(ByVal row As Object) As TextBox
        Return DirectCast(Member(row, "nudValue"), Control).Controls.OfType(Of TextBox).First()
    End Function

    <Fact>
    Public Sub ReadShowsTheInstrumentsValuesAndMarksARefusedRowLime()
        StartApp("--set PS=00001 --set SS=00123 --set TEI=00001 --set PRO=00005 --nak PVS")
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        Dim prg As ToolStripProgressBar = DirectCast(Member(mfrmMain, "stbMain"), StatusStrip).Items("prgStatus")
        Dim intMax As Integer
        AddHandler Main.OnProgresStatusChanged, Sub(c, t) intMax = Math.Max(intMax, prg.Value)
        RunJob("btnRead", "Read: Reading process completed.")
        Dim row() As Object = Rows(3)
        Assert.Equal(1, row(0).IsComboValue)
        Assert.Equal(12.3D, row(1).IsNumericValue)
        Assert.Equal(1, row(2).IsComboSelectedIndex)
        Assert.Equal(Drawing.Color.Lime, Member(row(4), "chkSelect").BackColor)
        Assert.Equal(Drawing.Color.Lime, PageButton(3).BackColor)
        Assert.Equal(4, Rows(2)(0).IsComboSelectedIndex) ' program run
        Assert.Equal(1, DirectCast(Member(Page(0), "cboBlind"), ComboBox).SelectedIndex)
        Assert.True(intMax > 0)
        Assert.True(DirectCast(Member(mfrmMain, "tspMain"), ToolStrip).Enabled)
    End Sub

    <Fact>
    Public Sub WriteSendsTheRowsAndTheProgramAndMarksARefusedRowRed()
        StartApp("--nak TEI")
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        Dim row() As Object = Rows(3)
        row(1).IsNumericValue = 45.6D
        row(1).IsBlindChecked = True
        DirectCast(Member(Page(0), "cboBlind"), ComboBox).SelectedIndex = 3
        Rows(2)(0).IsComboSelectedIndex = 4 ' program run: it reads the maker settings again
        Assert.True(WaitFor(Function() Main.MainStatus = 0, 5000))
        Dim patt() As Object = Member(Page(2), "mctrlValuePattProg")
        patt(0).IsNumericValue = 3D ' pattern 1 wait
        Dim grid As DataGridView = Member(Page(2), "dgdStep")
        grid.Rows(1).Cells(0).Value = "12.5" ' pattern 1 step 2 temperature and time
        grid.Rows(1).Cells(1).Value = "2"
        RunJob("btnWrite", "Write: Writing process completed.", 60000)
        Assert.Contains(mstrBoxes, Function(s) s.StartsWith("Communication error: Received NAK.") AndAlso s.Contains("ID = TEI"))
        Assert.Equal(Drawing.Color.Red, Member(row(2), "chkSelect").BackColor)
        Assert.Equal(Drawing.Color.Red, PageButton(3).BackColor)
        Assert.Equal(Drawing.Color.Lime, grid.Rows(1).Cells(0).Style.BackColor) ' written (SENDED)

        ' A Read gives back what was written.
        row(1).IsNumericValue = 0D
        row(1).IsBlindChecked = False
        DirectCast(Member(Page(0), "cboBlind"), ComboBox).SelectedIndex = 0
        patt(0).IsNumericValue = 0D
        grid.Rows(1).Cells(0).Value = "0.0"
        grid.Rows(1).Cells(1).Value = "0"
        RunJob("btnRead", "Read: Reading process completed.")
        Assert.Equal(45.6D, row(1).IsNumericValue)
        Assert.True(row(1).IsBlindChecked)
        Assert.Equal(3, DirectCast(Member(Page(0), "cboBlind"), ComboBox).SelectedIndex)
        Assert.Equal(3D, patt(0).IsNumericValue)
        Assert.Equal("12.5", grid.Rows(1).Cells(0).Value)
        Assert.Equal("2", grid.Rows(1).Cells(1).Value)
    End Sub

    ' A negative run-mode temperature goes out as a sign and four digits, as a step's does.
    <Fact>
    Public Sub WriteSendsANegativeRunModeTemperatureInFiveCharacters()
        StartApp("")
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        Rows(2)(0).IsComboSelectedIndex = 0 ' standard run
        Rows(2)(1).IsNumericValue = -12.5D
        RunJob("btnWrite", "Write: Writing process completed.", 60000)
        Assert.Equal("-0125", Ask("SV1"))
    End Sub

    <Fact>
    Public Sub RunStartAndStopRunTheInstrumentWithControlsDisabledMeanwhile()
        StartApp("")
        Dim tsp As ToolStrip = Member(mfrmMain, "tspMain")
        For Each strButton As String In {"mbtnRun", "mbtnEnd"}
            Member(mfrmMain, strButton).PerformClick()
            Assert.False(tsp.Enabled)
            Assert.True(WaitFor(Function() tsp.Enabled, 3000), strButton & " left the controls disabled")
            Assert.Equal(If(strButton = "mbtnRun", "00001", "00000"), Ask(" MD")) ' 1 running, 0 stopped
        Next
    End Sub

    <Fact>
    Public Sub AutoTuningStartAndStopReachTheInstrument()
        StartApp("")
        RunJob("btnAtStart", "Auto-Tuning: AT started.", 5000)
        Assert.Equal("00003", Ask(" MD")) ' auto-tuning
        RunJob("btnAtStop", "Auto-Tuning: AT stopped.", 5000)
        Assert.Equal("00000", Ask(" MD"))
    End Sub

    <Fact>
    Public Sub CancelStopsARunningReadAndFreesTheComPageOtherwise()
        StartApp("")
        Member(mfrmMain, "btnRead").PerformClick()
        Assert.True(WaitFor(Function() Main.MainStatus = 11, 15000), "the read did not reach the program") ' GetProgram
        RunJob("mbtnCancel", "Process interrupted: Read or write process was interrupted.", 3000)
        Assert.Equal(0, Main.MainStatus)
        Assert.True(DirectCast(Member(mfrmMain, "tspMain"), ToolStrip).Enabled)
        WaitFor(Function() False, 1500)
        Assert.DoesNotContain("Read: Reading process completed.", mstrBoxes)

        ' A connection test to an address that does not answer holds the page and the link until Cancel.
        DirectCast(Member(Page(0), "txtSndCmd"), TextBox).Text = "02RPV1"
        Member(Page(0), "btnSndCmd").PerformClick()
        Dim grp As GroupBox = Member(Page(0), "grpBase")
        Assert.False(grp.Enabled)
        Member(mfrmMain, "mbtnCancel").PerformClick()
        Assert.True(grp.Enabled)
        Assert.Equal("00000", Ask(" MD")) ' the link is free again
    End Sub

    ' A range message answered before the program page was ever shown leaves that page usable.
    <Fact>
    Public Sub AMessageBoxLeavesTheUnshownProgramPageEnabled()
        StartApp("")
        PageButton(3).PerformClick()
        Dim txt As TextBox = NumberBox(Rows(3)(1)) ' SvSv
        txt.Focus()
        txt.Text = "300"
        Press(txt, Keys.Enter)
        Assert.Contains("Check Input: The range of the SvSv had exceeded the upper 200 limit.", mstrBoxes)
        PageButton(2).PerformClick()
        Assert.True(Page(2).Enabled)
    End Sub

    ' After a Read the pattern of the selected tab (the instrument's pattern 2) is the one shown and
    ' edited; pattern 1 keeps its own steps.
    <Fact>
    Public Sub AfterAReadTheSelectedTabsPatternIsShownAndEdited()
        StartApp("--set PRO=00003 --set PAT=00002")
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        RunJob("btnRead", "Read: Reading process completed.")
        PageButton(2).PerformClick()
        Rows(2)(0).IsComboSelectedIndex = 4 ' program run
        Assert.True(WaitFor(Function() Main.MainStatus = 0, 5000))
        Dim tab As TabControl = Member(Page(2), "tabPattern")
        Dim grid As DataGridView = Member(Page(2), "dgdStep")
        Assert.Equal(1, tab.SelectedIndex)
        grid.Rows(0).Cells(0).Value = "12.5"
        tab.SelectedIndex = 0
        Assert.Equal("0.0", grid.Rows(0).Cells(0).Value)
        tab.SelectedIndex = 1
        Assert.Equal("12.5", grid.Rows(0).Cells(0).Value)
    End Sub

    ' A number typed over a program row's value (one key over the selected text) and left with
    ' Tab is kept for the pattern.
    <Fact>
    Public Sub ANumberLeftWithTabIsKeptOnTheProgramPage()
        StartApp("")
        PageButton(2).PerformClick()
        Rows(2)(0).IsComboSelectedIndex = 4 ' program run: the pattern rows are shown
        Assert.True(WaitFor(Function() Main.MainStatus = 0, 5000))
        Dim row As Object = Member(Page(2), "mctrlValuePattProg")(1) ' rPn of pattern 1
        Dim txt As TextBox = NumberBox(row)
        txt.Focus()
        txt.Text = "5"
        Press(txt, Keys.Tab)
        Dim tab As TabControl = Member(Page(2), "tabPattern")
        tab.SelectedIndex = 1
        tab.SelectedIndex = 0
        Assert.Equal(5D, row.IsNumericValue)
    End Sub

End Class
