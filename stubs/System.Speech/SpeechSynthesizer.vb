' Stand-in for System.Speech.Synthesis.SpeechSynthesizer, which Mono does not have: instead of
' speaking, Speak writes the text as one line to standard output. Used only when building off Windows.
Namespace System.Speech.Synthesis
    Public Class SpeechSynthesizer
        Public Sub Speak(textToSpeak As String)
            Console.WriteLine(textToSpeak)
        End Sub
    End Class
End Namespace
