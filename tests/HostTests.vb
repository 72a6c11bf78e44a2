Imports Xunit

' Runs the program as a user does; "|" ends a line.
Public Class HostTests
    ''' <summary>
    ''' Main first writes the buttons' contents joined by spaces, which gives Buttons. Sample is one
    ''' stroke in Stroke.ToString's format.
    ''' </summary>
    Const Buttons = "Button Clear Stampa FotoLoad|", Sample = "(200,110) (185,150) (185,150) (135,150)|"

    Private Shared Function Run(actions As String) As String
        Dim screen As New IO.StringWriter
        ' Actions reach Main on standard input, and its output is captured with line feeds turned
        ' back into "|".
        Console.SetIn(New IO.StringReader(actions.Replace("|", vbLf)))
        Console.SetOut(screen)
        Disegna.Host.Main()
        Return screen.ToString().Replace(vbLf, "|")
    End Function

    <Theory>
    <InlineData("click Button", Sample)>
    <InlineData("move 1 1|down 1 1|move 2 3|move 4.5 501|up 4.5 501|move 6 6", "(2,3) (4.5,501)|")>
    <InlineData("click Button|click Clear", "")>
    <InlineData("click Button|click Stampa", "disegno Verdi - Paolo|" & Sample & Sample)>
    Public Sub JobEndsOnScreen(actions As String, screen As String)
        Assert.Equal(Buttons & screen, Run(actions))
    End Sub

    <Fact>
    Public Sub ErrorIsReportedAndAppGoesOn()
        Dim errors As New IO.StringWriter
        Console.SetError(errors)
        ' A folder that does not exist makes File.WriteAllText throw during printing, so the error
        ' goes through UnhandledException while the next click still draws Sample.
        Environment.SetEnvironmentVariable("PRINTER", "/missing/page")
        Assert.Equal(Buttons & Sample, Run("click Stampa|click Button"))
        Environment.SetEnvironmentVariable("PRINTER", Nothing)
        Assert.StartsWith("throw new Error(""Unhandled Error in Silverlight Application Could not find", errors.ToString())
    End Sub
End Class
