' Shows an orange 500-by-500 ink surface for drawing with the left mouse button, plus buttons that
' add a fixed stroke, clear all strokes, or print the surface. Mouse-down creates a stroke and
' stores it in stroke1. Mouse-move appends points only while stroke1 is set, and mouse-up clears
' it, so drawing relies on that event order. Printing hands the ink presenter itself to the print
' document as the page visual.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Shapes
Imports System.Windows.Printing

Partial Public Class MainPage
    Inherits UserControl
    Private pd As New PrintDocument
    Private inkPresenter1 As New InkPresenter
    Private stroke1 As Stroke


    Public Sub New()
        InitializeComponent()

        inkPresenter1.Background = New SolidColorBrush(Colors.Orange)
        inkPresenter1.Height = 500
        inkPresenter1.Width = 500
        LayoutRoot.Children.Add(inkPresenter1)
        AddHandler inkPresenter1.MouseLeftButtonDown, AddressOf inkPresenter1_MouseLeftButtonDown
        AddHandler inkPresenter1.MouseLeftButtonUp, AddressOf inkPresenter1_MouseLeftButtonUp
        AddHandler inkPresenter1.MouseMove, AddressOf inkPresenter1_MouseMove
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim pt As New StylusPoint(200, 110)
        Dim pt1 As New StylusPoint(185, 150)

        ' pt1 and pt2 are both (185,150), so the stroke runs from (200,110) to (185,150) and then
        ' to (135,150), with the corner point repeated.
        Dim pt2 As New StylusPoint(185, 150)
        Dim pt3 As New StylusPoint(135, 150)

        Dim points As New StylusPointCollection()
        points.Add(pt)
        points.Add(pt1)
        points.Add(pt2)
        points.Add(pt3)

        Dim line As New Stroke(points)


        inkPresenter1.Strokes.Add(line)


    End Sub

    Private Sub inkPresenter1_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        ' Capture keeps move events arriving while a stroke leaves the surface.
        inkPresenter1.CaptureMouse()
        stroke1 = New Stroke
        inkPresenter1.Strokes.Add(stroke1)

    End Sub

    Private Sub inkPresenter1_MouseLeftButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        stroke1 = Nothing
    End Sub

    Private Sub inkPresenter1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        If stroke1 IsNot Nothing Then
            ' Points are taken relative to inkPresenter1, so they match the surface's coordinates.
            stroke1.StylusPoints.Add(e.StylusDevice.GetStylusPoints(inkPresenter1))
        End If
    End Sub

    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles BtnClear.Click
        inkPresenter1.Strokes.Clear()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string is the document name given to the print job.
        pd.Print("disegno Verdi - Paolo")
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        e.PageVisual = inkPresenter1
    End Sub

End Class
