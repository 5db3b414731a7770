Imports SerialLink.Tests

''' <summary>The program's own start: My.MyApplication builds the main window, whose Load builds the pages.</summary>
Public Class AppStartTests
    Inherits AppHarness

    <Fact>
    Public Sub StartBuildsMainWindowAndItsSixPages()
        Dim main As Form = CreateApp()
        Assert.IsType(Of AppExe.fMdiMain)(main)

        ' With no serial port here, Load reports it in message boxes; the harness answers them.
        main.Show()
        Application.DoEvents()
        Dim pages As String() = main.MdiChildren.Select(Function(f) f.GetType().Name).ToArray()
        Assert.Equal(New String() {"fWndComSettings", "fWndSEt00", "fWndProg", "fWndSEt01", "fWndSEt02", "fWndSEt03"}, pages)
        Assert.True(main.MdiChildren(0).Visible)
        Assert.Contains(" Ver 1.0.0.0", main.Text)
        Assert.NotEmpty(mstrBoxes)
    End Sub
End Class
