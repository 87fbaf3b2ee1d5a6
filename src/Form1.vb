' Lets the user compress an MP4 by choosing an input file and an output file, then runs the
' external ffmpeg.exe on a BackgroundWorker to re-encode the video as H.264 with AAC audio.
' ButtonStart_Click stores the two paths in the filei and fileo fields, which DoWork and finale
' read later. DoWork first runs ffmpeg once to read the total duration, then runs the encode and
' turns each "time=" line on ffmpeg's error stream into a percentage. ProgressChanged and
' RunWorkerCompleted update the UI, and finale shows the output size only after a run that was
' neither cancelled nor failed. ButtonCancel requests cancellation, which the worker acts on
' between read lines through KillFFmpeg.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Form1
    ''' <summary>
    ''' Holds the running encoder so KillFFmpeg can reach it; DoWork sets it, and DoWork's Finally
    ''' block disposes it and resets it to Nothing.
    ''' </summary>
    Private ffmpegProcess As Process = Nothing

    ''' <summary>
    ''' Input and output paths chosen in the dialogs; an empty string means the user dismissed a
    ''' dialog.
    ''' </summary>
    Private filei As String
    Private fileo As String

    Private Sub ButtonStart_Click(sender As Object, e As EventArgs) Handles ButtonStart.Click

        ' Clearing both first makes a dismissed dialog read as empty, so a path left over from an
        ' earlier run is not reused.
        filei = ""
        fileo = ""
        APRI()
        If filei = "" Then
            MessageBox.Show("File non valido! operazione ANNULLATA!")
            Return
        End If
        Salva()
        If fileo = "" Then
            MessageBox.Show("File non valido! operazione ANNULLATA!")
            Return
        End If
        ' Rejecting identical paths keeps ffmpeg, which is given -y, from writing over the file it
        ' is reading.
        If (filei = fileo) Then
            MessageBox.Show("File non validi perchè coincidenti! operazione ANNULLATA!")
            Return
        End If

        ' Disabling Start while the worker runs prevents a second RunWorkerAsync call while the
        ' worker is busy; RunWorkerCompleted re-enables it.
        ButtonStart.Enabled = False
        ButtonCancel.Enabled = True
        ProgressBar1.Value = 0

        ' These flags must be set before RunWorkerAsync, because ReportProgress and CancelAsync
        ' throw InvalidOperationException without them.
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub APRI()
        Using openDialog = New OpenFileDialog()
            openDialog.Title = "Seleziona VIDEO MP4"
            openDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            openDialog.Filter = "File Video (*.mp4)|*.mp4"
            openDialog.FilterIndex = 1
            openDialog.RestoreDirectory = True

            If openDialog.ShowDialog() = DialogResult.OK Then
                filei = openDialog.FileName
                Dim info As New IO.FileInfo(filei)
                Dim dimbyte As Double = info.Length
                ' Converts bytes to mebibytes, for example 5,242,880 / 1024 / 1024 = 5, shown as
                ' "5 MB".
                Dim dimmb As Double = dimbyte / 1024 / 1024
                Label4.Text = Math.Round(dimmb, 2) & " MB"
            End If
        End Using
    End Sub

    Private Sub Salva()
        Using saveDialog As New SaveFileDialog()
            saveDialog.Title = "Salva mp4 compresso"
            saveDialog.Filter = "File video (*mp4)|*.mp4"
            saveDialog.FilterIndex = 1
            saveDialog.RestoreDirectory = True

            If (saveDialog.ShowDialog() = DialogResult.OK) Then
                Try

                    fileo = saveDialog.FileName
                Catch ex As Exception
                    MessageBox.Show("Errore durante il salvataggio: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub finale()
        ' Called only after a successful encode, when the output file should exist;
        ' FileInfo.Length throws if the file is absent.
        Dim infofin As New IO.FileInfo(fileo)
        Dim dimbytecom As Double = infofin.Length
        Dim dimmbcom As Double = dimbytecom / 1024 / 1024
        Label5.Text = Math.Round(dimmbcom, 2) & " MB"
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)

        ' Configura il percorso di ffmpeg
        Dim ffmpegPath As String = "ffmpeg.exe"

        ' Specifica il file da comprimere e il file di output
        Dim inputFile As String = filei
        Dim outputFile As String = fileo

        ' Ottieni la durata totale dell'input
        Dim totalDuration As TimeSpan = GetVideoDuration(ffmpegPath, inputFile)
        ' A zero duration means the probe matched no Duration line; with the 1-second fallback,
        ' any reported time of one second or more is capped at 100%.
        If totalDuration.TotalSeconds = 0 Then
            totalDuration = TimeSpan.FromSeconds(1) ' Evita divisioni per zero
        End If

        ' Comando FFmpeg per comprimere un video
        Dim ffmpegArguments As String = $"-i ""{inputFile}"" -vcodec libx264 -crf 30 -acodec aac -y ""{outputFile}"""

        ' Configura il processo FFmpeg
        Dim ffmpegStartInfo As New ProcessStartInfo() With {
            .FileName = ffmpegPath,
            .Arguments = ffmpegArguments,
            .UseShellExecute = False,
            .CreateNoWindow = True,
            .RedirectStandardError = True,
            .RedirectStandardInput = True
        }

        ffmpegProcess = New Process With {.StartInfo = ffmpegStartInfo}

        Try
            ' Avvia il processo FFmpeg
            ffmpegProcess.Start()

            ' Leggi l'output di FFmpeg
            Using reader As StreamReader = ffmpegProcess.StandardError
                ' EndOfStream blocks until ffmpeg writes more output or closes stderr, so a cancel
                ' request is noticed only when the next line arrives.
                While Not reader.EndOfStream

                    ' Controlla se l'operazione è stata annullata
                    If worker.CancellationPending Then
                        KillFFmpeg()
                        ' Setting e.Cancel makes RunWorkerCompleted see e.Cancelled, and the early
                        ' Return still runs the Finally block that disposes the process.
                        e.Cancel = True
                        Return
                    End If

                    Dim line As String = reader.ReadLine()
                    If line.Contains("time=") Then
                        ' Estrai il tempo corrente dal log di FFmpeg
                        Dim timeMatch As Match = Regex.Match(line, "time=(\d{2}):(\d{2}):(\d{2})\.(\d{2})")
                        If timeMatch.Success Then
                            Dim hours As Integer = Integer.Parse(timeMatch.Groups(1).Value)
                            Dim minutes As Integer = Integer.Parse(timeMatch.Groups(2).Value)
                            Dim seconds As Integer = Integer.Parse(timeMatch.Groups(3).Value)
                            Dim currentTime As TimeSpan = New TimeSpan(0, hours, minutes, seconds)

                            ' Calcola la percentuale di progresso
                            Dim progress As Integer = CInt((currentTime.TotalSeconds / totalDuration.TotalSeconds) * 100)
                            ' For a 360-second video, 90 s gives CInt(0.25 * 100) = 25; the cap
                            ' holds the value at 100 when the current time passes the probed
                            ' duration.
                            If progress > 100 Then progress = 100

                            ' Aggiorna la progress bar
                            worker.ReportProgress(progress)
                        End If
                    End If
                End While
            End Using

            ' Aspetta la fine del processo
            ffmpegProcess.WaitForExit()
            ' An encoder that fails, on an unreadable input for example, writes no output for finale.
            If ffmpegProcess.ExitCode <> 0 Then
                Throw New Exception("ffmpeg è terminato con il codice " & ffmpegProcess.ExitCode)
            End If
        Catch ex As Exception
            ' Thrown on, so RunWorkerCompleted shows it in its e.Error branch and skips finale.
            Throw New Exception("Errore durante la compressione: " & ex.Message, ex)
        Finally
            ' Assicurati che il processo sia terminato correttamente
            If ffmpegProcess IsNot Nothing Then
                ' Resetting the field to Nothing makes any later KillFFmpeg call do nothing.
                ffmpegProcess.Dispose()
                ffmpegProcess = Nothing
            End If
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Aggiorna la progress bar
        ProgressBar1.Value = e.ProgressPercentage
        ' The worker raises ProgressChanged on the thread that started it, here the form's thread,
        ' so the controls can be set directly.
        Label1.Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ButtonStart.Enabled = True
        ButtonCancel.Enabled = False
        ' Cancellation is checked before errors; only a run with neither reaches the success
        ' branch.
        If e.Cancelled Then
            ProgressBar1.Value = 0
            MessageBox.Show("Compressione annullata dall'utente.", "Annullato", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf e.Error IsNot Nothing Then
            MessageBox.Show("Si è verificato un errore: " & e.Error.Message)
        Else
            ProgressBar1.Value = 100
            MessageBox.Show("Compressione completata con successo!", "Successo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Runs after the message box is dismissed, so the output size appears only then.
            finale()
        End If
    End Sub

    Private Sub KillFFmpeg()
        Try
            ' The HasExited guard skips processes that are already finished; the Catch swallows
            ' failures such as writing to a closed stdin pipe.
            If ffmpegProcess IsNot Nothing AndAlso Not ffmpegProcess.HasExited Then
                ' Invia il carattere "q" a stdin per terminare elegantemente
                ffmpegProcess.StandardInput.WriteLine("q")
                ' Gives ffmpeg 1000 ms to stop after "q" before the process is killed.
                If Not ffmpegProcess.WaitForExit(1000) Then
                    ' Se il processo non termina in 1 secondo, uccidilo forzatamente
                    ffmpegProcess.Kill()
                End If
            End If
        Catch ex As Exception
            ' Ignora eventuali eccezioni relative all'uccisione del processo
        End Try
    End Sub

    ' Funzione per ottenere la durata totale dell'input
    Private Function GetVideoDuration(ffmpegPath As String, filePath As String) As TimeSpan
        ' Stays Zero when no Duration line matches, and DoWork then substitutes 1 second.
        Dim duration As TimeSpan = TimeSpan.Zero

        ' Only the -i option is passed, with no output file, so this run is used just for the
        ' input information it prints on stderr; its exit code is not checked.
        Dim startInfo As New ProcessStartInfo() With {
            .FileName = ffmpegPath,
            .Arguments = $"-i ""{filePath}""",
            .UseShellExecute = False,
            .CreateNoWindow = True,
            .RedirectStandardError = True
        }

        Using proc = Process.Start(startInfo)
            ' Reading all of stderr before WaitForExit keeps the child from blocking on a full
            ' pipe buffer while this thread waits.
            Dim output As String = proc.StandardError.ReadToEnd()
            proc.WaitForExit()

            ' Trova la durata nel log di ffmpeg
            Dim durationMatch As Match = Regex.Match(output, "Duration:\s(\d{2}):(\d{2}):(\d{2})\.(\d{2})")
            ' For example, "Duration: 00:02:05.40" yields 125 seconds, with the hundredths
            ' dropped.
            If durationMatch.Success Then
                Dim hours As Integer = Integer.Parse(durationMatch.Groups(1).Value)
                Dim minutes As Integer = Integer.Parse(durationMatch.Groups(2).Value)
                Dim seconds As Integer = Integer.Parse(durationMatch.Groups(3).Value)
                duration = New TimeSpan(0, hours, minutes, seconds)
            End If
        End Using

        Return duration
    End Function

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        If BackgroundWorker1.IsBusy Then
            ' CancelAsync only sets CancellationPending; DoWork must notice the flag and stop
            ' ffmpeg itself.
            BackgroundWorker1.CancelAsync()
        End If
    End Sub

End Class
