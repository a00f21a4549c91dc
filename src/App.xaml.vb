' Starts the Silverlight application by showing MainPage as its root visual. When no debugger is
' attached, unhandled exceptions are marked as handled and reported to the hosting HTML page as a
' JavaScript error. The report runs later on the dispatcher.
Imports System.Windows

Partial Public Class App
    Inherits Application

    Public Sub New()

        InitializeComponent()

    End Sub

    ' アプリケーションの起動が完了したときに実行するコードをこのメソッドに追加します。
    Private Sub Application_Startup(ByVal o As Object, ByVal e As StartupEventArgs) Handles Me.Startup
        Me.RootVisual = New MainPage()
    End Sub

    ' アプリケーションが終了するときに実行するコードをこのメソッドに追加します。
    Private Sub Application_Exit(ByVal o As Object, ByVal e As EventArgs) Handles Me.Exit

    End Sub

    ' 処理されないエラーが発生したら実行するコードをこのメソッドに追加します。
    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As ApplicationUnhandledExceptionEventArgs) Handles Me.UnhandledException

        If Not System.Diagnostics.Debugger.IsAttached Then

            e.Handled = True
            ' The exception arguments are passed to ReportErrorToDOM, which runs after this
            ' handler returns.
            Deployment.Current.Dispatcher.BeginInvoke(New Action(Of ApplicationUnhandledExceptionEventArgs)(AddressOf ReportErrorToDOM), e)

        End If
    End Sub

    ' Html ページに未処理例外の詳細を報告します。
    Private Sub ReportErrorToDOM(ByVal e As ApplicationUnhandledExceptionEventArgs)
        Try
            Dim errorMsg As String = e.ExceptionObject.Message + e.ExceptionObject.StackTrace
            ' Double quotes become single quotes and line breaks become a literal \n, so the text
            ' fits inside the double-quoted JavaScript string literal below.
            errorMsg = errorMsg.Replace(""""c, "'"c).Replace(Environment.NewLine, "\n")

            System.Windows.Browser.HtmlPage.Window.Eval("throw new Error(""Unhandled Error in Silverlight Application " + errorMsg + """);")
        Catch
        End Try
    End Sub
End Class
