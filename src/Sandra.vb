' Converts WAV audio to MP3, AAC or WMA through NAudio's MediaFoundationEncoder, either one chosen
' file converted on the UI thread beside its source, or every top-level WAV in a chosen folder
' converted in parallel into a sibling folder. cmdConvert_Click resets the shared state, then
' calls SetFilePath or SetFolderPath. Folder mode fills alWavFileList and outputFolder, then
' starts bgw, whose DoWork launches one thread per file, throttled by MaxThreads, each running
' WorkerThread with a 1-based index. Workers share ConversionIndex, outputFolder, alWavFileList
' and the counters TCountRunning and ConvertedFiles, and change the counters only while holding
' the one-slot semaphore. Status text reaches the label from worker threads through
' SetLabelText_ThreadSafe, and RunWorkerCompleted re-enables the convert button once every thread
' has been joined.
Imports System.Threading
Imports NAudio.Wave

Public Class Sandra

    Dim OpenFileDialog1 As New OpenFileDialog
    Dim systemFolderPath As String = Environment.SpecialFolder.DesktopDirectory
    Dim alWavFileList As New ArrayList()
    Dim TCountRunning As Integer        ' number of active threads
    Dim startTime As DateTime
    Dim ConversionIndex As Integer = 1    ' default is 1 for MP3, 2 for AAC and 3 for WMA
    Dim ConvertedFiles As Integer = 0
    Dim MaxThreads As Integer        'maximum number of concurrent threads
    ''' <summary>
    ''' One slot, so it acts as a mutex around each counter change in bgw_DoWork and WorkerThread.
    ''' </summary>
    Dim semaphore As New Semaphore(1, 1)
    Dim outputFolder As String
    Dim title As String = "ಸಾಂದ್ರ|സാന്ദ്ര|सान्द्र|సాంద్ర|સાન્દ્ર|ਸਾਨ੍ਦ੍ਰ|সান্দ্র|ஸாந்த்ர|ସାନ୍ଦ୍ର|Sāndra"
    ''' <summary>
    ''' Splitting on "|" gives ten tooltip titles, which TTPtitleChange cycles through.
    ''' </summary>
    Dim titles As String() = title.Split({"|"}, StringSplitOptions.None)
    Dim titleIndex As Short = 0

    Delegate Sub SetLabelText_Delegate(ByVal [Label] As Label, ByVal [text] As String)
    ''' <summary>
    ''' When called off the UI thread, it re-enters itself through Me.Invoke so the Else branch runs
    ''' on the form's thread. Any exception is swallowed, so a failed label update never ends a
    ''' worker thread.
    ''' </summary>
    Private Sub SetLabelText_ThreadSafe(ByVal [Label] As Label, ByVal [text] As String)
        Try
            If [Label].InvokeRequired Then
                Dim d As New SetLabelText_Delegate(AddressOf SetLabelText_ThreadSafe)
                Me.Invoke(d, New Object() {[Label], [text]})
            Else
                [Label].Text = [text]
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads a PCM WAV and encodes it through Media Foundation. A non-PCM input shows an error and
    ''' writes no output, and a file that can't be read or encoded is reported rather than thrown.
    ''' </summary>
    Private Sub ConvertWavToAac(inputFile As String, outputFile As String)

        Try
            Using reader As New WaveFileReader(inputFile)

                ' Ensure the WaveFormat is compatible with AAC (should be PCM)
                If reader.WaveFormat.Encoding <> WaveFormatEncoding.Pcm Then
                    MessageBox.Show("Unsupported audio format. Please ensure the input file is PCM encoded WAV.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' AAC Encoding
                MediaFoundationEncoder.EncodeToAac(reader, outputFile, 192000)

            End Using
        Catch ex As Exception
            MessageBox.Show("Error during conversion: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as ConvertWavToAac: a non-PCM input shows an error and writes nothing, and any
    ''' exception is shown in a message box rather than rethrown.
    ''' </summary>
    Private Sub ConvertWavToWMA(inputFile As String, outputFile As String)

        Try
            Using reader As New WaveFileReader(inputFile)

                ' Ensure the WaveFormat is compatible with WMA (should be PCM)
                If reader.WaveFormat.Encoding <> WaveFormatEncoding.Pcm Then
                    MessageBox.Show("Unsupported audio format. Please ensure the input file is PCM encoded WAV.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' WMA Encoding
                MediaFoundationEncoder.EncodeToWma(reader, outputFile, 192000)

            End Using
        Catch ex As Exception
            MessageBox.Show("Error during conversion: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as the AAC and WMA methods, with MP3 as the target. When called from WorkerThread,
    ''' its message boxes are shown from that worker's thread.
    ''' </summary>
    Private Sub ConvertWavToMP3(inputFile As String, outputFile As String)

        Try
            Using reader As New WaveFileReader(inputFile)

                ' Ensure the WaveFormat is compatible with MP3 (should be PCM)
                If reader.WaveFormat.Encoding <> WaveFormatEncoding.Pcm Then
                    MessageBox.Show("Unsupported audio format. Please ensure the input file is PCM encoded WAV.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' MP3 Encoding
                MediaFoundationEncoder.EncodeToMp3(reader, outputFile, 192000)

            End Using
        Catch ex As Exception
            MessageBox.Show("Error during conversion: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Single-file mode. The dialog, the conversion and the status updates all run synchronously on
    ''' the UI thread, and bgw is not used.
    ''' </summary>
    Private Sub SetFilePath()

        Dim openFileDialog As New OpenFileDialog()

        openFileDialog.Title = "Open File Dialog"
        openFileDialog.InitialDirectory = Environment.SpecialFolder.Desktop
        openFileDialog.Filter = "wav files (*.wav)|*.wav"
        openFileDialog.FilterIndex = 1
        openFileDialog.RestoreDirectory = True

        ' Show the dialog
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            txtPath.Text = openFileDialog.FileName
            systemFolderPath = openFileDialog.FileName
            ' The Else branch is reached only if the dialog returns OK with an empty file name.
            If systemFolderPath.Length > 0 Then
                lblRunningStatus.Text = "Converting..."
                Dim inputFile As String = systemFolderPath
                Dim outputFile As String = inputFile
                Select Case ConversionIndex
                    Case 1
                        ' The replace ignores case, so C:\rec\a.WAV becomes C:\rec\a.mp3 next to
                        ' the source.
                        outputFile = Replace(outputFile, ".wav", ".mp3", Compare:=CompareMethod.Text)
                    Case 2
                        outputFile = Replace(outputFile, ".wav", ".aac", Compare:=CompareMethod.Text)
                    Case 3
                        outputFile = Replace(outputFile, ".wav", ".wma", Compare:=CompareMethod.Text)
                End Select

                Select Case ConversionIndex
                    Case 1
                        ConvertWavToMP3(inputFile, outputFile)
                    Case 2
                        ConvertWavToAac(inputFile, outputFile)
                    Case 3
                        ConvertWavToWMA(inputFile, outputFile)
                End Select

                ' This message is set after the convert call returns, even if that call showed an
                ' error and wrote no file.
                lblRunningStatus.Text = "Converted file is saved at source location"

            Else
                lblRunningStatus.Text = "No Source File to Convert"

            End If

        End If

    End Sub

    ''' <summary>
    ''' Folder mode. Only WAV files directly in the chosen folder are listed. They are appended to
    ''' alWavFileList, which cmdConvert_Click clears beforehand.
    ''' </summary>
    Private Sub SetFolderPath()
        Dim fbd As New FolderBrowserDialog

        fbd.RootFolder = Environment.SpecialFolder.Desktop

        If fbd.ShowDialog = DialogResult.OK Then
            systemFolderPath = fbd.SelectedPath
            Dim files As String() = IO.Directory.GetFiles(systemFolderPath, "*.wav", IO.SearchOption.TopDirectoryOnly)

            For Each file As String In files
                alWavFileList.Add(file)
            Next

            ' FileCount is the number of WAV files found. When it is zero, no output folder is
            ' created and cmdConvert_Click does not start bgw.
            txtPath.Text = systemFolderPath + "         FileCount: " & alWavFileList.Count

            If alWavFileList.Count > 0 Then
                ' outputFolder is read by every worker, so it must be set before bgw starts.
                outputFolder = systemFolderPath
                Select Case ConversionIndex
                    Case 1
                        ' The suffix is appended to the folder path itself, so C:\rec gives the
                        ' sibling folder C:\rec_MP3, not a subfolder.
                        outputFolder = outputFolder + "_MP3"
                    Case 2
                        outputFolder = outputFolder + "_AAC"
                    Case 3
                        outputFolder = outputFolder + "_WMA"
                End Select

                Dim di As New System.IO.DirectoryInfo(outputFolder)

                ' Creation is skipped for an existing folder, so a rerun writes into the same
                ' place.
                If Not di.Exists Then
                    di.Create()
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Runs on its own thread, started by bgw_DoWork through Thread.Start(Object). threadId is the
    ''' 1-based position in alWavFileList, so 1 reads element 0.
    ''' </summary>
    Public Sub WorkerThread(ByVal threadId As Object)

        Dim inputFile As String = alWavFileList(threadId - 1).ToString()
        ' LastIndexOf keeps the platform's separator, so C:\rec\a.wav with outputFolder C:\rec_MP3
        ' gives C:\rec_MP3\a.wav before the extension is swapped.
        Dim outputFile As String = outputFolder + inputFile.Substring(inputFile.LastIndexOf(IO.Path.DirectorySeparatorChar))

        Select Case ConversionIndex
            Case 1
                ' .wav is replaced in any case, and every occurrence in the path is replaced,
                ' not just the extension.
                outputFile = Replace(outputFile, ".wav", ".mp3", Compare:=CompareMethod.Text)
            Case 2
                outputFile = Replace(outputFile, ".wav", ".aac", Compare:=CompareMethod.Text)
            Case 3
                outputFile = Replace(outputFile, ".wav", ".wma", Compare:=CompareMethod.Text)
        End Select

        Select Case ConversionIndex
            Case 1
                ConvertWavToMP3(inputFile, outputFile)
            Case 2
                ConvertWavToAac(inputFile, outputFile)
            Case 3
                ConvertWavToWMA(inputFile, outputFile)
        End Select

        ' This update comes before this worker's own counter change below. The shown counts
        ' therefore still include this thread as running and exclude its file from the converted
        ' total.
        SetLabelText_ThreadSafe(lblRunningStatus, "Running Threads: " + CStr(TCountRunning) + vbCrLf + "Converted Files: " + CStr(ConvertedFiles) + "/" + CStr(alWavFileList.Count) + vbCrLf + "Elapsed time:" + (Now - startTime).ToString())

        Try
            ' Decrementing TCountRunning frees a slot, letting the wait loop in bgw_DoWork start
            ' the next thread.
            semaphore.WaitOne()
            ConvertedFiles += 1
            TCountRunning -= 1
        Finally
            semaphore.Release()
        End Try

    End Sub
    ''' <summary>
    ''' Runs on bgw's background thread. It starts one worker thread per listed file, never starting
    ''' a new one while TCountRunning is at MaxThreads, then waits for all of them.
    ''' </summary>
    Private Sub bgw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork

        Dim length As Integer = alWavFileList.Count
        ' Sized to the file count. cmdConvert_Click only starts bgw when that count is above zero.
        Dim workerThreads(0 To length - 1) As Thread
        TCountRunning = 0

        For i As Integer = 0 To length - 1 Step 1


            ' The loop spins without sleeping until a worker's decrement brings the running count
            ' below MaxThreads. For example, with MaxThreads 2 the third thread starts only after
            ' one of the first two finishes.
            While TCountRunning >= MaxThreads
            End While

            workerThreads(i) = New Thread(AddressOf WorkerThread)
            ' Passes i + 1 because WorkerThread subtracts 1 to get the list index.
            workerThreads(i).Start(i + 1)
            semaphore.WaitOne()
            ' The count is raised only after Start returns, under the semaphore, because workers
            ' lower the same field.
            TCountRunning += 1
            semaphore.Release()

        Next

        ' Joining every thread keeps DoWork running until all conversions end, so
        ' RunWorkerCompleted reports final counts.
        For Each Thread As Thread In workerThreads
            Thread.Join()
        Next

    End Sub
    ''' <summary>
    ''' BackgroundWorker raises this on the thread that started it, here the UI thread, so the
    ''' button can be re-enabled directly.
    ''' </summary>
    Private Sub bgw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgw.RunWorkerCompleted

        SetLabelText_ThreadSafe(lblRunningStatus, "Running Threads: " + CStr(TCountRunning) + vbCrLf + "Converted Files: " + CStr(ConvertedFiles) + "/" + CStr(alWavFileList.Count) + vbCrLf + "Elapsed time:" + (Now - startTime).ToString() + vbCrLf + "Completed")
        cmdConvert.Enabled = True

    End Sub
    Private Sub nudParallelProcessing_ValueChanged(sender As Object, e As EventArgs) Handles nudParallelProcessing.ValueChanged
        ' MaxThreads is also set from this control when folder mode is selected in
        ' rbBrowseFile_CheckedChanged.
        MaxThreads = Convert.ToInt32(nudParallelProcessing.Value)
    End Sub
    ''' <summary>
    ''' Checking a format button sets ConversionIndex, and each change to its checked state clears
    ''' the status label and path box.
    ''' </summary>
    Private Sub rbMP3_CheckedChanged(sender As Object, e As EventArgs) Handles rbMP3.CheckedChanged
        If rbMP3.Checked Then
            ConversionIndex = 1
        End If
        lblRunningStatus.Text = ""
        txtPath.Text = ""
    End Sub
    Private Sub rbAAC_CheckedChanged(sender As Object, e As EventArgs) Handles rbAAC.CheckedChanged
        If rbAAC.Checked Then
            ConversionIndex = 2
        End If
        lblRunningStatus.Text = ""
        txtPath.Text = ""
    End Sub
    Private Sub rbWMA_CheckedChanged(sender As Object, e As EventArgs) Handles rbWMA.CheckedChanged
        If rbWMA.Checked Then
            ConversionIndex = 3
        End If
        lblRunningStatus.Text = ""
        txtPath.Text = ""
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub
    ''' <summary>
    ''' The file list and converted count are reset on every click, so an earlier folder run's list
    ''' is not reused.
    ''' </summary>
    Private Sub cmdConvert_Click(sender As Object, e As EventArgs) Handles cmdConvert.Click

        lblRunningStatus.Text = ""
        txtPath.Text = ""
        alWavFileList.Clear()
        ConvertedFiles = 0
        If rbBrowseFile.Checked Then
            SetFilePath()
        ElseIf rbBrowseFolder.Checked Then
            lblThreads.Visible = True
            nudParallelProcessing.Visible = True
            SetFolderPath()
            ' startTime is taken after the folder dialog closes, so the elapsed time covers only
            ' the conversion.
            startTime = Now
            If alWavFileList.Count > 0 Then
                ' The button stays disabled until bgw_RunWorkerCompleted, which prevents a second
                ' run from sharing the same list and counters.
                cmdConvert.Enabled = False
                bgw.RunWorkerAsync()
            End If
        End If

    End Sub
    Private Sub rbBrowseFile_CheckedChanged(sender As Object, e As EventArgs) Handles rbBrowseFile.CheckedChanged
        If rbBrowseFile.Checked Then
            ' File mode pins MaxThreads to 1 and hides the thread controls. Folder mode restores
            ' MaxThreads from the control's current value.
            MaxThreads = 1
            lblThreads.Visible = False
            nudParallelProcessing.Visible = False
            nudParallelProcessing.Enabled = False
        Else
            nudParallelProcessing.Enabled = True
            nudParallelProcessing.Visible = True
            lblThreads.Visible = True
            MaxThreads = Convert.ToInt32(nudParallelProcessing.Value)
        End If
        lblRunningStatus.Text = ""
        txtPath.Text = ""

    End Sub

    ''' <summary>
    ''' Each hover over the listed controls shows the next title. titleIndex returns to 0 after the
    ''' tenth, so the titles repeat in order.
    ''' </summary>
    Private Sub TTPtitleChange(sender As Object, e As EventArgs) Handles cmdConvert.MouseHover, rbAAC.MouseHover, rbMP3.MouseHover, rbWMA.MouseHover, txtPath.MouseHover, lblThreads.MouseHover, rbBrowseFolder.MouseHover, rbBrowseFile.MouseHover
        ttp.ToolTipTitle = titles(titleIndex)
        titleIndex += 1
        If titleIndex = titles.Length Then titleIndex = 0
    End Sub
    Private Sub lblThreads_Click(sender As Object, e As EventArgs) Handles lblThreads.Click
    End Sub
    Private Sub txtPath_TextChanged(sender As Object, e As EventArgs) Handles txtPath.TextChanged
    End Sub
End Class
