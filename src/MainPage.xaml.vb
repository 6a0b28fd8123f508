' Records video with the system camera UI, saves it where the user picks, and plays back a chosen
' MP4. Recording starts on each navigation to the page and on each back-button click; both call
' one async routine that captures to a temporary file and then moves it to the picked target.
' Playback opens the picked file for reading and passes its stream to the media element.
Imports System.CodeDom.Compiler
Imports Windows.Devices.Enumeration
Imports Windows.Media.Capture
Imports Windows.Media.MediaProperties
Imports Windows.System.Threading
Imports Windows.UI
Imports Windows.UI.Popups
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Media
Imports Windows.UI.Xaml.Media.Imaging
Imports Windows.ApplicationModel.Core
Imports Windows.Storage
Imports Windows.Storage.Search
Imports System.IO
Imports Windows.Storage.Pickers
Imports Windows.Storage.Streams
Imports System.Runtime.InteropServices.WindowsRuntime


Partial Public NotInheritable Class MainPage
    Inherits Page

    Protected Overrides Sub OnNavigatedTo(ByVal e As Navigation.NavigationEventArgs)
        VideoSaveShow()
    End Sub

    Private Sub backButton_Click(sender As Object, e As RoutedEventArgs) Handles backButton.Click
        'バックボタン
        VideoSaveShow()
    End Sub

    Private Async Sub VideoSaveShow()

        Dim folder As StorageFolder = Await Windows.Storage.KnownFolders.VideosLibrary.CreateFolderAsync("VideoSample", CreationCollisionOption.OpenIfExists)

        'シャッター
        Dim cameraCaptureUI As CameraCaptureUI = New CameraCaptureUI()
        cameraCaptureUI.VideoSettings.Format = CameraCaptureUIVideoFormat.Mp4
        cameraCaptureUI.VideoSettings.AllowTrimming = False
        cameraCaptureUI.VideoSettings.MaxResolution = CameraCaptureUIMaxVideoResolution.StandardDefinition

        'カメラ起動
        Dim tmpfile As StorageFile = Await cameraCaptureUI.CaptureFileAsync(CameraCaptureUIMode.Video)


        ' A cancelled capture yields Nothing, so no save dialog appears.
        If Not tmpfile Is Nothing Then
            Dim mySavePicker As FileSavePicker = New FileSavePicker()
            mySavePicker.SuggestedStartLocation = PickerLocationId.VideosLibrary

            mySavePicker.FileTypeChoices.Add("mp4", New List(Of String)() From {".mp4"})

            ' Produces a zero-padded timestamp with Japanese unit characters after year, month,
            ' day, hour, minute and second.
            mySavePicker.SuggestedFileName = DateTime.Now.ToString("yyyy年MM月dd日HH時mm分ss秒")

            Dim myNewFile As StorageFile = Await mySavePicker.PickSaveFileAsync()

            If Not myNewFile Is Nothing Then
                ' Moves the temporary capture into the picked file's place, overwriting it, so the
                ' recording ends up under the chosen name.
                Await tmpfile.MoveAndReplaceAsync(myNewFile)
            End If

        End If
    End Sub


    Private Async Sub playButton_Click(sender As Object, e As RoutedEventArgs) Handles playButton.Click

        Try
            Dim fileOpenPicker = New Pickers.FileOpenPicker()
            fileOpenPicker.SuggestedStartLocation = PickerLocationId.VideosLibrary

            fileOpenPicker.FileTypeFilter.Add(".mp4")


            Dim file As StorageFile = Await fileOpenPicker.PickSingleFileAsync()
            ' A cancelled picker returns Nothing; current playback is left untouched.
            If file Is Nothing Then Return
            Dim stream As IRandomAccessStream = Await file.OpenAsync(FileAccessMode.Read)

            MediaElement1.SetSource(stream, file.ContentType)
            MediaElement1.Play()

        Catch ex As Exception
            ' The dialog is not awaited, so the handler returns while it is still open.
            Call New MessageDialog(ex.Message).ShowAsync()
        End Try

    End Sub

End Class
