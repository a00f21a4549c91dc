' Each test runs the real App in the stand-in's host, as the page does, and reads the last screen shown.
Public Class AppTests

    ''' <summary>
    ''' Spaces become line breaks, so each word in input is one element name the host acts on in
    ''' turn; standard output is captured so both screens and printed pages can be read back.
    ''' </summary>
    Private Shared Function Run(input As String, Optional app As App = Nothing) As String
        Dim out As New StringWriter()
        Console.SetOut(out)
        Call If(app, New App()).Run(New StringReader(input.Replace(" ", vbLf)))
        Return out.ToString()
    End Function

    Private Shared Function Screen(input As String, Optional app As App = Nothing) As String
        ' The text after the last screen marker is the screen shown after the final event.
        Return Run(input, app).Split("== screen ==").Last()
    End Function

    <Fact>
    Public Sub StartShowsMainPage()
        Assert.Contains("TextBlock1: UserControl" & vbLf & "Button1: 印刷；全てのコントロール (enabled)", Screen(""))
    End Sub

    <Fact>
    Public Sub GridHasEveryRecordAtAnyDepth()
        ' The trailing "play" checks that the grid ends after the second record, since
        ' playButton's line follows it.
        Assert.Contains("DataGrid1: 氏名 | 年齢 | 住所 | 勤務先" & vbLf & "山田 太郎 | 34 | 東京都港区 | 青葉商事" & vbLf & "鈴木 一郎 | 45 | 福岡県中央区 | 若葉工業" & vbLf & "play", Screen(""))
    End Sub

    <Theory>
    <InlineData("Button1", "AllPrint", "RichTextBox1: This is an empty RichEditBox of default size." & vbLf & "New text.")>
    <InlineData("Button2", "MediaElementPrint", "MediaElement1: corycomp_desk.wmv stopped")>
    <InlineData("Button3", "DataGridPrint", "DataGrid1: 氏名")>
    Public Sub ButtonPrintsItsControlOnOnePage(button As String, document As String, page As String)
        Dim output = Run(button)
        Assert.Contains($"== print {document}, page 1 ==" & vbLf & page, output)
        ' HasMorePages is never set, so each button should print a single page.
        Assert.DoesNotContain("page 2", output)
    End Sub

    <Theory>
    <InlineData("playButton", "playing 00:00:05", False)>
    <InlineData("playButton pauseButton", "paused 00:00:05", True)>
    <InlineData("playButton pauseButton MediaElement1", "playing 00:00:00", False)>
    Public Sub PlayPauseAndLoop(clicks As String, video As String, playEnabled As Boolean)
        Dim app As New App()
        ' The handler is added after the App's own constructor, so it runs once RootVisual exists;
        ' it seeds a position that the stub never advances. In the third case, MediaElement1
        ' reaching its end resets the position to zero.
        AddHandler app.Startup, Sub() app.RootVisual.FindName("MediaElement1").Position = TimeSpan.FromSeconds(5)
        Dim shown = Screen(clicks, app)
        Assert.Contains("corycomp_desk.wmv " & video, shown)
        Assert.Contains($"playButton: 再生 ({If(playEnabled, "en", "dis")}abled)" & vbLf & $"pauseButton: 一時停止 ({If(playEnabled, "dis", "en")}abled)", shown)
    End Sub

    <Fact>
    Public Sub ErrorIsReportedToThePageAndTheAppGoesOn()
        Dim home = Environment.CurrentDirectory
        Environment.CurrentDirectory = Directory.CreateTempSubdirectory().FullName
        ' This data lacks the fourth field, so the run meets a null reference. The error is
        ' written as script to standard error, and the app still shows a screen.
        File.WriteAllText("sampleData.xml", "<a><情報><氏名/><年齢/><住所/></情報></a>")
        Dim errors As New StringWriter()
        Console.SetError(errors)
        Try
            Assert.Contains("playButton: 再生 (disabled)", Screen("playButton"))
        Finally
            ' The directory is restored so that later tests find the real sampleData.xml again.
            Environment.CurrentDirectory = home
        End Try
        Assert.Matches("^throw new Error\(""Unhandled Error in Silverlight Application Object reference not set [^""\n]+""\);\n$", errors.ToString())
    End Sub
End Class
