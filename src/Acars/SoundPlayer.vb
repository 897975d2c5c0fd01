Option Compare Text

Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Speech.Synthesis
Imports ProSimUtils

Namespace Acars
Module SoundPlayer
    Private CNST As String = "SOUND"
    Public ChimeFilePath As String = Application.StartupPath & "/sounds/hilochime.wav"

    ''' <summary>
    ''' This Sub says the string
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="gender">voice gender</param>
    Public Sub Say(ByVal str As String, ByVal gender As VoiceGender)
        Try
            Dim voice As SpeechSynthesizer = New SpeechSynthesizer
            voice.Rate = -3
            voice.SelectVoiceByHints(gender)
            voice.Volume = 100
            AddHandler voice.SpeakCompleted, Sub(s, e) voice.Dispose()
            voice.SpeakAsync(str)
        Catch ex As Exception
            handleException(ex, CNST, "say: ")
        End Try
    End Sub

    ''' <summary>
    ''' Plays a specific sound file
    ''' </summary>
    ''' <param name="filePath"></param>
    Public Sub PlayFile(ByVal filePath As String)
        Try
            My.Computer.Audio.Play(filePath, AudioPlayMode.Background)
        Catch ex As Exception
            handleException(ex, CNST, "playFile: unable to play sound file(" & filePath & ") ->")
        End Try
    End Sub

    ''' <summary>
    ''' Plays the ATIS Sound
    ''' </summary>
    ''' <param name="input"></param>
    ''' <param name="gender">0-male 1-female</param>
    Public Sub PlayAtis(ByVal input As String, ByVal gender As Integer)
        Dim fullPath As String
        Dim arr() As String
        Dim strPath As String = Application.StartupPath & "/sounds/atis/"
        Dim str As String
        Try
            arr = input.Split(" ")
            For Each str In arr
                If Not str.ToLower = "" And Not str.ToLower = " " Then
                    fullPath = strPath & If(gender = 0, "male/", "female/") & str.ToLower & ".wav"
                    If fileExists(fullPath) Then
                        My.Computer.Audio.Play(fullPath, AudioPlayMode.WaitToComplete)
                    Else
                        mySYS.log.addlog("Soundfile(" & fullPath & ") doesn't exists!", clsLog.Level.WARN, CNST)
                    End If
                End If
            Next
        Catch ex As Exception
            handleException(ex, CNST, "playATIS: unable to play sound file ->")
        End Try
    End Sub

    ''' <summary>
    ''' This function requests a speech sound from the TTS service and saves it on the HDD
    ''' </summary>
    ''' <param name="words">String incl. whitespaces (Words to speak)</param>
    ''' <param name="gender">Male or Female</param>
    ''' <returns>true = request was successful</returns>
    Function DownloadTtsSpeech(ByVal words As String, ByVal url As String, ByVal gender As String) As Boolean
        Dim soundID As String = ""
        Using client = New WebClient()
            If gender.ToLower <> "male" Then
                gender = "female"
                soundID = "crystal"
            Else
                soundID = "mike"
            End If
            Dim reqParam As New Specialized.NameValueCollection()
            reqParam.Add("voice", soundID)
            reqParam.Add("txt", url)
            Dim responseArray As Byte() = client.UploadValues("http://204.178.9.51/tts/cgi-bin/nph-nvttsdemo", "POST", reqParam)
            Dim responseString As String = Encoding.UTF8.GetString(responseArray)
            Dim r As Match = Regex.Match(responseString, "/tts/speech\b(.*?).wav", RegexOptions.IgnoreCase)
            If (r.Success) Then
                Dim ressource As String = r.Groups.Item(0).Value
                client.DownloadFile("http://204.178.9.51" & ressource, Application.StartupPath & "/sounds/atis/" & gender & "/" & words.ToLower & ".wav")
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Sub PlayDefaultChime()
        Dim str As String = "dummystring"
        PlayChime(str)
    End Sub


End Module
End Namespace
