' On startup, migrates the user settings once when the UpdateSettings flag is set. When no
' language is saved yet, it stores Spanish if the system UI language is Spanish and English
' otherwise. It then applies the saved language as the thread's UI culture before the base startup
' runs.
Imports System.Globalization
Imports System.Threading

Class Application

    ' Application-level events, such as Startup, Exit, and DispatcherUnhandledException
    ' can be handled in this file.

    Protected Overrides Sub OnStartup(ByVal e As StartupEventArgs)

        If My.Settings.UpdateSettings Then

            My.Settings.Upgrade()

            My.Settings.UpdateSettings = False

        End If

        If My.Settings.Language = "" Then

            If Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName <> "es" Then

                My.Settings.Language = "en"

            Else

                My.Settings.Language = "es"

            End If

            My.Settings.Save()

        End If

        ' This is done before MyBase.OnStartup so the chosen culture is already in place when
        ' startup continues.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(My.Settings.Language)

        MyBase.OnStartup(e)
    End Sub

    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
