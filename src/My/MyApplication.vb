' Hooks application startup and crash handling. Settings are loaded from XML before the splash
' screen is chosen, so StartupLogo decides whether FrmAbout appears as a splash for at least 2000
' ms. Unhandled exceptions are passed to GlobalData.LogFatalError.
Namespace My
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateSplashScreen()
            ' OnCreateSplashScreen runs before the main form is created, so CurrentSettings is
            ' filled before any form reads it.
            Call LoadSettings()
            If GlobalData.CurrentSettings.StartupLogo Then SplashScreen = SEISMONET.FrmAbout
            MinimumSplashScreenDisplayTime = 2000
        End Sub
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            'Log of the Unhandled Exception
            GlobalData.LogFatalError(e.Exception)
        End Sub

        Private Sub LoadSettings()
            ' A new object supplies the class defaults for any value that the XML load does not
            ' set.
            GlobalData.CurrentSettings = New SEISMONET.ProgramSettings()
            GlobalData.LoadObjectFromXml(GlobalData.CurrentSettings, GlobalData.FileNames.Settings)
        End Sub

    End Class

End Namespace
