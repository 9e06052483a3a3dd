''' <summary>
''' Wraps a text-to-speech voice created with rate 0 and volume 90; enabled is set only if creation
''' succeeds, and otherwise the voice is Nothing. doSpeak passes the text to the voice and can wait
''' until it finishes. Any exception, including the one thrown when the voice is Nothing, is caught
''' and ignored.
''' </summary>
Public Class Speaker
    Protected theVoice As SpeechLib.ISpVoice
    Protected enabled As Boolean = False

    Public Sub New()
        Try
            theVoice = New SpeechLib.SpVoice
            theVoice.SetRate(0)
            theVoice.SetVolume(UShort.Parse("90"))
            enabled = True
        Catch ex As Exception
            theVoice = Nothing
        End Try
    End Sub

    Public ReadOnly Property Voice() As SpeechLib.ISpVoice
        Get
            Return theVoice
        End Get
    End Property

    Public Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        Try
            theVoice.Speak(text, UInteger.Parse("1"), UInteger.Parse("0"))
            If waitFor Then
                theVoice.WaitUntilDone(UInteger.MaxValue)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
