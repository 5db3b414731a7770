Imports SerialLink.Tests.SerialLinkTests
Imports SystemDef.SystemDefWrap

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The transfer jobs from the program's start against the instrument stand-in: toolbar Read and
' Write, left-panel Run start / Run stop / Cancel, toolbar auto-tuning. SerialLinkTests starts the
' stand-in on COM1 and the program, and answers each message box with its first button (OK, Yes).
Public Class TransferTests
    Implements IDisposable

    Private ReadOnly mobjApp As New SerialLink.Tests.SerialLinkTests
    Private mfrmMain As Form

    Private ReadOnly Property Main As MainControl.uMainControl
        Get
            Return Member(mfrmMain, "ctrlMain")
        End Get
    End Property

    Private Function Page(ByVal intNo As Integer) As Form
        Return mfrmMain.MdiChildren(intNo)
    End Function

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
        Assert.True(WaitFor(Function() mobjApp.mstrBoxes.Contains(strEnd), intMs), "no """ & strEnd & """: " & String.Join(" | ", mobjApp.mstrBoxes))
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

    <Fact>
    Public Sub ReadShowsTheInstrumentsValuesAndMarksARefusedRowLime()
        mfrmMain = mobjApp.StartApp("--set PS=00001 --set SS=00123 --set TEI=00001 --set PRO=00005 --nak PVS")
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        Dim prg As ToolStripProgressBar = DirectCast(Member(mfrmMain, "stbMain"), StatusStrip).Items("prgStatus")
        Dim intMax As Integer
        AddHandler Main.OnProgresStatusChanged, Sub(c, t) intMax = Math.Max(intMax, prg.Value)
        RunJob("btnRead", "Read: Reading process completed.")
        Dim row() As Object = Rows(3)
        Assert.Equal(1, row(0).IsComboValue)
        Assert.Equal(12.3D, row(1).IsNumericValue)
        Assert.Equal(1, row(2).IsComboSelectedIndex)
        Assert.Equal(cSystemDef.SEND_STATUS.ERROR_GET, row(4).SendStatus)
        Assert.Equal(Drawing.Color.Lime, PageButton(3).BackColor)
        Assert.Equal(4, Rows(2)(0).IsComboSelectedIndex) ' program run
        Assert.Equal(1, DirectCast(Member(Page(0), "cboBlind"), ComboBox).SelectedIndex)
        Assert.True(intMax > 0)
        Assert.True(DirectCast(Member(mfrmMain, "tspMain"), ToolStrip).Enabled)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjApp.Dispose()
    End Sub

End Class
