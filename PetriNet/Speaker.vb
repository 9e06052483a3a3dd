Imports SpeechLib

Public Class Speaker
    Protected theVoice As ISpVoice
    Protected enabled As Boolean = False

    ''' <summary>
    ''' Any failure creating the voice is swallowed; enabled then stays False and Voice returns
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Try
            theVoice = New SpVoiceClass()
            theVoice.SetRate(0)
            theVoice.SetVolume(CUShort("90"))
            ' Set last, so a failure in SetRate or SetVolume also leaves the speaker disabled.
            enabled = True
        Catch ex As Exception
            theVoice = Nothing
        End Try
    End Sub

    Public ReadOnly Property Voice() As ISpVoice
        Get
            Return theVoice
        End Get
    End Property

    Public Overloads Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        ' Without a voice, every call is silently ignored.
        If Not enabled Then Return
        theVoice.Speak(text, CUInt("0"), CUInt("1"))
        If waitFor Then
            ' With waitFor, the caller blocks until speech ends, using the largest timeout
            ' UInteger allows; otherwise doSpeak returns at once.
            theVoice.WaitUntilDone(UInteger.MaxValue)
        End If
    End Sub

End Class
