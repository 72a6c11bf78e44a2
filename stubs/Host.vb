' Stand-in for the browser plug-in, and the start: shows the buttons, runs the actions on standard input,
' then shows the strokes.
Imports System.Windows.Controls

''' <summary>
''' Mouse input goes only to the one InkPresenter, without the plug-in's hit-testing or routing to
''' the element under the pointer.
''' </summary>
Public Module Host

    Sub Main()
        Dim app As New App()
        app.Start()
        Dim elements = app.RootVisual.Elements()
        Dim buttons = elements.OfType(Of Button)()
        Dim canvas = elements.OfType(Of InkPresenter)().Single()
        Console.WriteLine(String.Join(" ", buttons.Select(Function(b) b.Content)))
        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            Dim words = line.Split(" "c)
            Select Case words(0)
                Case "click"
                    app.Run(AddressOf buttons.Single(Function(b) b.Content = words(1)).RaiseClick)
                Case "down", "move", "up"
                    Dim x = Double.Parse(words(1)), y = Double.Parse(words(2))
                    app.Run(Sub() canvas.RaiseMouse(words(0), x, y))
                Case Else
                    Throw New FormatException(line)
            End Select
            line = Console.ReadLine()
        Loop
        For Each stroke In canvas.Strokes
            Console.WriteLine(stroke)
        Next
    End Sub

End Module
