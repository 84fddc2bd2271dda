' Sets up the Silverlight application. The constructor runs a host-address setup step before the
' XAML is loaded, and startup shows MainPage as the root visual. When no debugger is attached, an
' unhandled exception is marked handled so the app keeps running, and the error is then raised
' again as a JavaScript error in the hosting page.
Imports System.Windows
Imports Microsoft.VisualBasic
Imports System.Windows.Browser
Imports WeatherMonitor.Helpers

Namespace WeatherMonitor
    Partial Public Class App
        Inherits Application

        Public Sub New()
            SearchHelper.InitializeHostAddress()
            InitializeComponent()
        End Sub

        Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
            Me.RootVisual = New MainPage()
        End Sub

        Private Sub Application_Exit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Exit

        End Sub

        Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException
            If Not System.Diagnostics.Debugger.IsAttached Then
                ' NOTE: This will allow the application to continue running after an exception has been thrown
                ' but not handled.
                e.Handled = True
                ' The report is queued on the dispatcher, so the page call runs after this handler
                ' has returned.
                Deployment.Current.Dispatcher.BeginInvoke(Sub() ReportErrorToDOM(e))
            End If
        End Sub

        Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
            Try
                Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
                ' Backslashes are doubled first so the later \n sequences are not doubled again.
                ' CRLF is replaced before lone CR and LF so that one line break becomes one \n.
                errorMsg = errorMsg.Replace("\", "\\").Replace("""", "'").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n")

                ' The text is spliced into a JavaScript string literal, which is why the escaping
                ' above is needed. Any failure here is swallowed.
                HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errorMsg + """);")
            Catch ex As Exception
            End Try
        End Sub

    End Class
End Namespace
