' What Silverlight's build generates from App.xaml.
Partial Public Class App

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("/SL4RichTextBoxPrint;component/App.xaml", UriKind.Relative))
    End Sub
End Class
