Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports video
Imports Xunit

' Form1's members are Private; these tests reach them by reflection and leave them as they are.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Form1 starts ffmpeg as "ffmpeg.exe" from the current folder, as the README's start command does.
        Environment.CurrentDirectory = folder
        Run("ln", "-s /usr/bin/ffmpeg ffmpeg.exe")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = startFolder
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub WindowOpensWithItsResources()
        Using form As New Form1()
            Assert.Equal("Comprimi MP4 - 1.0.32", form.Text)
            Assert.NotNull(form.Icon)
            Assert.NotNull(DirectCast(Member(form, "PictureBox1"), PictureBox).Image)
            Assert.False(DirectCast(Member(form, "ButtonCancel"), Button).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CompressingWritesTheOutputAndReportsUpTo100()
        MakeVideo("in.mp4", "-f lavfi -i testsrc=duration=5:size=320x240 -f lavfi -i sine=duration=5")
        Using form As New Form1()
            Dim reported As New List(Of Integer)
            AddHandler Worker(form).ProgressChanged, Sub(s, e) reported.Add(e.ProgressPercentage)

            Dim args = DoWork(form, "in.mp4", "out.mp4")

            Assert.False(args.Cancel)
            Assert.True(New FileInfo("out.mp4").Length > 0)
            Assert.Equal(100, reported.Max())
            Assert.Equal("100%", DirectCast(Member(form, "Label1"), Label).Text)

            ' A file ffmpeg cannot read must end in an error, not in success and finale. Run apart,
            ' so a message box shown on the way fails the wait instead of hanging the test.
            File.WriteAllText("text.mp4", "no video")
            Dim failing = Task.Run(Sub() DoWork(form, "text.mp4", "none.mp4"))
            Assert.ThrowsAny(Of Exception)(Sub() failing.Wait(TimeSpan.FromSeconds(30)))
        End Using
    End Sub

    <Fact>
    Public Sub CancellingStopsFFmpegAndEndsCancelled()
        ' Long enough for ffmpeg to still run when the first progress asks to cancel.
        MakeVideo("in.mp4", "-f lavfi -i testsrc=duration=30:size=640x480 -f lavfi -i sine=duration=30")
        Using form As New Form1()
            Dim ffmpegId = 0
            AddHandler Worker(form).ProgressChanged,
                Sub(s, e)
                    ffmpegId = DirectCast(Field("ffmpegProcess").GetValue(form), Process).Id
                    Worker(form).CancelAsync()
                End Sub

            Dim args = DoWork(form, "in.mp4", "out.mp4")

            Assert.True(args.Cancel)
            Assert.Throws(Of ArgumentException)(Function() Process.GetProcessById(ffmpegId))
        End Using
    End Sub

    ' The total duration that the percentage is reckoned against, hours and minutes included;
    ' a file ffmpeg cannot read gives zero.
    <Fact>
    Public Sub DurationIsReadFromFFmpeg()
        MakeVideo("long.mp4", "-f lavfi -i testsrc=duration=3661:size=32x32:rate=1")
        File.WriteAllText("text.mp4", "no video")
        Using form As New Form1()
            Assert.Equal(New TimeSpan(1, 1, 1), Duration(form, "long.mp4"))
            Assert.Equal(TimeSpan.Zero, Duration(form, "text.mp4"))
        End Using
    End Sub

    Private Shared Function DoWork(form As Form1, input As String, output As String) As DoWorkEventArgs
        Field("filei").SetValue(form, input)
        Field("fileo").SetValue(form, output)
        ' As ButtonStart_Click sets them before the worker runs.
        Worker(form).WorkerReportsProgress = True
        Worker(form).WorkerSupportsCancellation = True
        Dim args As New DoWorkEventArgs(Nothing)
        Method("BackgroundWorker1_DoWork").Invoke(form, {Worker(form), args})
        Return args
    End Function

    Private Shared Function Duration(form As Form1, file As String) As TimeSpan
        Return Method("GetVideoDuration").Invoke(form, {"ffmpeg.exe", file})
    End Function

    Private Shared Function Worker(form As Form1) As BackgroundWorker
        Return Member(form, "BackgroundWorker1")
    End Function

    Private Shared Function Member(form As Form1, name As String) As Object
        Return GetType(Form1).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Shared Function Field(name As String) As FieldInfo
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Shared Function Method(name As String) As MethodInfo
        Return GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Shared Sub MakeVideo(name As String, inputs As String)
        Run("ffmpeg", $"-v error {inputs} -c:v libx264 -preset ultrafast -c:a aac {name}")
    End Sub

    Private Shared Sub Run(program As String, arguments As String)
        Using proc = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
            proc.WaitForExit()
            Assert.Equal(0, proc.ExitCode)
        End Using
    End Sub
End Class
