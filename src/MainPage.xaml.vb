' Loads personal records from sampleData.xml into a grid. Three buttons each print one page
' showing a different control: the rich text box, the media element or the grid. Each button
' builds its own PrintDocument and attaches a PrintPage handler that assigns one element as the
' page visual. The handler sets HasMorePages to False, so every job ends after one page. Play and
' pause buttons drive the media element and keep their enabled states opposite, and the media
' loops when it ends.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Xml
Imports System.Xml.Linq
Imports System.Collections.Generic
Imports System.Linq


''' <summary>
''' One record per 情報 element, with all four values kept as the strings read from the XML.
''' </summary>
Public Class personalInfo
    Public Property 氏名 As String
    Public Property 年齢 As String
    Public Property 住所 As String
    Public Property 勤務先 As String

End Class

Partial Public Class MainPage
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub MainPage_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Dim xdoc As XElement = XElement.Load("sampleData.xml")

        ' Descendants matches 情報 elements at any depth below the root, not only direct children.
        Dim parsedXmlList = From obj In xdoc.Descendants("情報")

        Dim createList As New List(Of personalInfo)

        For Each obj In parsedXmlList
            ' Element returns Nothing when a child element is absent, so reading Value then throws
            ' and the grid is never filled.
            createList.Add(
                New personalInfo() With {.氏名 = obj.Element("氏名").Value, _
                                         .年齢 = obj.Element("年齢").Value, _
                                         .住所 = obj.Element("住所").Value, _
                                         .勤務先 = obj.Element("勤務先").Value _
                                         }
                )

        Next
        ' The grid shows the records in document order.
        Me.DataGrid1.ItemsSource = createList
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click

        Dim cPrint As New System.Windows.Printing.PrintDocument()
        AddHandler cPrint.PrintPage, AddressOf AllPrintGo
        cPrint.Print("AllPrint")
        cPrint = Nothing

    End Sub

    ''' <summary>
    ''' HasMorePages set to False ends the job after this single page, so content beyond one page is
    ''' not printed.
    ''' </summary>
    Private Sub AllPrintGo(ByVal sender As Object, ByVal e As System.Windows.Printing.PrintPageEventArgs)
        e.PageVisual = RichTextBox1
        e.HasMorePages = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim cPrint As New System.Windows.Printing.PrintDocument()
        AddHandler cPrint.PrintPage, AddressOf MediaElementPrintGo
        cPrint.Print("MediaElementPrint")
        cPrint = Nothing
    End Sub

    Private Sub MediaElementPrintGo(ByVal sender As Object, ByVal e As System.Windows.Printing.PrintPageEventArgs)
        e.PageVisual = MediaElement1
        e.HasMorePages = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Dim cPrint As New System.Windows.Printing.PrintDocument()
        AddHandler cPrint.PrintPage, AddressOf DataGridPrintGo
        cPrint.Print("DataGridPrint")
        cPrint = Nothing
    End Sub

    Private Sub DataGridPrintGo(ByVal sender As Object, ByVal e As System.Windows.Printing.PrintPageEventArgs)
        e.PageVisual = DataGrid1
        e.HasMorePages = False
    End Sub

    Private Sub playButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles playButton.Click
        MediaElement1.Play()
        pauseButton.IsEnabled = True
        playButton.IsEnabled = False
    End Sub

    Private Sub pauseButton_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles pauseButton.Click
        MediaElement1.Pause()
        playButton.IsEnabled = True
        pauseButton.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Rewinding and replaying makes the media loop. The buttons are set to the playing state so
    ''' pause stays available.
    ''' </summary>
    Private Sub MediaElement1_MediaEnded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MediaElement1.MediaEnded
        MediaElement1.Position = TimeSpan.Zero
        MediaElement1.Play()
        playButton.IsEnabled = False
        pauseButton.IsEnabled = True
    End Sub
End Class
