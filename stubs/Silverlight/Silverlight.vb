' Stand-in for the Silverlight run time: what src/ and stubs/Host.vb call. Nothing is laid out or drawn.
Public Class Application
    Public Event Startup(sender As Object, e As StartupEventArgs)
    Public Event [Exit](sender As Object, e As EventArgs)
    Public Event UnhandledException(sender As Object, e As ApplicationUnhandledExceptionEventArgs)
    Public RootVisual As UIElement

    ' Builds the XAML embedded in the Uri's assembly onto the component.
    Public Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
        Dim parts = resourceLocator.OriginalString.TrimStart("/"c).Split(";component/")
        Build(component, XElement.Load(Reflection.Assembly.Load(parts(0)).GetManifestResourceStream(parts(1))))
    End Sub

    ' An attribute sets the field of its name where there is one; an element makes a child.
    Private Shared Sub Build(target As Object, element As XElement)
        For Each attribute In element.Attributes()
            Dim field = target.GetType().GetField(attribute.Name.LocalName)
            If field IsNot Nothing Then field.SetValue(target, CTypeDynamic(attribute.Value, field.FieldType))
        Next
        ' Property elements such as Grid.RowDefinitions are skipped, and children are looked up
        ' only in System.Windows.Controls, while real Silverlight applies both and resolves any
        ' mapped namespace.
        For Each child In element.Elements().Where(Function(e) Not e.Name.LocalName.Contains("."))
            Dim built As UIElement = Activator.CreateInstance(Type.GetType("System.Windows.Controls." & child.Name.LocalName))
            Build(built, child)
            target.Children.Add(built)
        Next
    End Sub

    Public Sub Start()
        RaiseEvent Startup(Me, New StartupEventArgs)
    End Sub

    ' Runs a user's action, then what it queued on the dispatcher.
    Public Sub Run(action As Action)
        Try
            action()
        Catch ex As Exception
            Dim e As New ApplicationUnhandledExceptionEventArgs With {.ExceptionObject = ex}
            RaiseEvent UnhandledException(Me, e)
            If Not e.Handled Then Throw
        End Try
        Dim queued = Deployment.Current.Dispatcher
        Do While queued.Count > 0
            queued.Dequeue().Invoke()
        Loop
    End Sub
End Class

Public Class StartupEventArgs
End Class

Public Class RoutedEventArgs
End Class

Public Class ApplicationUnhandledExceptionEventArgs
    Public ExceptionObject As Exception
    Public Handled As Boolean
End Class

Public Class Deployment
    Public Shared ReadOnly Current As New Deployment
    Public ReadOnly Dispatcher As New Dispatcher
End Class

Public Class Dispatcher
    Inherits Queue(Of Action)

    Public Sub BeginInvoke(method As [Delegate], ParamArray args As Object())
        Enqueue(Sub() method.DynamicInvoke(args))
    End Sub
End Class

Public Class UIElement
    Public Name As String
    ''' <summary>
    ''' These default to 0 here, not to NaN as on Silverlight's FrameworkElement, so an element with
    ''' no Width or Height in its XAML sees only captured mouse input.
    ''' </summary>
    Public Width, Height As Double
    Public Captured As Boolean
    Public ReadOnly Children As New List(Of UIElement)
    Public Event MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
    Public Event MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs)
    Public Event MouseMove(sender As Object, e As Input.MouseEventArgs)

    Public Function FindName(name As String) As Object
        Return Elements().FirstOrDefault(Function(e) e.Name = name)
    End Function

    Public Function Elements() As IEnumerable(Of UIElement)
        Return Children.SelectMany(Function(child) child.Elements()).Prepend(Me)
    End Function

    ''' <summary>
    ''' Silverlight's CaptureMouse returns a Boolean and can refuse capture, but this one always
    ''' captures.
    ''' </summary>
    Public Sub CaptureMouse()
        Captured = True
    End Sub

    ' Off the element, only a captured mouse is seen; button-up ends the capture.
    Public Sub RaiseMouse(action As String, x As Double, y As Double)
        If Not Captured AndAlso (x < 0 Or y < 0 Or x > Width Or y > Height) Then Return
        Dim e As New Input.MouseButtonEventArgs With {.StylusDevice = New Input.StylusDevice With {.Point = New Input.StylusPoint(x, y)}}
        Select Case action
            Case "down" : RaiseEvent MouseLeftButtonDown(Me, e)
            Case "move" : RaiseEvent MouseMove(Me, e)
            Case "up" : Captured = False : RaiseEvent MouseLeftButtonUp(Me, e)
        End Select
    End Sub
