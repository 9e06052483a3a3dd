''' <summary>
''' Wraps a shared speech recognition context for the main form. The constructor creates the context
''' and subscribes to all recognition events; if that throws, the error is written to the console,
''' RecoContext is left Nothing and enabled stays False. Audio level events go to the main form's
''' progress display with a maximum of 100. Each recognized phrase is appended after a space to the
''' RecognizeBuffer of the active MDI child's manager, but only when that child is a PEDForm. The
''' buffer is then trimmed, so the first phrase has no leading space.
''' </summary>
Public Class Listener
    Public WithEvents RecoContext As SpeechLib.SpSharedRecoContext
    Public Grammar As SpeechLib.ISpeechRecoGrammar
    Private _main As mainForm = Nothing
    Public enabled As Boolean = False

    Public Property mainApp() As mainForm
        Set(ByVal value As mainForm)
            _main = value
        End Set

        Get
            Return _main
        End Get
    End Property

    Public Sub New(ByVal main As mainForm)
        Try
            mainApp = main
            RecoContext = New SpeechLib.SpSharedRecoContext
            RecoContext.EventInterests = SpeechLib.SpeechRecoEvents.SREAllEvents
            enabled = True
        Catch ex As Exception
            Console.Out.WriteLine(ex.ToString())
            RecoContext = Nothing
        End Try
    End Sub

    Private Sub RecoContext_AudioLevel(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal AudioLevel As Integer) Handles RecoContext.AudioLevel
        mainApp.pushAudioProgress(AudioLevel, 100)
    End Sub

    Private Sub RecoContext_Recognition(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal RecognitionType As SpeechLib.SpeechRecognitionType, ByVal Result As SpeechLib.ISpeechRecoResult) Handles RecoContext.Recognition
        Dim recognized As String = Result.PhraseInfo.GetText(0, -1, True)

        Dim tmpForm As System.Windows.Forms.Form = mainApp.ActiveMdiChild
        If TypeOf (tmpForm) Is Regelungstechnik.PEDForm Then
            Dim tmp As PEDForm = CType(tmpForm, PEDForm)
            With tmp.Manager
                .RecognizeBuffer = .RecognizeBuffer + " " + recognized
            End With
            tmp.Manager.RecognizeBuffer = tmp.Manager.RecognizeBuffer.Trim()
        End If
    End Sub
End Class
