Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Class MainPage
    Friend WithEvents backButton, playButton As Button, MediaElement1 As MediaElement

    Private Sub InitializeComponent()
        Application.LoadComponent(Me, New Uri("ms-appx:///MainPage.xaml"))
        backButton = FindName("backButton")
        playButton = FindName("playButton")
        MediaElement1 = FindName("MediaElement1")
    End Sub
End Class
