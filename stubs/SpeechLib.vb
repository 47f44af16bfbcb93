' Stand-in for SpeechLib, the SAPI COM library (there is no COM here): only what Speech_Check calls.
' The voices are the ones that espeak-ng lists.
Imports System.Diagnostics

Namespace Global.SpeechLib

    Public Interface ISpeechObjectToken
        Function GetAttribute(ByVal AttributeName As String) As String
    End Interface

    Public Class SpVoice

        ' Each line of "espeak-ng --voices" after its header holds Pty, Language, Age/Gender,
        ' VoiceName and File. The filter strings are not used; Speech_Check passes them empty.
        Public Function GetVoices(ByVal RequiredAttributes As String, ByVal OptionalAttributes As String) As List(Of ISpeechObjectToken)
            Dim voices As New List(Of ISpeechObjectToken)
            Dim startInfo As New ProcessStartInfo("espeak-ng", "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using espeak As Process = Process.Start(startInfo)
                espeak.StandardOutput.ReadLine()
                Do
                    Dim line As String = espeak.StandardOutput.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim columns() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If columns.Length >= 4 Then voices.Add(New VoiceToken With {.Name = columns(3), .Language = columns(1)})
                Loop
                espeak.WaitForExit()
            End Using
            Return voices
        End Function
    End Class

    Friend Class VoiceToken
        Implements ISpeechObjectToken

        Public Name As String
        Public Language As String

        Public Function GetAttribute(ByVal AttributeName As String) As String Implements ISpeechObjectToken.GetAttribute
            Select Case AttributeName
                Case "Name"
                    Return Name
                Case "Language"
                    Return Language
            End Select
            Return ""
        End Function
    End Class
End Namespace
