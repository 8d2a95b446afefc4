''' <summary>
''' Runs the form as the program builds it, under Mono with a display, and its conversions through the
''' stand-in encoder and ffmpeg.
''' </summary>
Public Class SandraTests
    Implements IDisposable

    Private ReadOnly form As New Sandra.Sandra()
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "sandra-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function WriteWav(name As String, format As WaveFormat) As String
        Dim file As String = Path.Combine(folder, name)
        Using writer As New WaveFileWriter(file, format)
            Dim samples(format.SampleRate * format.Channels \ 4 - 1) As Single
            For i As Integer = 0 To samples.Length - 1
                samples(i) = CSng(Math.Sin(i * 0.1) / 2)
            Next
            writer.WriteSamples(samples, 0, samples.Length)
        End Using
        Return file
    End Function

    Private Function PrivateField(name As String) As Object
        Return GetType(Sandra.Sandra).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Sub CallPrivate(name As String, ParamArray args As Object())
        GetType(Sandra.Sandra).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Sub

    ''' <summary>codec_name,sample_rate,channels of the file's first stream, as ffprobe reads them.</summary>
    Private Shared Function Probe(file As String) As String
        Dim startInfo As New ProcessStartInfo("ffprobe", "-v error -show_entries stream=codec_name,sample_rate,channels -of csv=p=0 """ & file & """")
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        Using ffprobe As Process = Process.Start(startInfo)
            Return ffprobe.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    <Fact>
    Public Sub StartShowsTheControlsAndChoicesClearThePathAndStatus()
        Assert.NotNull(form.Icon)
        Assert.NotNull(form.PictureBox1.Image)
        Assert.Equal("Browse to Convert", form.cmdConvert.Text)
        Assert.True(form.rbMP3.Checked AndAlso form.rbBrowseFolder.Checked)
        Assert.True(form.nudParallelProcessing.Enabled)

        form.txtPath.Text = "x"
        form.lblRunningStatus.Text = "x"
        form.rbAAC.Checked = True
        Assert.Equal("", form.txtPath.Text & form.lblRunningStatus.Text)

        form.txtPath.Text = "x"
        form.lblRunningStatus.Text = "x"
        form.rbBrowseFile.Checked = True
        Assert.Equal("", form.txtPath.Text & form.lblRunningStatus.Text)
        Assert.False(form.nudParallelProcessing.Enabled)
    End Sub

    <Fact>
    Public Sub EachFormatWritesItsCodecWithTheSourceRateAndChannels()
        Dim source As String = WriteWav("tone.wav", New WaveFormat(44100, 16, 2))
        For Each format As String() In {({"MP3", ".mp3", "mp3"}), ({"Aac", ".aac", "aac"}), ({"WMA", ".wma", "wmav2"})}
            Dim output As String = source.Replace(".wav", format(1))
            CallPrivate("ConvertWavTo" & format(0), source, output)
            Assert.Equal(format(2) & ",44100,2", Probe(output))
        Next
    End Sub

    <Fact>
    Public Sub EachHoverShowsTheNextTitleAndWrapsRound()
        Dim titles As New List(Of String)
        For i As Integer = 1 To 11
            CallPrivate("TTPtitleChange", form.cmdConvert, EventArgs.Empty)
            titles.Add(form.ttp.ToolTipTitle)
        Next
        Assert.Equal(10, titles.Distinct().Count())
        Assert.Equal("Sāndra", titles(9))
        Assert.Equal(titles(0), titles(10))
    End Sub

End Class
