' Stand-in for System.Speech.Synthesis.SpeechSynthesizer (Mono has no System.Speech): only the
' members that modMain calls. Speak hands the text to espeak-ng with its Japanese voice and also
' writes it to standard output, so a run without sound can be followed.
Imports System.Diagnostics
Imports System.IO

Namespace Global.System.Speech.Synthesis

    Public Class SpeechSynthesizer
        Implements IDisposable

        Private waveFile As String

        Public Sub SetOutputToWaveFile(ByVal path As String)
            waveFile = path
        End Sub

        ' With a wave file set, espeak-ng writes a temporary WAV that is copied through .NET file
        ' IO, so that MONO_IOMAP maps the path as it does for SoundPlayer. Without one it speaks
        ' to the speaker.
        Public Sub Speak(ByVal textToSpeak As String)
            Console.WriteLine(textToSpeak)
            Dim textFile As String = Path.GetTempFileName()
            Dim tempWave As String = textFile & ".wav"
            File.WriteAllText(textFile, textToSpeak)
            Dim args As String = "-v ja -b 1 -f """ & textFile & """"
            If waveFile IsNot Nothing Then args &= " -w """ & tempWave & """"
            Try
                Using espeak As Process = Process.Start(New ProcessStartInfo("espeak-ng", args) With {.UseShellExecute = False})
                    espeak.WaitForExit()
                    If espeak.ExitCode <> 0 Then Throw New InvalidOperationException("espeak-ng failed: " & espeak.ExitCode)
                End Using
                If waveFile IsNot Nothing Then File.WriteAllBytes(waveFile, File.ReadAllBytes(tempWave))
            Finally
                File.Delete(textFile)
                File.Delete(tempWave)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
