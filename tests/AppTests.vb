Imports System.IO
Imports Xunit

Public Class AppTests
    Shared ReadOnly Home As String = Directory.CreateTempSubdirectory().FullName, Videos As String = Home & "/Videos", Clip As String = Home & "/clip"

    Shared Sub New()
        ' HOME is set before Main first runs, so the Videos folder derived from it lies under this
        ' temporary directory.
        Environment.SetEnvironmentVariable("HOME", Home)
        File.WriteAllText(Clip, Clip)
    End Sub

    Shared Function Run(ParamArray lines As String()) As String
        Dim output As New StringWriter
        Console.SetOut(output)
        ' After the last line ReadLine gives Nothing, which ends the loop in Window.Activate, so
        ' Main returns.
        Console.SetIn(New StringReader(String.Join(vbLf, lines)))
        Win8_VideoSave.App.Main()
        Return output.ToString()
    End Function

    <Fact>
    Sub Start()
        Run(Clip, "first")
        Assert.Equal(Clip, File.ReadAllText(Videos & "/first.mp4"))
        Assert.True(Directory.Exists(Videos & "/VideoSample"))
        ' A dash makes the stub save picker return Nothing, so no file named after it is created.
        Run(Clip, "-")
        Assert.False(File.Exists(Videos & "/-.mp4"))
    End Sub

    <Fact>
    Sub Back()
        Run("", "戻る", Clip, "")
        Assert.Equal(Clip, File.ReadAllText(Directory.GetFiles(Videos, "*秒.mp4").Single()))
    End Sub

    <Fact>
    Sub Play()
        Dim output = Run(Clip, "p", "再生", "p.mp4", "再生", "")
        ' The clip holds its own path as text, so its size in bytes equals Clip.Length when the
        ' path is ASCII.
        Assert.Contains($"video/mp4, {Clip.Length} bytes", output)
        Assert.EndsWith("[戻る] [再生]" & vbLf, output)
    End Sub
End Class
