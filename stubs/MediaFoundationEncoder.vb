' Stand-in for Windows Media Foundation's encoders (NAudio's MediaFoundationEncoder), which can't be had
' off Windows. Only the members that Sandra calls are here; each hands the PCM to Debian's ffmpeg.
Namespace Global.NAudio.Wave

    Public Class MediaFoundationEncoder

        Public Shared Sub EncodeToMp3(inputProvider As IWaveProvider, outputFile As String, desiredBitRate As Integer)
            Encode(inputProvider, outputFile, desiredBitRate, "libmp3lame")
        End Sub

        Public Shared Sub EncodeToAac(inputProvider As IWaveProvider, outputFile As String, desiredBitRate As Integer)
            Encode(inputProvider, outputFile, desiredBitRate, "aac")
        End Sub

        Public Shared Sub EncodeToWma(inputProvider As IWaveProvider, outputFile As String, desiredBitRate As Integer)
            Encode(inputProvider, outputFile, desiredBitRate, "wmav2")
        End Sub

        ''' <summary>
        ''' Pipes the provider's PCM into ffmpeg, which writes outputFile (its container follows the
        ''' extension). Throws with ffmpeg's own message when it fails.
        ''' </summary>
        Private Shared Sub Encode(inputProvider As IWaveProvider, outputFile As String, bitRate As Integer, codec As String)
            Dim format As WaveFormat = inputProvider.WaveFormat
            ' 8-bit PCM WAV is unsigned; wider samples are signed little-endian.
            Dim sampleFormat As String = If(format.BitsPerSample = 8, "u8", "s" & format.BitsPerSample & "le")
            Dim startInfo As New ProcessStartInfo("ffmpeg", String.Format("-y -loglevel error -f {0} -ar {1} -ac {2} -i pipe:0 -c:a {3} -b:a {4} ""{5}""",
                sampleFormat, format.SampleRate, format.Channels, codec, bitRate, outputFile))
            startInfo.UseShellExecute = False
            startInfo.RedirectStandardInput = True
            startInfo.RedirectStandardError = True
            Using ffmpeg As Process = Process.Start(startInfo)
                Dim errors = ffmpeg.StandardError.ReadToEndAsync()
                Dim buffer(format.AverageBytesPerSecond - 1) As Byte
                Try
                    Dim count As Integer = inputProvider.Read(buffer, 0, buffer.Length)
                    While count > 0
                        ffmpeg.StandardInput.BaseStream.Write(buffer, 0, count)
                        count = inputProvider.Read(buffer, 0, buffer.Length)
                    End While
                    ffmpeg.StandardInput.Close()
                Catch ex As IO.IOException
                    ' ffmpeg quit before reading everything; its exit code and message tell why.
                End Try
                ffmpeg.WaitForExit()
                If ffmpeg.ExitCode <> 0 Then Throw New InvalidOperationException(errors.Result.Trim())
            End Using
        End Sub

    End Class

End Namespace
