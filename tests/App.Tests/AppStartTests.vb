Imports System.Reflection

''' <summary>The program's own start: My.MyApplication builds the main window, whose Load builds the pages.</summary>
Public Class AppStartTests

    <Fact>
    Public Sub StartBuildsMainWindowAndItsSixPages()
        Const ANY As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim appType As Type = GetType(AppExe.fMdiMain).Assembly.GetType("My.MyApplication", True)
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", ANY).Invoke(app, Nothing)
        Dim main As Form = DirectCast(appType.GetProperty("MainForm", ANY).GetValue(app), Form)
        Assert.IsType(Of AppExe.fMdiMain)(main)

        ' With no serial port here, Load reports it in message boxes; they are answered as they come.
        Dim boxes As New List(Of String)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     If f IsNot main AndAlso f.Modal Then boxes.Add(f.Text) : f.Close()
                                 Next
                             End Sub
        tmr.Start()
        Try
            main.Show()
            Application.DoEvents()
            Dim pages As String() = main.MdiChildren.Select(Function(f) f.GetType().Name).ToArray()
            Assert.Equal(New String() {"fWndComSettings", "fWndSEt00", "fWndProg", "fWndSEt01", "fWndSEt02", "fWndSEt03"}, pages)
            Assert.True(main.MdiChildren(0).Visible)
            Assert.Contains(" Ver 1.0.0.0", main.Text)
            Assert.NotEmpty(boxes)
        Finally
            tmr.Stop()
            main.Dispose()
        End Try
    End Sub
End Class
