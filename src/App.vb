Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

Public Module App
    Sub Main()
        Dim rootFrame As New Frame
        Window.Current.Content = rootFrame
        rootFrame.Navigate(GetType(MainPage))
        Window.Current.Activate()
    End Sub
End Module
