Imports PetriNet.PNEngine

Public Class TestForm
    Inherits System.Windows.Forms.Form
    Implements PNEngineListener

    ' Petrinetz-Engine
    Public engine As New PNEngine()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend statusBarProgress As StatusProgressBar = Nothing
    Friend statusAudioBarProgress As StatusProgressBar = Nothing

    Private Sub TestForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Indexes 0 and 2 are the two owner-drawn status bar panels; index 1 is the text panel
        ' written by EngineRecognizeBufferChanged.
        statusBarProgress = New StatusProgressBar(ProgressBarProgram, StatusBar1, 0, 0)
        statusAudioBarProgress = New StatusProgressBar(ProgressBarAudio, StatusBar1, 2, 0)

        engine.addEngineListener(Me)
    End Sub

    ReadOnly Property progressBar() As ProgressBar
        Get
            Return ProgressBarProgram
        End Get
    End Property

    ReadOnly Property audioLevelBar() As ProgressBar
        Get
            Return ProgressBarAudio
        End Get
    End Property

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        ' Der File-Open-Dialog darf nicht geöffnet werden, wenn die Engine das Netz ausführt.
        If engine.isExecuting Then
            Exit Sub
        End If

        ' A new dialog is created on every click, replacing the instance created by the designer.
        OpenFileDialog_PetriNetz = New System.Windows.Forms.OpenFileDialog()

        With OpenFileDialog_PetriNetz
            .Title = "Petri-Netz öffnen"
            .Filter = "Petri-Netz (*.ped)|*.ped|Alle Dateien (*.*)|*.*"
            .FilterIndex = 1
            .ValidateNames = True
        End With

        Dim dlgRet As DialogResult
        dlgRet = OpenFileDialog_PetriNetz.ShowDialog(Me)

        If dlgRet = DialogResult.OK Then
            Try
                ' The old net is cleared before loading, so if loading fails the error is shown
                ' and LabelFileName is emptied.
                engine.clear()              ' Bisheriges Netz löschen.
                engine.loadFromFile(OpenFileDialog_PetriNetz.FileName)      ' Netz neu laden.
                LabelFileName.Text = OpenFileDialog_PetriNetz.FileName      ' Dateinamen ausgeben.
            Catch exc As System.Exception
                Console.Out.WriteLine(exc.ToString)
                LabelFileName.Text = ""
                MessageBox.Show(Me, exc.Message, "Petri-Netz öffnen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' All four markers are written on every run, so a cleared box resets its marker to 0. A
    ''' checked box gives 1.
    ''' </summary>
    Sub setzeMarken()
        If (CheckBoxGewicht.Checked) Then
            engine.Marken("gewicht") = 1
        Else
            engine.Marken("gewicht") = 0
        End If

        If (CheckBoxAbstand.Checked) Then
            engine.Marken("abstand") = 1
        Else
            engine.Marken("abstand") = 0
        End If

        If (CheckBoxGewichtAbstand.Checked) Then
            engine.Marken("gewicht_abstand") = 1
        Else
            engine.Marken("gewicht_abstand") = 0
        End If

        If (CheckBoxProdukte.Checked) Then
            engine.Marken("produkte") = 1
        Else
            engine.Marken("produkte") = 0
        End If
    End Sub

    Private Sub ButtonRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRun.Click
        If Not engine.isExecuting Then
            ' Abort is only set True by the Abort button, so it is cleared here to keep an earlier
            ' abort from carrying into this run.
            engine.Abort = False
            engine.LogTrace = False
            engine.MaxSteps = 100000
            engine.initialize()     ' Netz initialisieren.

            ' Start markers are set after initialize and before the evaluation below, because that
            ' evaluation decides from them which transitions are ready to fire.
            setzeMarken()

            engine.evalFeuerbereiteTransitionen()   ' Evalierung, welche Transitionen schaltbereit sind (aufgrund der gesetzen Startmarken)
            engine.doExecute()      ' Netz ausführen.
        End If
    End Sub

    ' <Event: Der Audio-Level soll ausgegeben werden>
    Sub EngineAudioLevel(ByVal sender As PNEngine, ByVal AudioLevel As Integer) Implements PNEngineListener.EngineAudioLevel
        ' ProgressBar.Value throws if the level is outside Minimum to Maximum, which default to 0
        ' to 100.
        audioLevelBar.Value = AudioLevel
    End Sub

    ' <Event: Logging eines Transitionsschrittes soll erfolgen (LogTrace) - NACH dem Schritt>
    Sub EngineLogTraceAfterStep(ByVal sender As PNEngine, ByVal transition As PNTransition) Implements PNEngineListener.EngineLogTraceAfterStep
    End Sub

    ' <Event: Logging eines Transitionsschrittes soll erfolgen (LogTrace) - VOR dem Schritt>
    Sub EngineLogTraceBeforeStep(ByVal sender As PNEngine, ByVal transition As PNTransition) Implements PNEngineListener.EngineLogTraceBeforeStep
    End Sub

    ' <Event: Der Erkennungsbuffer hat sich geändert>
    Sub EngineRecognizeBufferChanged(ByVal sender As PNEngine, ByVal buffer As String) Implements PNEngineListener.EngineRecognizeBufferChanged
        StatusBarPanel2.Text = "Erkennungsbuffer: [" & buffer & "]"
    End Sub

    ' <Event: Der Sprachbuffer hat sich geändert>
    Sub EngineSpeakBufferChanged(ByVal sender As PNEngine, ByVal buffer As String) Implements PNEngineListener.EngineSpeakBufferChanged
    End Sub

    ' <Event: Die Engine wird gestartet.>
    Sub EngineStart(ByVal sender As PNEngine) Implements PNEngineListener.EngineStart
    End Sub

    ' <Event: Ein Schritt wurde vollendet.>
    Sub EngineStep(ByVal sender As PNEngine, ByVal stepNr As Long) Implements PNEngineListener.EngineStep
    End Sub

    ' <Event: Die Engine bleibt stehen.>
    Sub EngineStop(ByVal sender As PNEngine) Implements PNEngineListener.EngineStop
        Beep()
        ' Only the values 0 and 1 change a checkbox; any other count leaves it as it was.
        If engine.Marken("gleichgewicht") = 0 Then
            CheckBoxGleichgewicht.Checked = False
        ElseIf engine.Marken("gleichgewicht") = 1 Then
            CheckBoxGleichgewicht.Checked = True
        End If

        If engine.Marken("ungleichgewicht") = 0 Then
            CheckBoxUngleichgewicht.Checked = False
        ElseIf engine.Marken("ungleichgewicht") = 1 Then
            CheckBoxUngleichgewicht.Checked = True
        End If
    End Sub

    ' <Event: Die Engine wird abgebrochen.>
    Sub EngineAbort(ByVal sender As PNEngine) Implements PNEngineListener.EngineAbort
        Beep()
    End Sub

    ' <Event: Eine Transition schaltet. (beendet) (PNEngineListener-Interface)>
    Sub EngineTransitionFiredEnd(ByVal sender As PNEngine, ByVal transition As PNTransition, Optional ByVal data As Object = Nothing) Implements PNEngineListener.EngineTransitionFiredEnd
        ' Demo-Aktionen beim Schalten von Transitionen.
        Select Case transition.ID
            ' These IDs must match the transition IDs in the net file, and other IDs are ignored.
            ' Image 1 shows the lamp on and image 0 shows it off.
            Case "lampe1an"
                Lamp1.ImageIndex = 1
                ' Refresh repaints at once instead of waiting for the message loop.
                Refresh()                   ' Neuen Text darstellen.
            Case "lampe1aus"
                Lamp1.ImageIndex = 0
                Refresh()                   ' Neuen Text darstellen.
            Case "lampe2an"
                Lamp2.ImageIndex = 1
                Refresh()                   ' Neuen Text darstellen.
            Case "lampe2aus"
                Lamp2.ImageIndex = 0
                Refresh()                   ' Neuen Text darstellen.
        End Select
    End Sub

    ' <Event: Eine Transition schaltet. (gestartet) (PNEngineListener-Interface)>
    Sub EngineTransitionFiredStart(ByVal sender As PNEngine, ByVal transition As PNTransition, Optional ByVal data As Object = Nothing) Implements PNEngineListener.EngineTransitionFiredStart
        ' kein Code notwendig.
    End Sub

    ' <Event: Der Fortschrittsbalken soll verändert werden.>
    Sub EngineProgressBar(ByVal sender As PNEngine, ByVal value As Integer) Implements PNEngineListener.EngineProgressBar
        ' Same range rule as the audio bar: the value must lie within the bar's Minimum and
        ' Maximum.
        progressBar.Value = value
    End Sub

    Private Sub ButtonInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInit.Click
        If Not engine.isExecuting Then
            engine.initialize()     ' Netz initialisieren.
        End If
    End Sub

    Private Sub ButtonAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbort.Click
        ' This only sets the flag, and nothing happens when no run is active.
        If (engine.isExecuting) Then
            engine.Abort = True
        End If
    End Sub

    Private Sub StatusBar1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBar1.Resize
        ' Both fields stay Nothing until the form loads, and the status bar can be resized while
        ' InitializeComponent runs in the constructor, so both checks are needed.
        If (Not statusBarProgress Is Nothing) Then statusBarProgress.Resize()
        If (Not statusAudioBarProgress Is Nothing) Then statusAudioBarProgress.Resize()
    End Sub
End Class
