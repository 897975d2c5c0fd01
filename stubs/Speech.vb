' Stand-in for System.Speech.Synthesis (not in Mono): writes what would be spoken to the console.
Namespace System.Speech.Synthesis

    Public Enum VoiceGender
        Female
    End Enum

    Public Class SpeechSynthesizer
        Implements IDisposable

        Public Property Rate As Integer
        Public Property Volume As Integer = 100
        Private gender As VoiceGender

        Public Sub SelectVoiceByHints(ByVal gender As VoiceGender)
            Me.gender = gender
        End Sub

        Public Event SpeakCompleted As EventHandler

        Public Sub SpeakAsync(ByVal textToSpeak As String)
            Console.WriteLine("[speech {0} rate={1} volume={2}] {3}", gender, Rate, Volume, textToSpeak)
            RaiseEvent SpeakCompleted(Me, EventArgs.Empty)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
