' The half of App that Silverlight's markup compiler generates from App.xaml.
Partial Public Class App

    Public Sub InitializeComponent()
        LoadComponent(Me, New Uri("/Disegna;component/App.xaml", UriKind.Relative))
    End Sub

End Class
