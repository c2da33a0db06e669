''' <summary>
''' Makes a new MainPage the window's content, then activates the window.
''' </summary>
Public Module Program
    Sub Main()
        Window.Current.Content = New MainPage
        Window.Current.Activate()
    End Sub
End Module
