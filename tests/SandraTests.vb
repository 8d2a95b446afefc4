''' <summary>
''' Runs the form as the program builds it, under Mono with a display, and its conversions through the
''' stand-in encoder and ffmpeg.
''' </summary>
Public Class SandraTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets a fresh form and
    ''' its own folder; the helpers below reach the form's non-public members through reflection.
    ''' </summary>
    Private ReadOnly form As New Sandra.Sandra()
    ''' <summary>
    ''' The GUID name keeps runs apart; ConvertFolder writes beside it into the same path with
    ''' "_MP3" appended.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "sandra-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
        ' The sibling folder exists only after a test has called ConvertFolder, so it is checked
        ' before deleting.
        If Directory.Exists(folder & "_MP3") Then Directory.Delete(folder & "_MP3", True)
    End Sub

    Private Function WriteWav(name As String, format As WaveFormat) As String
        Dim file As String = Path.Combine(folder, name)
        Using writer As New WaveFileWriter(file, format)
            ' The array holds a quarter second of interleaved samples: 44100 Hz stereo gives 44100
            ' * 2 \ 4 = 22050 samples, and the bound is one less.
            Dim samples(format.SampleRate * format.Channels \ 4 - 1) As Single
            For i As Integer = 0 To samples.Length - 1
                ' At half amplitude the sine stays well inside -1..1, so it fits a 16-bit or a
                ' float file.
                samples(i) = CSng(Math.Sin(i * 0.1) / 2)
            Next
            writer.WriteSamples(samples, 0, samples.Length)
        End Using
        Return file
    End Function

    Private Function PrivateField(name As String) As Object
        ' A misspelled name makes GetField return Nothing, and the test then fails with a
        ' NullReferenceException.
        Return GetType(Sandra.Sandra).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Sub CallPrivate(name As String, ParamArray args As Object())
        ' Reflection wraps anything the method throws in a TargetInvocationException.
        GetType(Sandra.Sandra).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Sub

    ''' <summary>The given entries of the file's first stream, as ffprobe reads them.</summary>
    Private Shared Function Probe(file As String, Optional entries As String = "codec_name,sample_rate,channels") As String
        ' csv=p=0 prints the values without a section name, for example "mp3,44100,2", and Trim
        ' drops the trailing newline so tests can compare with Assert.Equal.
        Dim startInfo As New ProcessStartInfo("ffprobe", "-v error -show_entries stream=" & entries & " -of csv=p=0 """ & file & """")
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        Using ffprobe As Process = Process.Start(startInfo)
            Return ffprobe.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>
    ''' Runs the folder path on the background worker as cmdConvert_Click does after the dialog, and
    ''' pumps messages meanwhile as the UI thread would. Returns the texts of the error boxes that the
    ''' workers raised, each closed as soon as it shows (Mono's MessageBox keeps its text in msgbox_text).
    ''' </summary>
    Private Function ConvertFolder(threads As Integer) As List(Of String)
        ' The thread count must be set before the worker starts.
        form.nudParallelProcessing.Value = threads
        ' Filling the form's own list stands in for the files the dialog would have listed.
        Dim files As ArrayList = PrivateField("alWavFileList")
        files.AddRange(Directory.GetFiles(folder, "*.wav", SearchOption.TopDirectoryOnly))
        GetType(Sandra.Sandra).GetField("outputFolder", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, folder & "_MP3")
        Directory.CreateDirectory(folder & "_MP3")
        Dim done As New Threading.ManualResetEvent(False)
        ' The handler is attached before RunWorkerAsync, so completion cannot slip past the wait
        ' below.
        AddHandler form.bgw.RunWorkerCompleted, Sub() done.Set()
        ' The button is disabled here, so the later check that it is enabled again shows the
        ' completion path restored it.
        form.cmdConvert.Enabled = False
        form.bgw.RunWorkerAsync()

        Dim messages As New List(Of String)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' Waiting in 50 ms slices with DoEvents lets the worker's events, which run on this
        ' thread, and the error boxes run; otherwise done might never be set.
        While Not done.WaitOne(50)
            ' A hung conversion fails the test after 60 seconds instead of blocking the run.
            Assert.True(watch.Elapsed.TotalSeconds < 60, "the folder conversion did not finish")
            Application.DoEvents()
            ' ToList takes a snapshot, because closing a box changes OpenForms while it is being
            ' enumerated.
            For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Error").ToList()
                messages.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.Invoke(New Action(AddressOf box.Close))
            Next
        End While
        Return messages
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
        ' Joining the two texts checks that both are empty in one assertion.
        Assert.Equal("", form.txtPath.Text & form.lblRunningStatus.Text)

        form.txtPath.Text = "x"
        form.lblRunningStatus.Text = "x"
        form.rbBrowseFile.Checked = True
        Assert.Equal("", form.txtPath.Text & form.lblRunningStatus.Text)
        Assert.False(form.nudParallelProcessing.Enabled)
    End Sub

    <Fact>
    Public Sub EachFormatWritesItsCodecWithTheSourceRateAndChannelsAtAFullBitRate()
        Dim source As String = WriteWav("tone.wav", New WaveFormat(44100, 16, 2))
        ' Each row holds the method suffix, the output extension and the codec name ffprobe
        ' reports; GetMethod is case-sensitive, so "Aac" must match the method's spelling.
        For Each format As String() In {({"MP3", ".mp3", "mp3"}), ({"Aac", ".aac", "aac"}), ({"WMA", ".wma", "wmav2"})}
            Dim output As String = source.Replace(".wav", format(1))
            CallPrivate("ConvertWavTo" & format(0), source, output)
            Assert.Equal(format(2) & ",44100,2", Probe(output))
            Assert.InRange(CInt(Probe(output, "bit_rate")), 128000, 200000)
        Next
    End Sub

    <Fact>
    Public Sub FolderConvertsEveryWavIntoTheSiblingFolderWithSeveralThreads()
        For i As Integer = 1 To 3
            WriteWav("take" & i & ".wav", New WaveFormat(22050, 16, 1))
        Next
        ' An empty list means no error box appeared during the run.
        Assert.Empty(ConvertFolder(2))

        For i As Integer = 1 To 3
            Assert.Equal("mp3,22050,1", Probe(Path.Combine(folder & "_MP3", "take" & i & ".mp3")))
        Next
        Assert.Contains("Converted Files: 3/3", form.lblRunningStatus.Text)
        Assert.EndsWith("Completed", form.lblRunningStatus.Text)
        Assert.True(form.cmdConvert.Enabled)
    End Sub

    <Fact>
    Public Sub NonPcmAndEncoderFailuresAreReportedAndTheFolderGoesOn()
        ' A float WAV is refused with "Unsupported audio format.", so no a-float.mp3 appears.
        WriteWav("a-float.wav", WaveFormat.CreateIeeeFloatWaveFormat(22050, 1))
        WriteWav("b-blocked.wav", New WaveFormat(22050, 16, 1))
        WriteWav("c-good.wav", New WaveFormat(22050, 16, 1))
        ' A text file has no RIFF header, so reading it fails with the message checked below.
        File.WriteAllText(Path.Combine(folder, "d-corrupt.wav"), "not a wave")
        ' A folder in the way of b's output makes ffmpeg fail to write it.
        Directory.CreateDirectory(Path.Combine(folder & "_MP3", "b-blocked.mp3"))

        ' One thread keeps the files in order, and the failures must not stop c-good from
        ' converting.
        Dim messages As List(Of String) = ConvertFolder(1)

        ' Sorting removes any dependence on timing; "Error..." sorts before "Unsupported..."
        ' because E comes before U.
        messages.Sort()
        Assert.Equal(3, messages.Count)
        Assert.Contains("Error during conversion: Not a WAVE file - no RIFF header", messages)
        Assert.StartsWith("Error during conversion: ", messages(0))
        Assert.StartsWith("Error during conversion: ", messages(1))
        Assert.StartsWith("Unsupported audio format.", messages(2))
        Assert.False(File.Exists(Path.Combine(folder & "_MP3", "a-float.mp3")))
        Assert.Equal("mp3,22050,1", Probe(Path.Combine(folder & "_MP3", "c-good.mp3")))
        Assert.EndsWith("Completed", form.lblRunningStatus.Text)
    End Sub

    <Fact>
    Public Sub EachHoverShowsTheNextTitleAndWrapsRound()
        Dim titles As New List(Of String)
        ' Eleven hovers over ten distinct titles show that the eleventh wraps round to the first.
        For i As Integer = 1 To 11
            CallPrivate("TTPtitleChange", form.cmdConvert, EventArgs.Empty)
            titles.Add(form.ttp.ToolTipTitle)
        Next
        Assert.Equal(10, titles.Distinct().Count())
        Assert.Equal("Sāndra", titles(9))
        Assert.Equal(titles(0), titles(10))
    End Sub

End Class
