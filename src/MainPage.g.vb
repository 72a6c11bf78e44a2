' The half of MainPage that Silverlight's markup compiler generates from MainPage.xaml.
Imports System.Windows.Controls

Partial Public Class MainPage
    Friend WithEvents LayoutRoot As Grid
    Friend WithEvents Button1 As Button
    Friend WithEvents BtnClear As Button
    Friend WithEvents Button2 As Button

    Public Sub InitializeComponent()
        System.Windows.Application.LoadComponent(Me, New Uri("/Disegna;component/MainPage.xaml", UriKind.Relative))
        LayoutRoot = FindName("LayoutRoot")
        Button1 = FindName("Button1")
        BtnClear = FindName("BtnClear")
        Button2 = FindName("Button2")
    End Sub

End Class
