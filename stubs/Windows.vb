' A plain stand-in for the Windows Runtime.
Imports System.IO

Namespace Global.Windows.UI.Xaml
Class RoutedEventArgs
End Class

Class Window
    Public Shared ReadOnly Current As New Window
    Public Content As Controls.Frame
    ''' <summary>
    ''' In this stub Activate loops, printing the buttons and clicking the one whose content matches
    ''' each console line, until input ends; in Windows it only activates the window and returns.
    ''' </summary>
    Sub Activate()
        Dim buttons = Content.Content.Names.Values.OfType(Of Controls.Button)
        Do
            Console.WriteLine(String.Join(" ", buttons.Select(Function(b) $"[{b.Content}]")))
            Dim line = Console.ReadLine()
            If line Is Nothing Then Return
            buttons.FirstOrDefault(Function(b) b.Content = line)?.OnClick()
        Loop
    End Sub
End Class

Class Application
    Shared Sub LoadComponent(component As Object, resourceLocator As Uri)
        For Each name In XDocument.Load(AppContext.BaseDirectory & resourceLocator.AbsolutePath).Descendants().Attributes("{http://schemas.microsoft.com/winfx/2006/xaml}Name")
            CType(component, Controls.Page).Names(name.Value) = If(name.Parent.Name.LocalName = "Button", New Controls.Button With {.Content = name.Parent.@Content}, New Controls.MediaElement)
        Next
    End Sub
End Class
End Namespace

Namespace Global.Windows.UI.Popups
Class MessageDialog
    Public Content As String
    Sub New(content As String)
        Me.Content = content
    End Sub
    Sub ShowAsync()
        Console.WriteLine(Content)
    End Sub
End Class
End Namespace

Namespace Global.Windows.UI.Xaml.Navigation
Public Class NavigationEventArgs
End Class
End Namespace

Namespace Global.Windows.UI.Xaml.Controls
Public Class Page
    Friend Names As New Dictionary(Of String, Object)
    ''' <summary>
    ''' A name that is not defined throws in this stub, unlike Windows, where FindName gives
    ''' Nothing.
    ''' </summary>
    Function FindName(name As String) As Object
        Return Names(name)
    End Function
    Protected Overridable Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
    End Sub
    Friend Sub Navigated()
        OnNavigatedTo(New Navigation.NavigationEventArgs)
    End Sub
End Class

Class Frame
    Public Content As Page
    Sub Navigate(sourcePageType As Type)
        Content = Activator.CreateInstance(sourcePageType)
        Content.Navigated()
    End Sub
End Class

Class Button
    Public Content As Object
    Public Event Click(sender As Object, e As RoutedEventArgs)
    Friend Sub OnClick()
        RaiseEvent Click(Me, New RoutedEventArgs)
    End Sub
End Class

Class MediaElement
    Private source As String
    Sub SetSource(stream As Storage.Streams.IRandomAccessStream, mimeType As String)
        source = $"{mimeType}, {stream.Length} bytes"
    End Sub
    Sub Play()
        Console.WriteLine("playing " & source)
    End Sub
End Class
End Namespace

Namespace Global.Windows.Media.Capture
Enum CameraCaptureUIMode
    Video
End Enum

Enum CameraCaptureUIVideoFormat
    Mp4
End Enum

Enum CameraCaptureUIMaxVideoResolution
    StandardDefinition
End Enum

Class CameraCaptureUIVideoCaptureSettings
    Public Format As CameraCaptureUIVideoFormat
    Public AllowTrimming As Boolean
    Public MaxResolution As CameraCaptureUIMaxVideoResolution
End Class

Class CameraCaptureUI
    Public ReadOnly VideoSettings As New CameraCaptureUIVideoCaptureSettings
    ''' <summary>
    ''' This stub ignores the mode and VideoSettings and copies a file whose path is read from the
    ''' console to a temporary file; Windows records from the camera and gives Nothing if the user
    ''' cancels.
    ''' </summary>
    Async Function CaptureFileAsync(mode As CameraCaptureUIMode) As Task(Of Storage.StorageFile)
        Console.WriteLine("camera: video file path")
        Dim clip = Console.ReadLine()
        If Not File.Exists(clip) Then Return Nothing
        Dim recorded = Path.GetTempFileName()
        File.Copy(clip, recorded, True)
        Return New Storage.StorageFile(recorded)
    End Function
End Class
End Namespace

Namespace Global.Windows.Storage
Enum CreationCollisionOption
    OpenIfExists
End Enum

Enum FileAccessMode
    Read
End Enum

Class KnownFolders
    Public Shared ReadOnly VideosLibrary As New StorageFolder With {.Path = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos, Environment.SpecialFolderOption.Create)}
End Class

Class StorageFolder
    Public Path As String
    Async Function CreateFolderAsync(desiredName As String, options As CreationCollisionOption) As Task(Of StorageFolder)
        Return New StorageFolder With {.Path = Directory.CreateDirectory(IO.Path.Combine(Path, desiredName)).FullName}
    End Function
End Class

Class StorageFile
    Public Path, ContentType As String
    Sub New(path As String)
        Me.Path = path
        ContentType = "video/" & IO.Path.GetExtension(path).Substring(1)
    End Sub
    Async Function MoveAndReplaceAsync(fileToReplace As StorageFile) As Task
        File.Move(Path, fileToReplace.Path, True)
    End Function
    Async Function OpenAsync(accessMode As FileAccessMode) As Task(Of Streams.IRandomAccessStream)
        Return New Streams.IRandomAccessStream(Path)
    End Function
End Class
End Namespace

Namespace Global.Windows.Storage.Streams
Class IRandomAccessStream
    Inherits FileStream
    Sub New(path As String)
        MyBase.New(path, FileMode.Open, FileAccess.Read)
    End Sub
End Class
End Namespace

Namespace Global.Windows.Storage.Pickers
Enum PickerLocationId
    VideosLibrary
End Enum

Class FileSavePicker
    Public SuggestedStartLocation As PickerLocationId
    Public ReadOnly FileTypeChoices As New Dictionary(Of String, IList(Of String))
    Public SuggestedFileName As String
    Async Function PickSaveFileAsync() As Task(Of StorageFile)
        Dim extension = FileTypeChoices.Values(0)(0)
        Console.WriteLine($"save: name ({SuggestedFileName}{extension})")
        Dim name = Console.ReadLine()
        If name = "-" Then Return Nothing
        Dim picked = Path.ChangeExtension(Path.Combine(KnownFolders.VideosLibrary.Path, If(name = "", SuggestedFileName, name)), extension)
        File.Create(picked).Dispose()
        Return New StorageFile(picked)
    End Function
End Class

Class FileOpenPicker
    Public SuggestedStartLocation As PickerLocationId
    Public ReadOnly FileTypeFilter As New List(Of String)
    Async Function PickSingleFileAsync() As Task(Of StorageFile)
        Console.WriteLine($"open: name ({String.Join(" ", FileTypeFilter)})")
        Dim picked = Path.Combine(KnownFolders.VideosLibrary.Path, Console.ReadLine() & "")
        Return If(File.Exists(picked) AndAlso FileTypeFilter.Contains(Path.GetExtension(picked)), New StorageFile(picked), Nothing)
    End Function
End Class
End Namespace
