' What Silverlight's build generates from MainPage.xaml: a field per x:Name, set by InitializeComponent.
Partial Public Class MainPage
    Friend WithEvents LayoutRoot As Grid
    Friend WithEvents TextBlock1 As TextBlock
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents MediaElement1 As MediaElement
    Friend WithEvents DataGrid1 As DataGrid
    Friend WithEvents playButton As Button
    Friend WithEvents pauseButton As Button

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("/SL4RichTextBoxPrint;component/MainPage.xaml", UriKind.Relative))
        LayoutRoot = FindName("LayoutRoot")
        TextBlock1 = FindName("TextBlock1")
        Button1 = FindName("Button1")
        Button2 = FindName("Button2")
        Button3 = FindName("Button3")
        RichTextBox1 = FindName("RichTextBox1")
        MediaElement1 = FindName("MediaElement1")
        DataGrid1 = FindName("DataGrid1")
        playButton = FindName("playButton")
        pauseButton = FindName("pauseButton")
    End Sub
End Class
