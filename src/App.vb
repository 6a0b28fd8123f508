Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Public Module App
    Sub Main()
        ' The frame is set first because the next call navigates through Content.
        Window.Current.Content = New Frame
        Window.Current.Content.Navigate(GetType(MainPage))
        Window.Current.Activate()
    End Sub
End Module
