Imports System.IO

Imports SerialLink.Tests

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The settings jobs, each from the program's start (My.MyApplication, English UI) with the
' instrument stand-in on COM1 in the working folder: save and open, initialise, page editing, help
' viewer, manual, exit. Message boxes are answered with OK / Yes; a file dialog is given
' mstrFileAnswer.
Public Class SettingsTests
    Inherits AppHarness

    ' A row (uEditIfControl) of a page.
    Private Function Row(ByVal intPage As Integer, ByVal strName As String) As EditIfControl.uEditIfControl
        Return Member(Page(intPage), strName)
    End Function

    ' Jobs 1 and 2: Save As writes each row's value, blind and select flag, the decimal point and
    ' the model line; Open reads it back after the pages were reset (a value below the reset
    ' limits too), and the model page gets the file's version (OnReadTypeComplete). A temp file left
    ' by an earlier failed save is not carried into the new one.
    <Fact>
    Public Sub SavedFileIsReadBackByOpen()
        StartApp()
        File.WriteAllText(Path.Combine(mstrDir, "temp.csv"), "stale" & vbCrLf)
        Dim rowSS As EditIfControl.uEditIfControl = Row(3, "ctrlValue01")
        rowSS.IsSelectChecked = True
        rowSS.IsNumericValue = -10.5D
        Row(3, "ctrlValue02").IsBlindChecked = True
        mstrFileAnswer = Path.Combine(mstrDir, "saved.txt")
        Click(mfrmMain, "mnuFileSaveAs")
        Dim strLines As String() = File.ReadAllLines(mstrFileAnswer)
        Assert.Equal({"Type and Version,00000000,", "DP,1", "PV1,,11,1", " PS,00000,1,0", " SS,-0105,1,1", "TEI,00000,0,0"}, strLines.Take(6))
        Assert.Contains("Program Data,6,16", strLines)
        Assert.Contains("Save: File saved", mstrBoxes)

        File.WriteAllLines(mstrFileAnswer, {"Type and Version,00000000,V9.87"}.Concat(strLines.Skip(1)))
        rowSS.IsNumericValue = 50D
        Row(3, "ctrlValue02").IsBlindChecked = False
        Click(mfrmMain, "btnFileOpen")
        Assert.True(WaitFor(Function() rowSS.IsNumericValue = -10.5D, 5000), "SS not read back: " & rowSS.IsNumericValue)
        Assert.True(Row(3, "ctrlValue02").IsBlindChecked)
        Assert.True(rowSS.IsSelectChecked)
        Assert.Equal("V9.87", DirectCast(Member(Page(1), "txtVer"), TextBox).Text)
        Assert.Equal(mstrFileAnswer, DirectCast(Member(mfrmMain, "stbMain"), StatusStrip).Items("lblFileName").Text)
    End Sub

    ' Job 2: a file that is not a settings file is refused with the program's message.
    <Fact>
    Public Sub OpenRefusesOtherFiles()
        StartApp()
        mstrFileAnswer = Path.Combine(mstrDir, "other.txt")
        File.WriteAllText(mstrFileAnswer, "hello,world" & vbCrLf)
        Row(3, "ctrlValue01").IsNumericValue = 50D
        Click(mfrmMain, "btnFileOpen")
        Assert.True(WaitFor(Function() mstrBoxes.Any(Function(s) s.StartsWith("File Read Error: ")), 5000), String.Join("|", mstrBoxes))
        Assert.Contains("could not open the file", mstrBoxes.Last())
        Assert.Equal(50D, Row(3, "ctrlValue01").IsNumericValue)
        Assert.Equal("", DirectCast(Member(mfrmMain, "stbMain"), StatusStrip).Items("lblFileName").Text)
    End Sub

    ' Job 3: Initialize > loader asks, puts the pages back to their defaults and reads the maker
    ' settings again.
    <Fact>
    Public Sub InitializeRestoresDefaultsAndRereadsMakerSettings()
        StartApp()
        Row(3, "ctrlValue01").IsSelectChecked = True
        Row(3, "ctrlValue01").IsNumericValue = 50D
        Row(4, "ctrlValue01").IsBlindChecked = True
        Click(mfrmMain, "mnuInitLoader")
        Assert.Contains("Initial value setting: Welvedor will be set to initial value, OK?", mstrBoxes)
        Assert.True(WaitFor(Function() mintMakerReads = 2, 5000), "no second maker-settings read")
        Assert.Equal(0D, Row(3, "ctrlValue01").IsNumericValue)
        Assert.False(Row(3, "ctrlValue01").IsSelectChecked)
        Assert.False(Row(4, "ctrlValue01").IsBlindChecked)
    End Sub

    ' Job 4: the Com page's All on ticks every row of the other pages; the Loader Setting and Com
    ' menus switch pages, and a page's own close button does not close it.
    <Fact>
    Public Sub ComPageAllOnSelectsEveryRowAndMenuSwitchesPage()
        StartApp()
        DirectCast(Member(Page(0), "chkSelectAll"), CheckBox).Checked = True
        Dim rows = {3, 4, 5}.SelectMany(Function(p) DirectCast(Member(Page(p), "mctrlValue"), EditIfControl.uEditIfControl())).ToArray()
        Assert.Equal(21, rows.Length)
        Assert.All(rows, Sub(r) Assert.True(r.IsSelectChecked, r.Name))
        DirectCast(DirectCast(Member(mfrmMain, "mnuFunction"), ToolStripMenuItem).DropDownItems(2), ToolStripMenuItem).PerformClick()
        Assert.True(Page(4).Visible)
        Assert.False(Page(0).Visible)
        Page(4).Close() ' the close button Mono shows for the page in the menu bar
        Click(mfrmMain, "mnuComSettings")
        Assert.True(Page(0).Visible)
        Assert.False(Page(4).IsDisposed)
    End Sub

    ' Job 4: SEt02 gives its wait zones the temperature unit and its wait times hours and minutes.
    <Fact>
    Public Sub SEt02ShowsWaitTimesInHoursAndMinutes()
        StartApp()
        Assert.Equal("[°C]", Row(4, "ctrlValue00").IsUnit)
        Assert.Equal("[h,m]", Row(4, "ctrlValue01").IsUnit)
    End Sub

    ' Job 4: a step temperature typed above the upper limit SLH is held to it, and the step is
    ' marked selected (yellow).
    <Fact>
    Public Sub StepGridHoldsTemperatureToTheLimit()
        StartApp()
        Dim grid As DataGridView = Member(Page(2), "dgdStep")
        grid.Rows(0).Cells(0).Value = "500.0"
        Assert.Equal("200.0", grid.Rows(0).Cells(0).Value)
        Assert.Equal(Drawing.Color.Yellow, grid.Rows(0).Cells(0).Style.BackColor)
    End Sub

    ' Job 4: a new decimal point from the maker settings (here those of an instrument with none)
    ' rescales the values shown: 25.5 on the program page's step grid and 12.3 on SEt01 are cut.
    <Fact>
    Public Sub DecimalPointChangeRescalesValues()
        StartApp()
        Row(2, "ctrlValueRunMode").IsComboSelectedIndex = 4 ' run program: the step grid is shown
        Dim grid As DataGridView = Member(Page(2), "dgdStep")
        grid.Rows(0).Cells(0).Value = "25.5"
        Row(3, "ctrlValue01").IsNumericValue = 12.3D
        mfrmMain.GetType().GetMethod("ctrlMain_OnReadMakerSettingComplete", ANY).Invoke(mfrmMain, {Member(Nothing, "gstrMakerSettingCmd"), _
            New String() {"00001", "00002", "00003", "00004", "00005", "00006", "00007", "00000", "02000", "-0500"}})
        Assert.Equal("25", grid.Rows(0).Cells(0).Value)
        Assert.Equal(12D, Row(3, "ctrlValue01").IsNumericValue)
    End Sub

    ' Job 5: a row's Help button shows the viewer at the row's page; Next, Zoom + and Close work.
    <Fact>
    Public Sub RowHelpShowsItsPage()
        StartApp()
        DirectCast(Member(mfrmMain, "mrdoFunc"), RadioButton())(3).PerformClick()
        Click(Row(3, "ctrlValue02"), "btnHelp")
        Dim dlg As Form = Member(Nothing, "gdlgHelp")
        Assert.True(dlg.Visible)
        Assert.Equal(12, Member(dlg, "PageNo"))
        Click(dlg, "btnPageNext")
        Assert.Equal(13, Member(dlg, "PageNo"))
        Click(dlg, "btnZoomIn")
        Assert.Equal(3, Member(dlg, "intIdx"))
        Click(dlg, "btnClose")
        Assert.False(dlg.Visible)
    End Sub

    ' Job 6: toolbar Help hands the English manual beside the program to the desktop's viewer
    ' (stubs/xdg-open stands in for it and logs the path).
    <Fact>
    Public Sub ToolbarHelpOpensTheManual()
        StartApp()
        Dim strLog As String = Path.Combine(mstrDir, "xdg-open.log")
        Dim strStub As String = Path.GetFullPath(Path.Combine(mstrBin, "..", "..", "..", "..", "..", "stubs", "xdg-open"))
        Environment.SetEnvironmentVariable("PATH", strStub & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", strLog)
        Click(mfrmMain, "btnHelp")
        Assert.True(WaitFor(Function() File.Exists(strLog), 5000), "xdg-open was not run")
        Dim strManual As String = File.ReadAllText(strLog).Trim()
        Assert.Equal(Path.Combine(mstrBin, "WelveDorManual_e.pdf"), strManual)
        Assert.StartsWith("%PDF-", File.ReadAllText(strManual))
    End Sub

    ' Job 7: Exit asks, writes the communication settings to App.xml, and the next start reads
    ' them back.
    <Fact>
    Public Sub ExitSavesSettingsReadAtNextStart()
        StartApp()
        DirectCast(Member(Page(0), "nudTimeOut"), NumericUpDown).Value = 1500
        Click(Page(0), "btnApply")
        Click(mfrmMain, "mnuEnd")
        Assert.Contains("Exit: Ok to exit?", mstrBoxes)
        Assert.False(mfrmMain.Visible)
        Assert.Contains("<TimeOut>1500</TimeOut>", File.ReadAllText(Path.Combine(mstrDir, "App.xml")))
        mstrBoxes.Clear()
        StartApp()
        Assert.Equal(1500, Main.ComSettings.intTimeOut)
        Assert.Equal(1500D, DirectCast(Member(Page(0), "nudTimeOut"), NumericUpDown).Value)
    End Sub

    ' Job 8: under an English UI culture no page, menu or row shows a Japanese text.
    <Fact>
    Public Sub EnglishCultureShowsNoJapaneseText()
        StartApp()
        Dim texts As New List(Of String)
        For Each frm As Form In {mfrmMain}.Concat(mfrmMain.MdiChildren).Concat({DirectCast(Member(Nothing, "gdlgHelp"), Form)})
            texts.AddRange(New Control() {frm}.Concat(AllControls(frm)).Select(Function(c) c.Name & "=" & c.Text))
            texts.AddRange(AllControls(frm).OfType(Of ComboBox).SelectMany(Function(c) c.Items.Cast(Of Object).Select(Function(i) c.Name & "=" & i.ToString())))
            texts.AddRange(AllControls(frm).OfType(Of DataGridView).SelectMany(Function(g) g.Columns.Cast(Of DataGridViewColumn).Select(Function(c) g.Name & "=" & c.HeaderText)))
            texts.AddRange(AllControls(frm).OfType(Of ToolStrip).SelectMany(Function(t) MenuTexts(t.Items)))
        Next
        Assert.Empty(texts.Where(Function(s) s.Any(Function(ch) ch >= ChrW(&H3000))))
    End Sub

    Private Shared Iterator Function MenuTexts(ByVal items As ToolStripItemCollection) As IEnumerable(Of String)
        For Each item As ToolStripItem In items
            Yield item.Name & "=" & item.Text & " " & item.ToolTipText
            If TypeOf item Is ToolStripDropDownItem Then
                For Each s As String In MenuTexts(DirectCast(item, ToolStripDropDownItem).DropDownItems)
                    Yield s
                Next
            End If
        Next
    End Function

    Public Overrides Sub Dispose()
        Dim dlg As Form = Member(Nothing, "gdlgHelp")
        If dlg IsNot Nothing Then dlg.Hide()
        MyBase.Dispose()
    End Sub

End Class
