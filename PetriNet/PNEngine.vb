' Holds a Petri net's places, transitions, connections and text labels, both in ordered lists and
' in hash tables keyed by ID, and runs the net step by step on a Windows Forms timer. Each
' doExecute call picks one ready transition at random, fires it through fireTransition, rebuilds
' the ready list and re-arms the 1 ms engine timer. A speech-recognizer transition instead
' suspends execution and hands control to a second timer, which polls until its timeout passes or
' a slot can fire, then finishes the firing and calls resumeExecution. Speech text is expanded by
' preProcessSpeakingText, nets load from and save to XML, and registered engine listeners are told
' of every state change. doExecute reads the ready list before it ever recomputes it, so
' evalFeuerbereiteTransitionen must fill the list before the first run, or the engine stops at
' once.
Imports System.Xml
Imports System.Windows.Forms
Public Class PNEngine
    Implements TransitionListener
    ''' <summary>
    ''' Polls a waiting speech recognizer. createAll sets a 5000 ms interval, but fireTransition
    ''' sets 250 ms before each enable.
    ''' </summary>
    Friend WithEvents _recognizeTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Each Tick runs one doExecute. doExecute turns the timer off on entry and on again only after
    ''' a completed step, so steps never overlap.
    ''' </summary>
    Friend WithEvents _engineTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Each list keeps insertion order for iteration and saving, and its hash table gives lookup by
    ''' ID. add and remove update both together.
    ''' </summary>
    Protected _stellen As New ArrayList
    Protected _transitionen As New ArrayList
    Protected _verbindungen As New ArrayList
    Protected _beschriftungen As New ArrayList

    ''' <summary>
    ''' Hashtable.Add throws on a duplicate key, so adding a second element of the same kind with an
    ''' existing ID fails before the element reaches its list.
    ''' </summary>
    Protected _stellenHash As New Hashtable
    Protected _transitionenHash As New Hashtable
    Protected _verbindungenHash As New Hashtable
    Protected _beschriftungenHash As New Hashtable

    Protected _listenerSwitchOn As New ArrayList
    Protected _listenerSwitchOff As New ArrayList
    ''' <summary>
    ''' Receives transitions added with isDirty set. remove and clear take them out again.
    ''' </summary>
    Protected _dirtyTransitions As New ArrayList
    ''' <summary>
    ''' The transitions that can fire now. It is rebuilt by evalFeuerbereiteTransitionen and read by
    ''' doExecute and fireTransition(id).
    ''' </summary>
    Protected _feuerbereiteTransitionen As New ArrayList

    Protected _random As New Random
    ''' <summary>
    ''' Upper clamp used by the Marken, Limit and Gewicht setters.
    ''' </summary>
    Protected _maxMarkenProStelle As Integer = 1000
    ''' <summary>
    ''' Checked by both fireTransition overloads, by doExecute and by the recognize timer. clear and
    ''' initialize reset it to False.
    ''' </summary>
    Protected _abort As Boolean = False
    Protected _speakBuffer As String = ""
    Protected _recognizeBuffer As String = ""
    Protected _fileName As String = ""
    Protected _theVoice As Speaker = Nothing
    Protected _theEar As Listener = Nothing

    ''' <summary>
    ''' Nesting depth after which preProcessSpeakingText returns an overflow message instead of
    ''' expanding further.
    ''' </summary>
    Protected _maxRecursionLevel As Int32 = 1000
    Protected _logTrace As Boolean = True
    ''' <summary>
    ''' True while a recognizer transition waits for input. doExecute then returns without counting
    ''' the step.
    ''' </summary>
    Protected suspendExecution As Boolean = False

    ''' <summary>
    ''' Carries the firing recognizer, its connections, its timeout and its start time from
    ''' fireTransition to _recognizeTimer_Tick.
    ''' </summary>
    Protected recoState As New RecognizeState

    ''' <summary>
    ''' A counter of 0 makes doExecute treat the next call as a fresh start. A negative _maxSteps
    ''' disables the step limit.
    ''' </summary>
    Protected _stepCounter As Long = 0
    Protected _maxSteps As Long = 1000000
    ''' <summary>
    ''' When set, caught exceptions are written to the console.
    ''' </summary>
    Private _debug As Boolean = True


    '############################################ EventListener  ############################################
    Protected _engineListener As New ArrayList
    ''' <summary>
    ''' Captured at the end of loading and restored by initialize.
    ''' </summary>
    Protected _initialSnapShot As ArrayList
    '''                                              EngineTimer_Proc
    Protected _isExecuting As Boolean = False

    Private Sub _engineTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _engineTimer.Tick
        doExecute()
    End Sub

    Public Sub New()
        createAll()
    End Sub

    ''' <summary>
    ''' Creates the speaker and the listener (the listener is given this engine) and leaves both
    ''' timers disabled until a run starts.
    ''' </summary>
    Public Sub createAll()
        TheVoice = New Speaker
        TheEar = New Listener(Me)
        _engineTimer.Interval = 1
        _engineTimer.Enabled = False
        _recognizeTimer.Interval = 5000
        _recognizeTimer.Enabled = False
    End Sub

    Public ReadOnly Property isExecuting() As Boolean
        Get
            Return _isExecuting
        End Get
    End Property

    ''' <summary>
    ''' Setting the counter to 0 makes the next doExecute run doBeforeStart and raise the start
    ''' event again.
    ''' </summary>
    Public Sub resetStepCounter()
        StepCounter = 0
    End Sub
    Public Property StepCounter() As Long
        Get
            Return _stepCounter
        End Get
        Set(ByVal Value As Long)
            _stepCounter = Value
        End Set
    End Property

    Public Property MaxSteps() As Long
        Get
            Return _maxSteps
        End Get
        Set(ByVal Value As Long)
            _maxSteps = Value
        End Set
    End Property

    Public Property LogTrace() As Boolean
        Get
            Return _logTrace
        End Get
        Set(ByVal Value As Boolean)
            _logTrace = Value
        End Set
    End Property

    Public Property TheVoice() As Speaker
        Get
            Return _theVoice
        End Get
        Set(ByVal Value As Speaker)
            _theVoice = Value
        End Set
    End Property

    Public Property TheEar() As Listener
        Get
            Return _theEar
        End Get
        Set(ByVal Value As Listener)
            _theEar = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal Value As String)
            _fileName = Value
        End Set
    End Property

    Public Property RecognizeBuffer() As String
        Get
            Return _recognizeBuffer
        End Get
        Set(ByVal Value As String)
            ' Every assignment notifies listeners, even when the value does not change.
            _recognizeBuffer = Value
            fireEngineRecognizeBufferChangedEvent()
        End Set
    End Property

    Public Property SpeakBuffer() As String
        Get
            Return _speakBuffer
        End Get
        Set(ByVal Value As String)
            ' Every assignment notifies listeners. clearSpeakBuffer writes the field directly, so
            ' clearing that way raises no event.
            _speakBuffer = Value
            fireEngineSpeakBufferChangedEvent()
        End Set
    End Property

    Public Property MaxMarkenProStelle() As Integer
        Get
            Return _maxMarkenProStelle
        End Get
        Set(ByVal Value As Integer)
            _maxMarkenProStelle = Value
        End Set
    End Property

    Public Property Abort() As Boolean
        Get
            Return _abort
        End Get
        Set(ByVal Value As Boolean)
            _abort = Value
        End Set
    End Property

    Public ReadOnly Property FeuerbereiteTransitionen() As ArrayList
        Get
            Return _feuerbereiteTransitionen
        End Get
    End Property

    ''' <summary>
    ''' Empties all element collections and resets Abort and suspension. The ready list, step
    ''' counter, initial snapshot and engine listeners are kept.
    ''' </summary>
    Public Sub clear()
        _stellen.Clear()
        _transitionen.Clear()
        _verbindungen.Clear()
        _beschriftungen.Clear()
        _stellenHash.Clear()
        _transitionenHash.Clear()
        _verbindungenHash.Clear()
        _beschriftungenHash.Clear()
        _dirtyTransitions.Clear()
        _listenerSwitchOn.Clear()
        _listenerSwitchOff.Clear()
        Abort = False
        suspendExecution = False
    End Sub

    ''' <summary>
    ''' Puts token counts and limits back to the values captured when the net was loaded. The step
    ''' counter is not touched.
    ''' </summary>
    Public Sub initialize()
        If _initialSnapShot IsNot Nothing Then
            SnapShot = _initialSnapShot
        End If
        Abort = False
        suspendExecution = False
    End Sub

    ''' <summary>
    ''' The getter returns one PNEngineStruct per place, in list order, holding its ID, limit and
    ''' token count. The setter matches entries by ID, skips IDs with no place, and leaves places
    ''' absent from the list unchanged.
    ''' </summary>
    Public Property SnapShot() As ArrayList
        Get
            Dim ret As New ArrayList
            For idx As Int32 = 0 To _stellen.Count - 1
                Dim p As PNStelle = CType(_stellen.Item(idx), PNStelle)
                Dim e As New PNEngineStruct
                With e
                    .id = p.ID
                    .limit = p.Limit
                    .marken = p.Marken
                End With
                ret.Add(e)

            Next
            Return ret
        End Get
        Set(ByVal Value As ArrayList)
            For idx As Int32 = 0 To Value.Count - 1
                Dim e As PNEngineStruct = CType(Value.Item(idx), PNEngineStruct)
                Dim p As PNStelle = CType(getStelle(e.id), PNStelle)
                If p IsNot Nothing Then
                    ' The values are written straight to the place, so the clamping in the Marken
                    ' and Limit properties does not apply here.
                    p.Limit = e.limit
                    p.Marken = e.marken
                End If
            Next
        End Set

    End Property

    ''' <summary>
    ''' Default property. The getter returns -1 for an unknown ID. The setter ignores unknown IDs
    ''' and clamps to 0..MaxMarkenProStelle: with the default 1000, setting 1500 stores 1000 and
    ''' setting -3 stores 0.
    ''' </summary>
    Default Public Property Marken(ByVal id As String) As Integer
        Get
            Dim s As PNStelle = CType(getStelle(id), PNStelle)
            If s Is Nothing Then
                Return -1
            Else
                Return s.Marken
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim s As PNStelle = CType(getStelle(id), PNStelle)
            If s Is Nothing Then
                Return
            ElseIf Value < 0 Then
                s.Marken = 0
            ElseIf Value > MaxMarkenProStelle Then
                s.Marken = MaxMarkenProStelle
            Else
                s.Marken = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same lookup and clamping as Marken, applied to the place's capacity.
    ''' </summary>
    Public Property Limit(ByVal id As String) As Integer
        Get
            Dim s As PNStelle = CType(getStelle(id), PNStelle)
            If s Is Nothing Then
                Return -1
            Else
                Return s.Limit
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim s As PNStelle = CType(getStelle(id), PNStelle)
            If s Is Nothing Then
                Return
            ElseIf Value < 0 Then
                s.Limit = 0
            ElseIf Value > MaxMarkenProStelle Then
                s.Limit = MaxMarkenProStelle
            Else
                s.Limit = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Clamps the weight to 1..MaxMarkenProStelle, so setting 0 stores 1. The getter returns -1 for
    ''' an unknown ID.
    ''' </summary>
    Public Property Gewicht(ByVal id As String) As Integer
        Get
            Dim v As PNVerbindung = CType(getVerbindung(id), PNVerbindung)
            If v Is Nothing Then
                Return -1
            Else
                Return v.Gewicht
            End If
        End Get

        Set(ByVal Value As Integer)
            Dim v As PNVerbindung = CType(getVerbindung(id), PNVerbindung)
            If v Is Nothing Then
                Return
            ElseIf Value < 1 Then
                v.Gewicht = 1
            ElseIf Value > MaxMarkenProStelle Then
                v.Gewicht = MaxMarkenProStelle
            Else
                v.Gewicht = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' An unknown ID reads as Normal, so a caller cannot tell a missing connection from a normal
    ''' one by this value.
    ''' </summary>
    Public Property Typ(ByVal id As String) As PNVerbindungsTyp
        Get
            Dim v As PNVerbindung = CType(getVerbindung(id), PNVerbindung)
            If v Is Nothing Then
                Return PNVerbindungsTyp.Normal
            Else
                Return v.Typ
            End If
        End Get
        Set(ByVal Value As PNVerbindungsTyp)
            Dim v As PNVerbindung = CType(getVerbindung(id), PNVerbindung)
            If v Is Nothing Then
                Return
            Else
                v.Typ = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for an unknown ID and for a transition that is not a recognizer.
    ''' </summary>
    Public ReadOnly Property SlotList(ByVal id As String) As ArrayList
        Get
            Dim p As PNSpracherkenner
            Dim t As PNTransition = getTransition(id)
            If t Is Nothing OrElse Not TypeOf t Is PNSpracherkenner Then
                Return Nothing
            Else
                p = CType(t, PNSpracherkenner)
                Return p.SlotList
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string for an unknown ID. Setting an unknown ID does nothing.
    ''' </summary>
    Public Property Beschriftung(ByVal id As String) As String
        Get
            Dim p As PNBeschreibung = getBeschriftung(id)
            If p Is Nothing Then
                Return ""
            Else
                Return p.Text
            End If
        End Get
        Set(ByVal Value As String)
            Dim p As PNBeschreibung = getBeschriftung(id)
            If p Is Nothing Then
                Return
            Else
                p.Text = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hashtable returns Nothing for a missing key, so each of these lookups yields Nothing for an
    ''' unknown ID.
    ''' </summary>
    Public Function getStelle(ByVal id As String) As PNStelle
        Return CType(_stellenHash.Item(id), PNStelle)
    End Function
    Public Function getTransition(ByVal id As String) As PNTransition
        Return CType(_transitionenHash.Item(id), PNTransition)
    End Function
    Public Function getVerbindung(ByVal id As String) As PNVerbindung
        Return CType(_verbindungenHash.Item(id), PNVerbindung)
    End Function
    Public Function getBeschriftung(ByVal id As String) As PNBeschreibung
        Return CType(_beschriftungenHash.Item(id), PNBeschreibung)
    End Function
    ''' <summary>
    ''' The kinds are kept in separate tables, so one ID may exist in several of them. The search
    ''' order (place, transition, connection, label) decides which one wins.
    ''' </summary>
    Public Function getElement(ByVal id As String) As PNElement
        Dim ret As PNElement
        ret = getStelle(id)
        If ret IsNot Nothing Then Return ret
        ret = getTransition(id)
        If ret IsNot Nothing Then Return ret
        ret = getVerbindung(id)
        If ret IsNot Nothing Then Return ret
        ret = getBeschriftung(id)
        If ret IsNot Nothing Then Return ret
        Return Nothing
    End Function
    ''' <summary>
    ''' Adds each entry in order. If one entry fails, for example on a duplicate ID, the remaining
    ''' entries are not added.
    ''' </summary>
    Public Sub add(ByVal arr As ArrayList, Optional ByVal isDirty As Boolean = True)
        For idx As Int32 = 0 To arr.Count - 1
            add(CType(arr.Item(idx), PNElement), isDirty)
        Next
    End Sub

    ''' <summary>
    ''' A recognizer is a PNTransition, so it takes the transition branch. The engine registers
    ''' itself first among the start listeners and last among the end listeners. Objects of any
    ''' other kind are ignored.
    ''' </summary>
    Public Sub add(ByVal element As PNElement, Optional ByVal isDirty As Boolean = True)
        If TypeOf element Is PNStelle Then
            _stellenHash.Add(element.ID, element)
            _stellen.Add(element)
        ElseIf TypeOf element Is PNTransition Then
            _transitionenHash.Add(element.ID, element)
            _transitionen.Add(element)
            Dim t As PNTransition = CType(element, PNTransition)
            t.addTransitionListenerStartAtFirstPos(Me)
            t.addTransitionListenerEnd(Me)
            If isDirty Then
                _dirtyTransitions.Add(element)
            End If
        ElseIf TypeOf element Is PNVerbindung Then
            _verbindungenHash.Add(element.ID, element)
            _verbindungen.Add(element)
        ElseIf TypeOf element Is PNBeschreibung Then
            _beschriftungenHash.Add(element.ID, element)
            _beschriftungen.Add(element)
        End If
    End Sub

    Public Sub remove(ByVal arr As ArrayList)
        For idx As Int32 = 0 To arr.Count - 1
            remove(CType(arr.Item(idx), PNElement))
        Next
    End Sub
    ''' <summary>
    ''' A place or a transition first loses all its connections. The loop runs over a copy because
    ''' disconnecting a connection may change the element's own Connections collection.
    ''' </summary>
    Public Sub remove(ByVal element As PNElement)
        If TypeOf element Is PNStelle Then
            Dim tmp As New ArrayList(element.Connections)
            remove(tmp)
            _stellen.Remove(element)
            _stellenHash.Remove(element.ID)
        ElseIf TypeOf element Is PNTransition Then
            Dim tmp As New ArrayList(element.Connections)
            remove(tmp)
            Dim t As PNTransition = CType(element, PNTransition)
            t.removeAllTransitionListenerStart()
            t.removeAllTransitionListenerEnd()
            _transitionen.Remove(element)
            _transitionenHash.Remove(element.ID)
            _dirtyTransitions.Remove(element)
        ElseIf TypeOf element Is PNVerbindung Then
            Dim v As PNVerbindung = CType(element, PNVerbindung)
            v.disconnect()
            _verbindungen.Remove(element)
            _verbindungenHash.Remove(element.ID)
        ElseIf TypeOf element Is PNBeschreibung Then
            _beschriftungen.Remove(element)
            _beschriftungenHash.Remove(element.ID)
        End If
    End Sub

    Public Sub loadFromFile(ByVal fileName As String)
        ' With no resolver set, the reader does not fetch external resources referenced by the
        ' document.
        Dim rd As New XmlTextReader(fileName)
        rd.XmlResolver = Nothing
        loadFromStream(rd)
        ' loadImplementation catches its own exceptions, so FileName is set even when nothing
        ' could be loaded.
        Me.FileName = fileName
    End Sub

    Public Sub loadFromStream(ByVal reader As System.Xml.XmlTextReader)
        loadImplementation(reader)
    End Sub

    ''' <summary>
    ''' Adds to the current net without clearing it. If the root header does not match, it returns
    ''' with nothing loaded, and the Finally block still closes the reader. A missing header
    ''' attribute gives Nothing from GetAttribute; the resulting exception is caught by the outer
    ''' handler.
    ''' </summary>
    Protected Sub loadImplementation(ByVal reader As XmlTextReader)
        Try
            reader.MoveToContent()
            If Not reader.Name.Equals("petri-net") Then Return
            If Not reader.GetAttribute("application").Equals("Petri-Netz") Then Return
            If Not reader.GetAttribute("version-major").Equals("1") Then Return
            If Not reader.GetAttribute("version-minor").Equals("0") Then Return
            If Not reader.GetAttribute("copyright").Equals("Erika Beispiel") Then Return
            reader.Read() 'Das Dokumenten-Element lesen
            Dim id As String
            Dim tag As String = ""
            id = ""
            While Not reader.EOF
                Try
                    tag = reader.Name
                    ' Nodes without attributes (end tags, text, whitespace) are skipped. pathpoint
                    ' and lamps elements are accepted and ignored.
                    If Not reader.HasAttributes Then
                    ElseIf tag.Equals("place") Then
                        Dim s As New PNStelle(Me)
                        Try
                            ' Each element parses itself from the current reader position. If one
                            ' element fails, it is logged and skipped, and loading continues with
                            ' the next node.
                            s.loadXML(reader)
                            add(CType(s, PNElement), True)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf tag.Equals("transition") Then
                        Dim t As New PNTransition(Me)
                        Try
                            t.loadXML(reader)
                            add(CType(t, PNElement), True)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf tag.Equals("speechRecognizer") Then
                        Dim sr As New PNSpracherkenner(Me)
                        Try
                            sr.loadXML(reader)
                            add(CType(sr, PNElement), True)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf tag.Equals("path") Then
                        Dim v As New PNVerbindung(Me)
                        Try
                            v.loadXML(reader)
                            add(CType(v, PNElement), True)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf tag.Equals("pathpoint") Then
                    ElseIf tag.Equals("text") Then
                        Dim b As New PNBeschreibung(Me)
                        Try
                            b.loadXML(reader)
                            add(CType(b, PNElement), True)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf tag.Equals("lamps") Then
                    End If
                Catch ex As Exception
                    If _debug Then Console.Out.WriteLine(ex.ToString)
                End Try
                reader.Read()
            End While
            ' Taken only after every element has been added, so initialize returns to the markings
            ' stored in the file.
            _initialSnapShot = SnapShot
        Catch ex As Exception
            If _debug Then Console.Out.WriteLine(ex.ToString)
        Finally
            reader.Close()
        End Try
    End Sub

    Public Sub saveToFile(ByVal fileName As String)
        ' Passing Nothing as the encoding lets XmlTextWriter use its default UTF-8. The Finally
        ' block closes the writer even when saveImplementation rethrows.
        Dim w As New XmlTextWriter(fileName, Nothing)
        Try
            saveToStream(w)
        Finally
            w.Close()
        End Try
    End Sub
    Public Sub saveToStream(ByVal writer As System.Xml.XmlTextWriter)
        saveImplementation(writer)
    End Sub

    ''' <summary>
    ''' Converts a position into a percentage: idx 3 of count 12 gives 25. A -1 in either argument
    ''' resets the level to 0.
    ''' </summary>
    Public Sub pushAudioProgress(Optional ByVal idx As Int32 = -1, Optional ByVal count As Int32 = -1)
        If idx = -1 OrElse count = -1 Then
            fireEngineAudioLevelEvent(0)
        Else
            Dim v As Double = 100.0 * idx / count
            fireEngineAudioLevelEvent(CInt(v))
        End If
    End Sub

    ''' <summary>
    ''' Same percentage rule as pushAudioProgress. The defaults (0 of 100) report 0.
    ''' </summary>
    Public Sub pushProgress(Optional ByVal value As Int32 = 0, Optional ByVal total As Int32 = 100)
        If value = -1 OrElse total = -1 Then
            fireEngineProgressBarEvent(0)
        Else
            Dim v As Double = 100.0 * value / total
            fireEngineProgressBarEvent(CInt(v))
        End If
    End Sub

    ''' <summary>
    ''' Progress is reported after each element as idx/total, so four elements report 0, 25, 50 and
    ''' 75 before the final reset to 0.
    ''' </summary>
    Protected Sub saveXMLSwitch(ByVal writer As XmlTextWriter, ByVal list As ArrayList, ByVal totalCount As Int32)
        Dim element As PNElement
        For idx As Int32 = 0 To list.Count - 1
            element = CType(list.Item(idx), PNElement)
            element.saveXML(writer)
            pushProgress(idx, totalCount)
        Next
        pushProgress(0, 100)
    End Sub
    ''' <summary>
    ''' Writes the same root attributes that loadImplementation checks, plus visible=False. Places
    ''' come first, then transitions, labels and finally connections. Unlike loading, errors are
    ''' logged and rethrown.
    ''' </summary>
    Protected Sub saveImplementation(ByVal writer As XmlTextWriter)
        Try
            writer.Formatting = Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteStartElement("petri-net")
            writer.WriteAttributeString("application", "Petri-Netz")
            writer.WriteAttributeString("version-major", "1")
            writer.WriteAttributeString("version-minor", "0")
            writer.WriteAttributeString("copyright", "Erika Beispiel")
            writer.WriteAttributeString("visible", Boolean.FalseString)

            If _stellen.Count > 0 Then saveXMLSwitch(writer, _stellen, _stellen.Count)
            If _transitionen.Count > 0 Then saveXMLSwitch(writer, _transitionen, _transitionen.Count)
            If _beschriftungen.Count > 0 Then saveXMLSwitch(writer, _beschriftungen, _beschriftungen.Count)
            If _verbindungen.Count > 0 Then saveXMLSwitch(writer, _verbindungen, _verbindungen.Count)
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()

        Catch ex As Exception
            If _debug Then Console.Out.WriteLine(ex.ToString)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Called from doExecute when the step counter is 0. Each buffer assignment raises its change
    ''' event, and both bars are reset to 0.
    ''' </summary>
    Public Overridable Sub doBeforeStart()
        'aufruf in in doexecute beim 1. start
        RecognizeBuffer = ""
        SpeakBuffer = ""
        fireEngineProgressBarEvent(0)
        fireEngineAudioLevelEvent(0)
    End Sub

    Public Overridable Sub doAfterStop()
        RecognizeBuffer = ""
        SpeakBuffer = ""
        fireEngineProgressBarEvent(0)
        fireEngineAudioLevelEvent(0)
    End Sub

    Public Overridable Sub doAfterAbort()
        RecognizeBuffer = ""
        SpeakBuffer = ""
        fireEngineProgressBarEvent(0)
        fireEngineAudioLevelEvent(0)
    End Sub

    ''' <summary>
    ''' Expands each $(...) by matching parentheses. The inner text is trimmed and expanded
    ''' recursively, then used as an element ID. A place gives its token count, a transition or
    ''' recognizer gives its own Text expanded with itself as caller, and a connection gives its
    ''' weight. Every occurrence of that $(...) is replaced, then the scan restarts. Example: with
    ''' place P1 holding 3, "Noch $(P1) Marken" gives span 5..9, inner "P1", result "Noch 3 Marken".
    ''' </summary>
    Public Overridable Function preProcessSpeakingText(ByVal text As String, ByVal caller As PNElement, ByVal originCaller As PNElement, ByVal level As Integer) As String
        If level > _maxRecursionLevel Then
            Return "Attention! Overflow in element " + originCaller.ID + "!"
        End If
        Dim buf As String = text
        Dim syntaxError As Boolean = False
        Dim start As Int32 = 0
        start = buf.IndexOf("$(")
        While start >= 0
            Dim delta, idx As Int32
            idx = start + 2
            delta = 1
            ' Depth starts at 1 for the opening "$(" and idx stops on the matching ")". For
            ' "$(a(b" the text ends at depth 2, which produces the "2 closing braces are missing"
            ' message.
            While (delta > 0 AndAlso idx < buf.Length)
                If buf.Chars(idx) = "(" Then
                    delta = delta + 1
                ElseIf buf.Chars(idx) = ")" Then
                    delta = delta - 1
                End If
                If delta > 0 Then idx = idx + 1
            End While
            If Not delta = 0 Then
                syntaxError = True
                If delta < -1 Then
                    Return "Attention! Syntax error in element " + caller.ID + ", " + CStr(delta * -1) + " closing braces are too much!"
                End If
                If delta = -1 Then
                    Return "Attention! Syntax error in element " + caller.ID + ", one closing brace is too much!"
                End If
                If delta = 1 Then
                    Return "Attention! Syntax error in element " + caller.ID + ", one closing brace is missing!"
                End If
                If delta > 1 Then
                    Return "Attention! Syntax error in element " + caller.ID + ", " + CStr(delta) + " closing braces are missing!"
                End If
            End If
            Dim [stop] As Int32 = idx
            If [stop] > start Then
                Dim s As String
                ' Takes the rest of the string when the span is nearly the whole buffer, for
                ' example when the text is exactly "$(P1)".
                If ([stop] - start + 1 > buf.Length - 1) Then
                    s = buf.Substring(start)
                Else
                    s = buf.Substring(start, [stop] - start + 1)
                End If
                Dim tmpS As String = preProcessSpeakingText(s.Substring(2, s.Length - 3).Trim(), caller, originCaller, level + 1)
                ' Messages from deeper levels start with "Attention!" and are passed up unchanged,
                ' so the first error ends the whole expansion.
                If tmpS.StartsWith("Attention! Overflow in element ") Then
                    Return tmpS
                End If
                If tmpS.StartsWith("Attention! Syntax error in element ") Then
                    Return tmpS
                End If
                If tmpS.StartsWith("Attention! Error in element ") Then
                    Return tmpS
                End If
                If tmpS.StartsWith("Attention! Internal error in element ") Then
                    Return tmpS
                End If
                Dim e As PNElement = getElement(tmpS)
                ' A reference that resolves to the element being expanded is reported as overflow
                ' at once. Longer cycles stop at _maxRecursionLevel.
                If e Is caller Then
                    Return "Attention! Overflow in element " + e.ID + "!"
                End If
                If e Is Nothing Then
                    buf = buf.Replace(s, "Attention! Error in element " + caller.ID + ", referenced element not found!")
                ElseIf TypeOf e Is PNStelle Then
                    buf = buf.Replace(s, "" & CType(e, PNStelle).Marken)
                ElseIf TypeOf e Is PNTransition Then
                    Dim t As String = preProcessSpeakingText(CType(e, PNTransition).Text, e, originCaller, level + 1)
                    ' When the nested text reports an error, the message replaces the whole buffer
                    ' rather than just the reference.
                    If t.StartsWith("Attention! ") Then
                        buf = t
                    Else
                        buf = buf.Replace(s, "" & t)
                    End If
                ElseIf TypeOf e Is PNSpracherkenner Then
                    Dim t As String = preProcessSpeakingText(CType(e, PNSpracherkenner).Text, e, originCaller, level + 1)
                    If t.StartsWith("Attention! ") Then
                        buf = t
                    Else
                        buf = buf.Replace(s, "" & t)
                    End If
                ElseIf TypeOf e Is PNVerbindung Then
                    buf = buf.Replace(s, "" & CType(e, PNVerbindung).Gewicht)
                Else

                    buf = buf.Replace(s, "Attention! Internal error in element " + caller.ID + ", element " + e.ID + " is of unknown type!")
                End If
            End If
            start = buf.IndexOf("$(")
        End While
        Return buf
    End Function

    ''' <summary>
    ''' Writes the field directly, so no SpeakBufferChanged event is raised.
    ''' </summary>
    Public Overridable Sub clearSpeakBuffer()
        _speakBuffer = ""
    End Sub

    ''' <summary>
    ''' Does nothing when no speaker is set.
    ''' </summary>
    Public Overridable Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        If TheVoice Is Nothing Then Return
        TheVoice.doSpeak(text, waitFor)
    End Sub

    ''' <summary>
    ''' Appends a space and the expanded text to the buffer. Only a flush speaks the whole buffer,
    ''' and it always waits for speech to finish.
    ''' </summary>
    Public Overridable Sub doSpeak(ByVal caller As PNElement, ByVal text As String, Optional ByVal speakBufferFlush As Boolean = False, Optional ByVal clearSpeakBufferAfterSpeaking As Boolean = True)
        SpeakBuffer = SpeakBuffer & " " & preProcessSpeakingText(text, caller, caller, 0)
        If speakBufferFlush Then
            doSpeak(SpeakBuffer, True)
            If clearSpeakBufferAfterSpeaking Then
                clearSpeakBuffer()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hook that decides readiness. Overrides change which transitions doExecute may choose.
    ''' </summary>
    Public Overridable Function evalFeuerbereitschaft(ByVal t As PNTransition) As Boolean
        Return t.canFire()
    End Function

    ''' <summary>
    ''' Rebuilds the ready list in _transitionen order.
    ''' </summary>
    Public Overridable Sub evalFeuerbereiteTransitionen()
        FeuerbereiteTransitionen.Clear()
        For idx As Int32 = 0 To _transitionen.Count - 1
            Dim t As PNTransition = CType(_transitionen.Item(idx), PNTransition)
            If evalFeuerbereitschaft(t) Then
                FeuerbereiteTransitionen.Add(t)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fires only a transition that is currently in the ready list. An unknown or disabled ID does
    ''' nothing.
    ''' </summary>
    Public Overridable Sub fireTransition(ByVal id As String)
        If Abort Then Return
        Dim idx As Int32, t As PNTransition
        For idx = 0 To FeuerbereiteTransitionen.Count - 1
            Dim t2 As PNTransition = CType(FeuerbereiteTransitionen.Item(idx), PNTransition)
            If t2.ID.Equals(id) Then
                t = t2
            End If

        Next
        If t IsNot Nothing Then
            fireTransition(t)
        End If
    End Sub

    Public Sub showRecognizeBuffer()
        fireEngineRecognizeBufferChangedEvent()
    End Sub

    ''' <summary>
    ''' Sends the start notification, prepares a recognizer, speaks the prompt, then either fires
    ''' directly or, for a recognizer, suspends and defers the firing to _recognizeTimer_Tick.
    ''' </summary>
    Public Overridable Sub fireTransition(ByVal t As PNTransition)
        If Abort Then Return
        Dim conIn As ArrayList = t.getInputConnections()
        Dim conOut As ArrayList = t.getOutputConnections()
        Dim recoTransition As PNSpracherkenner
        If TypeOf t Is PNTransition Then t.doFireStart()
        If _logTrace Then
            Console.Out.WriteLine("" & t.ID)
            fireEngineLogTraceBeforeStepEvent(t)
        End If
        ' Spracherkennung Start oder Stop
        With recoState
            ' Filled for every transition, but read only by the recognize timer.
            .t = t
            .input = conIn
            .output = conOut
            .engine = Me
        End With
        If TypeOf t Is PNSpracherkenner Then
            showRecognizeBuffer()
            recoTransition = CType(t, PNSpracherkenner)
            If recoTransition.ClearRecognitionBuffer Then
                RecognizeBuffer = ""
            End If
            recoTransition.initSpracherkennung()
        End If

        If t.ClearSpeakBuffer Then
            clearSpeakBuffer()
        End If

        Dim speak As Boolean = True
        If TypeOf t Is PNSpracherkenner Then
            Dim p As PNSpracherkenner = CType(t, PNSpracherkenner)
            ' A recognizer whose slot can already fire skips its prompt unless AlwaysSpeakPrompt
            ' is set.
            If Not p.AlwaysSpeakPrompt AndAlso p.canSlotFire Then
                speak = False
            End If
        End If

        If speak Then
            If t.AddToSpeakBuffer Then
                ' Joins hyphenated line breaks and turns other breaks into spaces: "Mor-" CRLF
                ' "gen" CRLF "Welt" becomes "Morgen Welt".
                doSpeak(t, t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
            End If
            If t.SpeakAndWaitFor Then
                ' Flushes the accumulated buffer and waits for speech to finish before the firing
                ' continues.
                doSpeak(t, "", True)
            End If
        End If

        'Spracherkennung Start
        If TypeOf t Is PNSpracherkenner Then
            Dim p As PNSpracherkenner = CType(t, PNSpracherkenner)
            showRecognizeBuffer()
            recoState.timeout = p.Timeout
            recoState.starttime = DateTime.Now.Ticks
            ' Stops doExecute from counting this step. With timeout 0 the tick runs synchronously
            ' and completes the step here; otherwise the timer polls every 250 ms.
            suspendExecution = True
            If p.Timeout = 0 Then
                _recognizeTimer_Tick(Nothing, Nothing)
            Else
                _recognizeTimer.Interval = 250
                _recognizeTimer.Enabled = True
            End If
        Else
            If TypeOf t Is PNSpracherkenner Then
                Console.Out.WriteLine("Error in Manager: Got a component that is of type Spracherkenner")
            ElseIf TypeOf t Is PNTransition Then
                ' Ordinary transitions fire synchronously, so their step completes before
                ' fireTransition returns.
                t.doFire()
            End If
            If _logTrace Then
                fireEngineLogTraceAfterStepEvent(t)
            End If
            If TypeOf t Is PNSpracherkenner Then
                Dim p As PNSpracherkenner = CType(t, PNSpracherkenner)
                p.resetSpracherkennung()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One engine step. Because the limit check uses "&gt;", MaxSteps 2 lets three transitions fire
    ''' (at counters 0, 1 and 2) before the call at counter 3 aborts.
    ''' </summary>
    Public Overridable Sub doExecute()

        _engineTimer.Enabled = False
        _isExecuting = True

        If _stepCounter = 0 Then
            doBeforeStart()
            fireEngineStartEvent()
        End If

        If _maxSteps >= 0 AndAlso _stepCounter > _maxSteps Then
            _isExecuting = False
            fireEngineAbortEvent()
            doAfterAbort()
            Return
        End If

        ' An empty ready list is a normal stop. Abort takes priority and raises the abort event
        ' instead.
        If FeuerbereiteTransitionen.Count = 0 OrElse Abort Then
            _isExecuting = False
            If Abort Then
                fireEngineAbortEvent()
                doAfterAbort()
            Else
                fireEngineStopEvent()
                doAfterStop()
            End If
        Else
            Dim size As Int32 = FeuerbereiteTransitionen.Count
            ' Random.Next(size) picks uniformly from 0..size-1, so each ready transition is
            ' equally likely to fire.
            Dim idx As Int32 = _random.Next(size)
            Dim e As PNTransition = CType(FeuerbereiteTransitionen.Item(idx), PNTransition)
            Dim stepsBefore As Long = _stepCounter
            fireTransition(e)
            ' A recognizer sets suspendExecution. The step is then neither counted nor is the
            ' engine timer re-armed, and the engine stays idle until _recognizeTimer_Tick calls
            ' resumeExecution. With timeout 0 that call has already run inside fireTransition
            ' and counted the step.
            If suspendExecution OrElse _stepCounter <> stepsBefore Then Return
            ' Firing changes token counts, so readiness must be recomputed before the next step.
            evalFeuerbereiteTransitionen()
            _stepCounter = _stepCounter + 1
            fireEngineStepEvent()
            ' Re-arming the timer instead of looping lets the form's message loop run between
            ' steps.
            _engineTimer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Completes a recognizer step: counts it, rebuilds the ready list, and calls doExecute
    ''' directly, so the next step runs inside the recognize tick.
    ''' </summary>
    Protected Sub resumeExecution()
        suspendExecution = False
        evalFeuerbereiteTransitionen()
        _stepCounter = _stepCounter + 1
        fireEngineStepEvent()
        doExecute()


    End Sub

    ''' <summary>
    ''' Transition notifications are forwarded to the engine listeners. Removal notifications are
    ''' ignored.
    ''' </summary>
    Public Sub transitionFiredEnd(ByVal sender As PNTransition, Optional ByVal data As Object = Nothing) Implements TransitionListener.transitionFiredEnd
        fireEngineTransitionFiredEndEvent(sender, data)
    End Sub

    Public Sub transitionFiredStart(ByVal sender As PNTransition, Optional ByVal data As Object = Nothing) Implements TransitionListener.transitionFiredStart
        fireEngineTransitionFiredStartEvent(sender, data)
    End Sub

    Public Sub transitionRemovedEnd(ByVal sender As PNTransition) Implements TransitionListener.transitionRemovedEnd
    End Sub

    Public Sub transitionRemovedStart(ByVal sender As PNTransition) Implements TransitionListener.transitionRemovedStart
    End Sub

    Private Sub _recognizeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _recognizeTimer.Tick
        ' Disabled first so that no further tick arrives while this one runs. It is re-enabled
        ' only while still waiting.
        _recognizeTimer.Enabled = False
        If recoState.engine.Abort Then
            _isExecuting = False
            fireEngineAbortEvent()
            doAfterAbort()
            Return
        End If
        Dim ticks As Int64 = DateTime.Now.Ticks
        Dim canFire As Boolean = False
        ' DateTime ticks are 100 ns, so dividing by 10000 gives milliseconds: 15,000,000 ticks is
        ' 1500 ms. Before the timeout, the recognizer fires only if a slot can fire.
        If CDbl(((ticks - recoState.starttime) / 10000)) < recoState.timeout Then
            canFire = CType(recoState.t, PNSpracherkenner).canSlotFire
        End If
        ' With timeout 3000, a check at 1500 ms with no slot ready re-arms the timer, while a
        ' check at 3250 ms fires regardless. Timeout 0 always fires at once.
        If ((recoState.timeout = 0) OrElse (CDbl(((ticks - recoState.starttime) / 10000)) > recoState.timeout)) OrElse canFire Then
            Dim res As Int32
            If TypeOf recoState.t Is PNSpracherkenner Then
                showRecognizeBuffer()
                res = CInt(CType(recoState.t, PNSpracherkenner).doFire())
                If _logTrace Then
                    fireEngineLogTraceAfterStepEvent(recoState.t)
                End If
                If TypeOf recoState.t Is PNSpracherkenner Then
                    Dim p As PNSpracherkenner = CType(recoState.t, PNSpracherkenner)
                    p.resetSpracherkennung()
                End If
                resumeExecution()
            Else
                Console.Out.WriteLine("Error in PNEngine: Timer_Proc got element that is not of type Spracherkenner!")
            End If
        Else
            _recognizeTimer.Enabled = True
        End If
    End Sub

#Region "EventListener"
    ''' <summary>
    ''' Each fire method calls the listeners synchronously in registration order. An exception from
    ''' one listener stops the rest from being called.
    ''' </summary>
    Public Sub fireEngineStartEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineStart(Me)
        Next
    End Sub
    Public Sub fireEngineStopEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineStop(Me)
        Next
    End Sub
    Public Sub fireEngineAbortEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineAbort(Me)
        Next
    End Sub
    Public Sub fireEngineStepEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineStep(Me, _stepCounter)
        Next
    End Sub
    Public Sub fireEngineAudioLevelEvent(ByVal level As Int32)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineAudioLevel(Me, level)
        Next
    End Sub
    Public Sub fireEngineRecognizeBufferChangedEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineRecognizeBufferChanged(Me, RecognizeBuffer)
        Next
    End Sub
    Public Sub fireEngineSpeakBufferChangedEvent()
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineSpeakBufferChanged(Me, SpeakBuffer)
        Next
    End Sub

    Public Sub fireEngineLogTraceBeforeStepEvent(ByVal transition As PNTransition)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineLogTraceBeforeStep(Me, transition)
        Next
    End Sub
    Public Sub fireEngineLogTraceAfterStepEvent(ByVal transition As PNTransition)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineLogTraceAfterStep(Me, transition)
        Next
    End Sub
    Public Sub fireEngineTransitionFiredStartEvent(ByVal transition As PNTransition, Optional ByVal data As Object = Nothing)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineTransitionFiredStart(Me, transition, data)
        Next
    End Sub
    Public Sub fireEngineTransitionFiredEndEvent(ByVal transition As PNTransition, Optional ByVal data As Object = Nothing)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineTransitionFiredEnd(Me, transition, data)
        Next
    End Sub
    Public Sub fireEngineProgressBarEvent(ByVal value As Int32)
        For idx As Int32 = 0 To _engineListener.Count - 1
            Dim element As PNEngineListener = CType(_engineListener.Item(idx), PNEngineListener)
            element.EngineProgressBar(Me, value)
        Next
    End Sub
    ''' <summary>
    ''' A listener already registered is not added again. removeEngineListener loops until no copy
    ''' remains.
    ''' </summary>
    Public Sub addEngineListener(ByVal l As PNEngineListener)
        If Not _engineListener.Contains(l) Then _engineListener.Add(l)
    End Sub

    Public Sub removeEngineListener(ByVal l As PNEngineListener)
        While _engineListener.Contains(l)
            _engineListener.Remove(l)
        End While
    End Sub

    ''' <summary>
    ''' Drops all engine listeners. Transition listeners are not affected.
    ''' </summary>
    Public Sub removeAllEngineListener()
        _engineListener.Clear()
    End Sub
#End Region
End Class
