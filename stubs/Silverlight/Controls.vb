' Stand-in for Silverlight 4's controls and printing: each control shows as text.
Namespace System.Windows.Controls

    ''' <summary>
    ''' An unset ItemsSource is an empty array in this stub, unlike Silverlight, where it defaults
    ''' to null.
    ''' </summary>
    Public Class UserControl
        Inherits UIElement
        Public Property Content As UIElement

        Friend Overrides Function Show() As String
            Return Content.Show()
        End Function
    End Class

    Public Class Grid
        Inherits UIElement
        Public ReadOnly Property Children As New List(Of UIElement)

        Friend Overrides Function Show() As String
            Return String.Join(vbLf, Children.Select(Function(c) c.Show()))
        End Function
    End Class

    Public Class TextBlock
        Inherits UIElement
        Public Property Text As String

        Friend Overrides Function ShowContent() As String
            Return Text
        End Function
    End Class

    Public Class Button
        Inherits UIElement
        Public Property Content As Object
        Public Property IsEnabled As Boolean = True
        Public Event Click(sender As Object, e As RoutedEventArgs)

        Friend Overrides Sub Act()
            If IsEnabled Then RaiseEvent Click(Me, New RoutedEventArgs())
        End Sub

        Friend Overrides Function ShowContent() As String
            Return Content & If(IsEnabled, " (enabled)", " (disabled)")
        End Function
    End Class

    Public Class RichTextBox
        Inherits UIElement
        Public ReadOnly Property Blocks As New List(Of Documents.Paragraph)

        Friend Overrides Function ShowContent() As String
            Return String.Join(vbLf, Blocks.Select(Function(b) b.ShowContent()))
        End Function
    End Class

    ' Decodes nothing; the host makes it reach the end.
    Public Class MediaElement
        Inherits UIElement
        Private state As String = "stopped"
        Public Property Source As Uri
        Public Property Position As TimeSpan
        Public Event MediaEnded(sender As Object, e As RoutedEventArgs)

        ''' <summary>
        ''' Play and Pause only change the state word shown; Position never advances in this stub,
        ''' unlike Silverlight, where playback moves it.
        ''' </summary>
        Public Sub Play()
            state = "playing"
        End Sub

        Public Sub Pause()
            state = "paused"
        End Sub

        Friend Overrides Sub Act()
            state = "stopped"
            RaiseEvent MediaEnded(Me, New RoutedEventArgs())
        End Sub

        Friend Overrides Function ShowContent() As String
            Return $"{Source} {state} {Position}"
        End Function
    End Class

    Public Class DataGrid
        Inherits UIElement
        Public Property AutoGenerateColumns As Boolean = True
        Public Property ItemsSource As IEnumerable = New Object() {}

        Friend Overrides Function ShowContent() As String
            Dim items = ItemsSource.Cast(Of Object)()
            Dim columns = If(AutoGenerateColumns, items.FirstOrDefault()?.GetType().GetProperties(), Nothing)
            If columns Is Nothing Then Return ""
            Dim rows = items.Select(Function(item) String.Join(" | ", columns.Select(Function(c) c.GetValue(item))))
            Return String.Join(vbLf, rows.Prepend(String.Join(" | ", columns.Select(Function(c) c.Name))))
        End Function
    End Class
End Namespace

Namespace System.Windows.Documents

    Public Class Paragraph
        Public ReadOnly Property Inlines As New List(Of Inline)

        Friend Function ShowContent() As String
            Return String.Concat(Inlines.Select(Function(i) If(TryCast(i, Run)?.Text, vbLf)))
        End Function
    End Class

    Public Class Inline
    End Class

    Public Class Run
        Inherits Inline
        Public Property Text As String
    End Class

    Public Class LineBreak
        Inherits Inline
    End Class
End Namespace

Namespace System.Windows.Printing

    Public Class PrintPageEventArgs
        Public Property PageVisual As UIElement
        Public Property HasMorePages As Boolean
    End Class

    ' The printer: pages go to standard output.
    Public Class PrintDocument
        Public Event PrintPage(sender As Object, e As PrintPageEventArgs)

        ''' <summary>
        ''' Print raises PrintPage straight away, with no print dialog and no BeginPrint or EndPrint
        ''' events, unlike Silverlight.
        ''' </summary>
        Public Sub Print(documentName As String)
            Dim page = 0, e As PrintPageEventArgs
            Do
                page += 1
                e = New PrintPageEventArgs()
                RaiseEvent PrintPage(Me, e)
                Console.WriteLine($"== print {documentName}, page {page} ==" & vbLf & e.PageVisual.Show())
            Loop While e.HasMorePages
        End Sub
    End Class
End Namespace
