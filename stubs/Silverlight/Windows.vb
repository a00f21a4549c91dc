' Stand-in for the Silverlight 4 runtime: only what this project calls or its XAML sets, and what the host needs.
Namespace System.Windows

    Public Class Application
        Public Shared Property Current As Application
        Public Property RootVisual As UIElement
        Public Event Startup(sender As Object, e As StartupEventArgs)
        Public Event [Exit](sender As Object, e As EventArgs)
        Public Event UnhandledException(sender As Object, e As ApplicationUnhandledExceptionEventArgs)

        ' The browser plug-in: each input line acts on the element it names.
        Public Sub Run(input As IO.TextReader)
            Current = Me
            Dispatch(Sub()
                         RaiseEvent Startup(Me, New StartupEventArgs())
                         RootVisual.Load()
                     End Sub)
            Dim line = input.ReadLine()
            Do Until line Is Nothing
                Dim target = TryCast(RootVisual.FindName(line.Trim()), UIElement)
                Dispatch(Sub() target?.Act())
                line = input.ReadLine()
            Loop
            RaiseEvent [Exit](Me, EventArgs.Empty)
        End Sub

        ' Runs an event; an exception goes to UnhandledException and, unhandled, ends the run. Then the
        ' queued calls run and the screen is shown.
        Private Sub Dispatch(raise As Action)
            Try
                raise()
            Catch ex As Exception
                Dim e As New ApplicationUnhandledExceptionEventArgs With {.ExceptionObject = ex}
                RaiseEvent UnhandledException(Me, e)
                If Not e.Handled Then Throw
            End Try
            Dim queue = Deployment.Current.Dispatcher.Queue
            While queue.Count > 0
                queue.Dequeue()()
            End While
            Console.WriteLine("== screen ==" & vbLf & RootVisual.Show())
        End Sub

        Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
            Dim xaml = component.GetType().Assembly.GetManifestResourceStream(IO.Path.GetFileName(resourceLocator.OriginalString))
            Build(XElement.Load(xaml), component, TryCast(component, UIElement))
        End Sub

        ' Attributes without a property here (layout, brushes) are skipped; x:Name registers the element.
        Private Shared Function Build(x As XElement, target As Object, scope As UIElement) As Object
            For Each a In x.Attributes()
                Dim p = target.GetType().GetProperty(a.Name.LocalName)
                If p Is Nothing Then Continue For
                Dim type = p.PropertyType
                p.SetValue(target, If(type Is GetType(Object), a.Value, ComponentModel.TypeDescriptor.GetConverter(type).ConvertFromInvariantString(a.Value)))
                If p.Name = "Name" Then scope.Names(a.Value) = target
            Next
            Dim content = {"Children", "Inlines", "Content"}.FirstOrDefault(Function(n) target.GetType().GetProperty(n) IsNot Nothing)
            For Each c In x.Elements()
                Dim name = c.Name.LocalName.Split("."c)
                Dim p = target.GetType().GetProperty(If(name.Length = 2, name(1), content))
                For Each child In If(name.Length = 2, c.Elements(), {c})
                    Dim cls = GetType(Application).Assembly.GetTypes().First(Function(t) t.Name = child.Name.LocalName)
                    Dim made = Build(child, Activator.CreateInstance(cls), scope)
                    Dim list = TryCast(p.GetValue(target), IList)
                    If list Is Nothing Then p.SetValue(target, made) Else list.Add(made)
                Next
            Next
            Return target
        End Function
    End Class

    Public Class StartupEventArgs
    End Class

    Public Class RoutedEventArgs
    End Class

    Public Class ApplicationUnhandledExceptionEventArgs
        Public Property ExceptionObject As Exception
        Public Property Handled As Boolean
    End Class

    ' Shown as a line: its name and what it shows.
    Public Class UIElement
        Friend ReadOnly Names As New Dictionary(Of String, Object)
        Public Property Name As String
        Public Event Loaded(sender As Object, e As RoutedEventArgs)

        ''' <summary>
        ''' Only the element that LoadComponent builds into gets names, so FindName on any other
        ''' element gives Nothing here, while Silverlight searches the namescope.
        ''' </summary>
        Public Function FindName(name As String) As Object
            Return Names.GetValueOrDefault(name)
        End Function

        ''' <summary>
        ''' Only RootVisual is loaded, by Run after Startup; child elements never raise Loaded here,
        ''' unlike Silverlight.
        ''' </summary>
        Friend Sub Load()
            RaiseEvent Loaded(Me, New RoutedEventArgs())
        End Sub

        Friend Overridable Sub Act()
        End Sub

        Friend Overridable Function Show() As String
            Return Name & ": " & ShowContent()
        End Function

        Friend Overridable Function ShowContent() As String
            Return ""
        End Function
    End Class

    Public Class Deployment
        Public Shared ReadOnly Property Current As New Deployment()
        Public ReadOnly Property Dispatcher As New Threading.Dispatcher()
    End Class
End Namespace

Namespace System.Windows.Threading

    Public Class Dispatcher
        Friend ReadOnly Queue As New Queue(Of Action)

        ''' <summary>
        ''' BeginInvoke returns nothing here, where Silverlight returns a DispatcherOperation; the
        ''' call runs when the current Dispatch finishes its event.
        ''' </summary>
        Public Sub BeginInvoke(d As [Delegate], ParamArray args As Object())
            Queue.Enqueue(Sub() d.DynamicInvoke(args))
        End Sub
    End Class
End Namespace

Namespace System.Windows.Browser

    Public Class HtmlPage
        Public Shared ReadOnly Property Window As New HtmlWindow()
    End Class

    ' No script engine: the code goes to standard error.
    Public Class HtmlWindow
        Public Function Eval(code As String) As Object
            Console.Error.WriteLine(code)
            Return Nothing
        End Function
    End Class
End Namespace