End Class

Namespace Controls
    Public Class UserControl
        Inherits UIElement
    End Class

    Public Class Panel
        Inherits UIElement
        Public Background As Object
    End Class

    Public Class Grid
        Inherits Panel
    End Class

    Public Class StackPanel
        Inherits Panel
    End Class

    Public Class InkPresenter
        Inherits Panel
        Public ReadOnly Strokes As New Ink.StrokeCollection
    End Class

    Public Class Button
        Inherits UIElement
        Public Content As Object
        Public Event Click(sender As Object, e As RoutedEventArgs)

        Public Sub RaiseClick()
            RaiseEvent Click(Me, New RoutedEventArgs)
        End Sub
    End Class
End Namespace

Namespace Ink
    Public Class Stroke
        Public StylusPoints As New Input.StylusPointCollection

        Public Sub New()
        End Sub

        Public Sub New(points As Input.StylusPointCollection)
            StylusPoints = points
        End Sub

        Public Overrides Function ToString() As String
            Return String.Join(" ", StylusPoints)
        End Function
    End Class

    Public Class StrokeCollection
        Inherits List(Of Stroke)
    End Class
End Namespace

Namespace Input
    Public Structure StylusPoint
        Public X, Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Public Overrides Function ToString() As String
            Return $"({X},{Y})"
        End Function
    End Structure

    Public Class StylusPointCollection
        Inherits List(Of StylusPoint)

        Public Overloads Sub Add(points As StylusPointCollection)
            AddRange(points)
        End Sub
    End Class

    Public Class MouseEventArgs
        Public StylusDevice As StylusDevice
    End Class

    Public Class MouseButtonEventArgs
        Inherits MouseEventArgs
    End Class

    Public Class StylusDevice
        Public Point As StylusPoint

        ''' <summary>
        ''' relativeTo is ignored and only the event's one point comes back, while Silverlight
        ''' converts points to the given element's coordinates and can return several per event.
        ''' </summary>
        Public Function GetStylusPoints(relativeTo As UIElement) As StylusPointCollection
            Return New StylusPointCollection From {Point}
        End Function
    End Class
End Namespace

Namespace Media
    Public Class Colors
        Public Shared ReadOnly Orange As Drawing.Color = Drawing.Color.Orange
    End Class

    Public Class SolidColorBrush
        ''' <summary>
        ''' The color is dropped; Silverlight's brush keeps it in its Color property.
        ''' </summary>
        Public Sub New(color As Drawing.Color)
        End Sub
    End Class
End Namespace

Namespace Printing
    Public Class PrintPageEventArgs
        Public PageVisual As UIElement
    End Class

    ' Prints the document's name and the page's strokes to standard output, or to the file PRINTER names.
    Public Class PrintDocument
        Public Event PrintPage(sender As Object, e As PrintPageEventArgs)

        Public Sub Print(documentName As String)
            Dim e As New PrintPageEventArgs
            RaiseEvent PrintPage(Me, e)
            Dim page = documentName & vbLf & String.Concat(CType(e.PageVisual, Controls.InkPresenter).Strokes.Select(Function(s) s.ToString() & vbLf))
            Dim printer = Environment.GetEnvironmentVariable("PRINTER")
            If printer Is Nothing Then Console.Write(page) Else IO.File.WriteAllText(printer, page)
        End Sub
    End Class
End Namespace

Namespace Browser
    Public Class HtmlPage
        Public Shared ReadOnly Window As New HtmlWindow
    End Class

    ' The page runs no script: Eval writes the code to standard error.
    Public Class HtmlWindow
        Public Sub Eval(code As String)
            Console.Error.WriteLine(code)
        End Sub
    End Class
End Namespace
