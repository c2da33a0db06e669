' What the XAML compiler would generate from MainPage.xaml: the controls it names.
Partial Class MainPage
    Public WithEvents Button1 As New Button
    Public WithEvents GridView1 As New GridView
End Class
