Namespace My
    ''' <summary>
    ''' The start: sets the globals that the pages read before the main window is built, then
    ''' shows AppExe.fMdiMain. The program ends when that window closes.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Dim culture As Global.System.Globalization.CultureInfo = Global.System.Globalization.CultureInfo.CurrentCulture
            If Global.System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ja" Then
                Global.AppExe.gintOsLanguage = Global.AppExe.OS_LANGUAGE.JPN
            Else
                Global.AppExe.gintOsLanguage = Global.AppExe.OS_LANGUAGE.ENG
            End If
            Global.AppExe.gstrVersion = " Ver " & Me.Info.Version.ToString()
            Global.AppExe.gstrOsDecimalSymbol = culture.NumberFormat.NumberDecimalSeparator
            Global.AppExe.gstrOsCsvSeparator = culture.TextInfo.ListSeparator
            Me.MainForm = New Global.AppExe.fMdiMain()
        End Sub
    End Class
End Namespace
