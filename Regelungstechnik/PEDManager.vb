' Runs a Petri-net style simulation over the components of a graphic editor: places
' (PEDStellenComponent) hold an integer token count and limit, and transitions that can fire are
' picked at random, one per step, either manually or on each tick of a Forms timer. doInit
' collects places and transitions, saves the initial markings and the selection, and computes the
' enabled set. doFire then picks one transition, and fireTransition animates it, speaks its text,
' fires it and logs a snapshot. Recognizer transitions suspend this loop: the pending firing is
' kept in recoState and a second timer polls until a slot can fire or the timeout passes, after
' which resumeAnimation continues. StopAnimation restores the saved markings and selection.
Imports System.Threading

Public Class PEDManager
    Inherits Object

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' The animation interval is copied into the timer only here, so later changes through
        ' AnimationInterval affect the Thread.Sleep pauses but not the tick rate of animTimer.
        animTimer.Interval = _animationInterval
        animTimer.Enabled = False

        ' This 5000 ms interval is only the starting value; fireTransition sets it to 250 ms each
        ' time it arms the recognizer timer for polling.
        _recognizeTimer.Interval = 5000
        _recognizeTimer.Enabled = False
    End Sub

#End Region

    '===============================================================================================
    ' Member
    '===============================================================================================
    Friend WithEvents animTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Upper bound on tokens per place, only exposed through MaxMarkenProStelle in this class.
    ''' </summary>
    Private _maxMarkenProStelle As Integer = 999
    ''' <summary>
    ''' Milliseconds, used both as the animTimer interval and as the pause length while a firing
    ''' transition is highlighted.
    ''' </summary>
    Private _animationInterval As Integer = 250
    Private _editor As PEDGraphicEditorControl
    Private _pedClient As PEDForm

    ''' <summary>
    ''' Holds every PEDStellenComponent from the editor, rebuilt by setupListen; getStelleByID and
    ''' saveInitialStellenValues search it.
    ''' </summary>
    Private _alleStellen As New Collections.ArrayList()
    ''' <summary>
    ''' Holds every PEDTransitionComponent from the editor, rebuilt by setupListen.
    ''' </summary>
    Private _alleTransitionen As New Collections.ArrayList()
    ''' <summary>
    ''' Subset of the transitions whose canFire returned True at the last
    ''' evalFeuerbereiteTransitionen call; doFire chooses from this list only.
    ''' </summary>
    Private _feuerbereiteTransitionen As New Collections.ArrayList()
    ''' <summary>
    ''' PEDManagerStruct entries (id, marken, limit) saved by saveInitialStellenValues and written
    ''' back by loadInitialStellenValues.
    ''' </summary>
    Private _initialStellenValues As New Collections.ArrayList()
    ''' <summary>
    ''' Stays Nothing until saveInitialStellenValues stores the selection, and is set back to
    ''' Nothing once loadInitialStellenValues restores it.
    ''' </summary>
    Private _savedSelectionList As Collections.ArrayList

    ''' <summary>
    ''' Source for the random choice among enabled transitions; doInit replaces it with a new
    ''' instance on each initialisation.
    ''' </summary>
    Private _random As New Random()
    ''' <summary>
    ''' Guards doInit so lists and initial markings are collected only once per run;
    ''' loadInitialStellenValues and StopAnimation reset it.
    ''' </summary>
    Private _initialized As Boolean = False
    ''' <summary>
    ''' When set, both fireTransition overloads return at once and doFire treats the net as
    ''' finished; doInit clears it.
    ''' </summary>
    Private _abort As Boolean = False

    ''' <summary>
    ''' Chooses whether doFire centers the view on the chosen transition and fires it with
    ''' highlighting and pauses.
    ''' </summary>
    Public animate As Boolean = True
    ''' <summary>
    ''' When True and a bottom bar exists, each firing adds a trace row, and a snapshot is attached
    ''' to that row afterwards.
    ''' </summary>
    Public logTrace As Boolean = True

    ''' <summary>
    ''' Depth limit for preProcessSpeakingText; a reference chain deeper than this yields an
    ''' overflow message instead of text.
    ''' </summary>
    Public maxRecursionLevel As Integer = 1000

    '-----------------------------------------------------------------------------------------------
    ' Sprache ausgeben
    '-----------------------------------------------------------------------------------------------
    Protected _speakBuffer As String = ""

    '-----------------------------------------------------------------------------------------------
    ' Spracherkennung
    '-----------------------------------------------------------------------------------------------
    Protected _recognizeBuffer As String = ""
    Friend WithEvents _recognizeTimer As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Shared between fireTransition and _recognizeTimer_Tick: it carries the pending recognizer
    ''' transition, its connections, the animation flag, its timeout and the start time.
    ''' </summary>
    Protected recoState As New RecognizeState()

    '-----------------------------------------------------------------------------------------------
    ' resume/suspend Animation
    '-----------------------------------------------------------------------------------------------
    Protected suspendAnimation As Boolean = False

    '===============================================================================================
    ' Methoden
    '===============================================================================================

    '-----------------------------------------------------------------------------------------------
    ' Sprache ausgeben
    '-----------------------------------------------------------------------------------------------

    Public Overridable Property SpeakBuffer() As String
        Get
            Return _speakBuffer
        End Get
        Set(ByVal value As String)
            _speakBuffer = value
        End Set
    End Property


    '-----------------------------------------------------------------------------------------------
    ' Spracherkennung
    '-----------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------
    ' Hinzugefügte Strings zum Erkennungsbuffer an die Statusleiste ausgeben
    '-----------------------------------------------------------------------------------------------
    Public Sub showRecognizeBuffer()
        ' The buffer is shown only while speech recognition is enabled, so in emulation-only mode
        ' the status bar is left unchanged.
        If PEDClient.SREnabled Then
            PEDClient.mainApp.StatusBarPanel2.Text = "Erkennungsbuffer: [" & RecognizeBuffer & "]"
        End If
    End Sub

    ''' <summary>
    ''' Setting this property also refreshes the status bar; assigning the private field directly,
    ''' as the emulation dialog code does, skips that update.
    ''' </summary>
    Public Overridable Property RecognizeBuffer() As String
        Get
            Return _recognizeBuffer
        End Get
        Set(ByVal value As String)
            _recognizeBuffer = value
            showRecognizeBuffer()
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------
    ' PreProcess-Methoden und Hilfsmethoden
    '-----------------------------------------------------------------------------------------------
    Public Overridable Function preProcessSpeakingText(ByVal text As String, ByVal caller As GraphicComponent, ByVal originCaller As GraphicComponent, ByVal level As Integer) As String
        ' Each nested reference raises level by one, so a reference chain longer than
        ' maxRecursionLevel ends here rather than exhausting the stack.
        If (level > maxRecursionLevel) Then
            Return "Attention! Overflow in element " & originCaller.ID & "!"
        End If

        Dim processedText As String = text
        Dim found As Boolean = False
        Dim idx As Integer = 0

        idx = 0
        ' Every $(...) reference is resolved and replaced in the text, then the search starts
        ' again from the beginning, until no "$(" remains or an error message is returned.
        idx = processedText.IndexOf("$(")
        While idx >= 0
            ' now search until matching closing brace found
            ' remember that there could be nested braces, like
            ' $(${id})
            Dim i As Integer = idx + 2
            ' Counts open parentheses after "$(": the scan stops at the index of the matching ")"
            ' so nested references such as $(${id}) stay inside one span.
            Dim level_i As Integer = 1

            While (level_i > 0) AndAlso (i < processedText.Length)
                If processedText.Chars(i) = "(" Then
                    level_i += 1
                ElseIf processedText.Chars(i) = ")" Then
                    level_i -= 1
                End If

                ' i is not advanced once the count reaches zero, so it ends on the closing
                ' parenthesis itself; if the text runs out first, i equals the text length.
                If (level_i > 0) Then
                    i += 1
                End If
            End While

            ' A nonzero count means the text ended before the reference was closed; for example
            ' "$(P1" leaves level_i at 1 and returns the one-missing-brace message.
            If (level_i <> 0) Then
                found = True
                If (level_i < -1) Then
                    Return "Attention! Syntax error in element " & caller.ID & ", " & level_i * -1 & " closing braces are too much!"
                ElseIf (level_i = -1) Then
                    Return "Attention! Syntax error in element " & caller.ID & ", one closing brace is too much!"
                ElseIf level_i = 1 Then
                    Return "Attention! Syntax error in element " & caller.ID & ", one closing brace is missing!"
                ElseIf level_i > 1 Then
                    Return "Attention! Syntax error in element " & caller.ID & ", " & level_i & " closing braces are missing!"
                End If
            End If

            Dim idx_close As Integer = i
            Dim rr As String

            If idx_close > idx Then
                ' Keeps Substring in range when the span would reach the text end; otherwise rr is
                ' exactly the reference, e.g. "Count $(P1)" gives idx 6, i 10 and rr "$(P1)".
                If (idx_close - idx + 1 > processedText.Length - 1) Then
                    rr = processedText.Substring(idx)
                Else
                    rr = processedText.Substring(idx, idx_close - idx + 1)
                End If

                ' remove outer $()
                Dim ref As String = rr.Substring(2, rr.Length - 3).Trim()

                ' recursive PreProcess of ref (maybe there are other references inside!)
                Dim refprocessed As String = preProcessSpeakingText(ref, caller, originCaller, level + 1)
                ' Errors from resolving the reference name itself are passed straight up, so a
                ' nested failure replaces the whole result instead of being spliced into the text.
                If refprocessed.StartsWith("Attention! Overflow in element ") Then
                    Return refprocessed
                ElseIf refprocessed.StartsWith("Attention! Syntax error in element ") Then
                    Return refprocessed
                ElseIf refprocessed.StartsWith("Attention! Error in element ") Then
                    Return refprocessed
                ElseIf refprocessed.StartsWith("Attention! Internal error in element ") Then
                    Return refprocessed
                End If
                ' The resolved name is looked up as an element ID; with "$(P1)" the ref "P1" has
                ' no further references and is used unchanged as the ID.
                Dim gc As GraphicComponent = Editor.getGraphicComponent(refprocessed, Nothing)

                ' A reference back to the element whose text is being processed would recurse
                ' without end, so it is reported as an overflow at once.
                If gc Is caller Then
                    Return "Attention! Overflow in element " & gc.ID & "!"
                ElseIf gc Is Nothing Then
                    ' String.Replace replaces every occurrence of rr, so a reference used several
                    ' times is resolved once; an unknown ID is replaced by an error text.
                    processedText = processedText.Replace(rr, "Attention! Error in element " & caller.ID & ", referenced element not found!")
                ElseIf TypeOf gc Is PEDStellenComponent Then
                    ' Places insert their current token count, e.g. "Count $(P1)" with three
                    ' tokens in P1 becomes "Count 3".
                    processedText = processedText.Replace(rr, "" & CType(gc, PEDStellenComponent).Marken)
                ElseIf TypeOf gc Is PEDTransitionComponent Then
                    ' Transition texts are expanded recursively with the referenced element as the
                    ' new caller, so their own references resolve too.
                    Dim text2 As String = preProcessSpeakingText(CType(gc, PEDTransitionComponent).Text, gc, originCaller, level + 1)

                    ' If the nested text reports any error, that message becomes the whole result
                    ' rather than a fragment of the sentence.
                    If text2.StartsWith("Attention! ") Then
                        processedText = text2
                    Else
                        processedText = processedText.Replace(rr, "" & text2)
                    End If
                ElseIf TypeOf gc Is PEDSpracherkennerComponent Then
                    Dim text2 As String = preProcessSpeakingText(CType(gc, PEDTransitionComponent).Text, gc, originCaller, level + 1)

                    If text2.StartsWith("Attention! ") Then
                        processedText = text2
                    Else
                        processedText = processedText.Replace(rr, "" & text2)
                    End If
                ElseIf TypeOf gc Is PEDBeschriftungsComponent Then
                    Dim text2 As String = preProcessSpeakingText(CType(gc, PEDBeschriftungsComponent).Text, gc, originCaller, level + 1)

                    If text2.StartsWith("Attention! ") Then
                        processedText = text2
                    Else
                        processedText = processedText.Replace(rr, "" & text2)
                    End If
                ElseIf TypeOf gc Is PEDPathComponent Then
                    ' Arcs contribute their Value, and a path point contributes the Value of the
                    ' first entry in its parent list, taken as the owning arc.
                    processedText = processedText.Replace(rr, "" & CType(gc, PEDPathComponent).Value)
                ElseIf TypeOf gc Is PEDPathPointComponent Then
                    Dim pc As PEDPathComponent = CType(CType(gc, PEDPathPointComponent).ParentList.Item(0), PEDPathComponent)
                    processedText = processedText.Replace(rr, "" & pc.Value)
                Else
                    ' Any other component type is replaced by an internal-error message naming
                    ' both the caller and the referenced element.
                    processedText = processedText.Replace(rr, "Attention! Internal error in element " & caller.ID & ", element " & gc.ID & " is of unknown type!")
                End If
            End If

            idx = processedText.IndexOf("$(")
        End While

        Return processedText
    End Function

    Public Overridable Sub doSpeak(ByVal caller As GraphicComponent, ByVal text As String, Optional ByVal speakBufferFlush As Boolean = False, Optional ByVal clearSpeakBufferAfterSpeaking As Boolean = True)
        ' Each call appends one space plus the expanded text, so consecutive prompts build a
        ' single utterance until the buffer is flushed.
        SpeakBuffer &= " " & preProcessSpeakingText(text, caller, caller, 0)

        If speakBufferFlush Then
            ' Only a flush hands the gathered text to the client for output; with
            ' clearSpeakBufferAfterSpeaking the buffer is then emptied for the next prompt.
            PEDClient.doSpeak(SpeakBuffer, True)
            If clearSpeakBufferAfterSpeaking Then
                clearSpeakBuffer()
            End If
        End If
    End Sub

    Public Overridable Sub clearSpeakBuffer()
        _speakBuffer = ""
    End Sub

    '===============================================================================================
    ' Properties
    '===============================================================================================
    Public Property MaxMarkenProStelle() As Integer
        Get
            Return _maxMarkenProStelle
        End Get
        Set(ByVal Value As Integer)
            _maxMarkenProStelle = Value
        End Set
    End Property

    Public Property AnimationInterval() As Integer
        Get
            Return _animationInterval
        End Get
        Set(ByVal Value As Integer)
            _animationInterval = Value
        End Set
    End Property

    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    Public Property Editor() As PEDGraphicEditorControl
        Get
            Return _editor
        End Get
        Set(ByVal Value As PEDGraphicEditorControl)
            _editor = Value
        End Set
    End Property

    Public ReadOnly Property Properties() As PropertiesManager
        Get
            ' Returns Nothing when no client is attached, so callers must not assume a
            ' PropertiesManager is present.
            If _pedClient Is Nothing Then
                Return Nothing
            Else
                Return _pedClient.Properties
            End If
        End Get
    End Property

    Public ReadOnly Property AlleStellen() As Collections.ArrayList
        Get
            Return _alleStellen
        End Get
    End Property

    Public ReadOnly Property AlleTransitionen() As Collections.ArrayList
        Get
            Return _alleTransitionen
        End Get
    End Property

    Public ReadOnly Property FeuerbereiteTransitionen() As Collections.ArrayList
        Get
            Return _feuerbereiteTransitionen
        End Get
    End Property

    Public Property Abort() As Boolean
        Get
            Return _abort
        End Get
        Set(ByVal Value As Boolean)
            _abort = Value
        End Set
    End Property

    '===============================================================================================
    ' Methoden
    '===============================================================================================
    Public Overridable Sub saveInitialStellenValues()

        '-----------------------------------------------------------------------------------------------
        ' initiales Selection-Set sichern
        ' und ein- Stellenbearbeitungsoperatoren löschen
        '-----------------------------------------------------------------------------------------------
        If Editor.clearSelectionOnRunningMode Then
            ' A copy of the selection is kept because the editor list is cleared right after and
            ' refilled from this copy in loadInitialStellenValues.
            _savedSelectionList = New Collections.ArrayList(Editor.SelectedGraphicComponentList)
            Editor.SelectedGraphicComponentList.Clear()
            For i As Integer = 0 To _savedSelectionList.Count - 1
                CType(_savedSelectionList(i), GraphicComponent).Selected = False
            Next
        End If
        ' Runs whether or not the selection was cleared, so the editor's operators match the state
        ' at run start.
        Editor.updateBearbeitungsOperatoren()

        '-----------------------------------------------------------------------------------------------
        ' initiale Markenbelegung sichern
        '-----------------------------------------------------------------------------------------------
        _initialStellenValues.Clear()
        ' Must run after setupListen has filled AlleStellen, otherwise nothing is saved and
        ' nothing can be restored later.
        For i As Integer = 0 To AlleStellen.Count - 1

            ' alle Daten sichern
            Dim ipsd As New PEDManagerStruct()
            Dim ips As PEDStellenComponent = CType(AlleStellen(i), PEDStellenComponent)
            With ipsd
                .id = ips.ID
                .marken = ips.Marken
                .limit = ips.Limit
            End With
            _initialStellenValues.Add(ipsd)
        Next

        ' Markeninitialisierung anzeigen
        PEDClient.SideBar.StructureControl.RefreshAll()
    End Sub

    ''' <summary>
    ''' Linear search by ID; returns the first place with an equal ID, or Nothing when none matches.
    ''' </summary>
    Public Overridable Function getStelleByID(ByVal id As String) As PEDStellenComponent
        For i As Integer = 0 To AlleStellen.Count - 1
            Dim ps As PEDStellenComponent = CType(AlleStellen(i), PEDStellenComponent)

            If ps.ID.Equals(id) Then
                Return ps
            End If
        Next
        Return Nothing
    End Function

    Public Overridable Sub loadInitialStellenValues()
        ' Both timers are stopped and suspension cleared first, so no pending tick fires against
        ' markings that are being reset.
        _recognizeTimer.Enabled = False
        animTimer.Enabled = False
        suspendAnimation = False

        '-----------------------------------------------------------------------------------------------
        ' initiales Selection-Set wieder herstellen
        '-----------------------------------------------------------------------------------------------
        If Editor.clearSelectionOnRunningMode Then
            Editor.SelectedGraphicComponentList.Clear()
            ' Relies on saveInitialStellenValues having stored the selection earlier with the same
            ' clearSelectionOnRunningMode setting.
            Editor.SelectedGraphicComponentList.AddRange(_savedSelectionList)
            _savedSelectionList.Clear()
            _savedSelectionList = Nothing

            For i As Integer = 0 To Editor.SelectedGraphicComponentList.Count - 1
                CType(Editor.SelectedGraphicComponentList(i), GraphicComponent).Selected = True
            Next
        End If

        '-----------------------------------------------------------------------------------------------
        ' initiale Markenbelegung wieder herstellen
        '-----------------------------------------------------------------------------------------------
        For i As Integer = 0 To _initialStellenValues.Count - 1
            Dim ipsd As PEDManagerStruct = CType(_initialStellenValues(i), PEDManagerStruct)
            ' Places are matched by ID, and saved entries whose place is no longer in AlleStellen
            ' are skipped silently.
            Dim ps As PEDStellenComponent = getStelleByID(ipsd.id)

            If Not ps Is Nothing Then
                ps.Marken = ipsd.marken
                ps.Limit = ipsd.limit
            End If
        Next
        _initialStellenValues.Clear()

        ' Forces the next doInit to collect lists and save markings again instead of returning
        ' early.
        _initialized = False

        '-----------------------------------------------------------------------------------------------
        ' ein- Stellenbearbeitungsoperatoren neu einzeichnen
        '-----------------------------------------------------------------------------------------------
        Editor.updateBearbeitungsOperatoren()

        PEDClient.SideBar.StructureControl.RefreshAll()
    End Sub

    ''' <summary>
    ''' Returns the arcs that end at gc, i.e. its input arcs; arcs with a missing start or end are
    ''' left out.
    ''' </summary>
    Public Overridable Function getInputConnections(ByVal gc As GraphicComponent) As Collections.ArrayList
        Dim gcList As New Collections.ArrayList()

        With gc
            For i As Integer = 0 To .Connections.Count - 1
                ' Every entry of Connections is cast to PEDPathComponent, so the list may only
                ' hold arcs.
                Dim pc As PEDPathComponent = CType(.Connections(i), PEDPathComponent)

                If (Not pc.StartGraphicComponent Is Nothing) AndAlso (Not pc.EndGraphicComponent Is Nothing) Then
                    If pc.EndGraphicComponent Is gc Then
                        gcList.Add(pc)
                    End If
                End If
            Next
        End With

        Return gcList
    End Function

    ''' <summary>
    ''' Mirror of getInputConnections: returns the arcs whose start is gc, again only arcs with both
    ''' ends attached.
    ''' </summary>
    Public Overridable Function getOutputConnections(ByVal gc As GraphicComponent) As Collections.ArrayList
        Dim gcList As New Collections.ArrayList()

        With gc
            For i As Integer = 0 To .Connections.Count - 1
                Dim pc As PEDPathComponent = CType(.Connections(i), PEDPathComponent)

                If (Not pc.StartGraphicComponent Is Nothing) AndAlso (Not pc.EndGraphicComponent Is Nothing) Then
                    If pc.StartGraphicComponent Is gc Then
                        gcList.Add(pc)
                    End If
                End If
            Next
        End With

        Return gcList
    End Function

    ''' <summary>
    ''' The enabling rule lives in the transition itself; the manager passes itself so canFire can
    ''' query places and connections.
    ''' </summary>
    Public Overridable Function evalFeuerbereitschaft(ByVal t As PEDTransitionComponent) As Boolean
        Return t.canFire(Me)
    End Function

    Public Overridable Sub evalFeuerbereiteTransitionen()
        ' Rebuilt from scratch each time, so the list reflects the markings only as of this call
        ' and must be refreshed after every firing.
        FeuerbereiteTransitionen.Clear()

        For i As Integer = 0 To AlleTransitionen.Count - 1
            Dim pt As PEDTransitionComponent = CType(AlleTransitionen(i), PEDTransitionComponent)

            ' evaluate feuerbereitschaft
            If evalFeuerbereitschaft(pt) Then
                FeuerbereiteTransitionen.Add(pt)
            End If
        Next
    End Sub

    Public Overridable Sub fireTransition(ByVal id As String, ByVal anim As Boolean)
        If Abort Then
            Return
        End If

        Dim pt As PEDTransitionComponent

        ' Only enabled transitions are searched, and the loop keeps the last match; an ID that is
        ' not currently enabled fires nothing.
        For i As Integer = 0 To FeuerbereiteTransitionen.Count - 1
            Dim t As PEDTransitionComponent = CType(FeuerbereiteTransitionen(i), PEDTransitionComponent)
            If t.ID.Equals(id) Then
                pt = t
            End If
        Next

        If Not pt Is Nothing Then
            fireTransition(pt, anim)
        End If
    End Sub

    Public Overridable Sub centerOnGraphicComponent(ByVal t As GraphicComponent)
        If (Not PEDClient Is Nothing) AndAlso (Not PEDClient.Content Is Nothing) Then
            Dim winWidth As Integer = PEDClient.Content.Width
            Dim winHeight As Integer = PEDClient.Content.Height

            ' The visible area in content coordinates is built from the negated AutoScrollPosition
            ' and the client size, then shrunk by 30 pixels on each side.
            Dim screenRect As New System.Drawing.Rectangle(0, 0, PEDClient.Content.Width, PEDClient.Content.Height)
            Dim aaa As Rectangle = screenRect

            aaa.X = 0 - PEDClient.Content.AutoScrollPosition.X
            aaa.Y = 0 - PEDClient.Content.AutoScrollPosition.Y
            aaa.Width = winWidth
            aaa.Height = winHeight

            aaa.X += 30
            aaa.Y += 30
            aaa.Width -= 60
            aaa.Height -= 60

            ' The view moves only when the component lies completely outside that inset area.
            If Not aaa.IntersectsWith(t.Bounds) Then
                ' x1,y1 is the component center and x2,y2 the view center; the target is the
                ' component center pushed half a window further away from the view center.
                Dim x1 As Integer = t.X + t.Width / 2.0
                Dim y1 As Integer = t.Y + t.Height / 2.0
                Dim x2 As Integer = 0 - PEDClient.Content.AutoScrollPosition.X + winWidth / 2.0
                Dim y2 As Integer = 0 - PEDClient.Content.AutoScrollPosition.Y + winHeight / 2.0
                Dim x As Integer = x1
                Dim y As Integer = y1

                ' Logic for 4 quadrants
                If (x1 <= x2) Then
                    If (y1 <= y2) Then
                        x = x1 - winWidth / 2.0
                        y = y1 - winHeight / 2.0
                    Else
                        x = x1 - winWidth / 2.0
                        y = y1 + winHeight / 2.0
                    End If
                Else
                    If (y1 <= y2) Then
                        x = x1 + winWidth / 2.0
                        y = y1 - winHeight / 2.0
                    Else
                        x = x1 + winWidth / 2.0
                        y = y1 + winHeight / 2.0
                    End If
                End If

                ' The target is clamped to the editor's maximum size so the point stays within the
                ' drawing area.
                If x < 0 Then
                    x = 0
                End If

                If x > Editor._maxWidth Then
                    x = Editor._maxWidth
                End If

                If y < 0 Then
                    y = 0
                End If

                If y > Editor._maxHeight Then
                    y = Editor._maxHeight
                End If

                Dim pt As Point = Editor.MousePuk
                pt.X = x
                pt.Y = y

                ' The scroll target is handed over by assigning the editor's MousePuk point; the
                ' editor acts on that assignment.
                Editor.MousePuk = pt
            End If
        End If
    End Sub

    ''' <summary>
    ''' Item 0 is the speak buffer string, followed by one PEDManagerStruct per place in editor list
    ''' order; applySnapShot relies on this layout.
    ''' </summary>
    Public Function createSnapShot() As Collections.ArrayList
        Dim snapShot As New Collections.ArrayList()

        snapShot.Add(SpeakBuffer)

        For i As Integer = 0 To Editor.GraphicComponentList.Count - 1
            Dim gc As GraphicComponent = CType(Editor.GraphicComponentList(i), GraphicComponent)

            If TypeOf gc Is PEDStellenComponent Then
                Dim ps As PEDStellenComponent = CType(gc, PEDStellenComponent)
                Dim sppsd As New PEDManagerStruct()

                With sppsd
                    .id = ps.ID
                    .limit = ps.Limit
                    .marken = ps.Marken
                End With

                snapShot.Add(sppsd)
            End If
        Next

        Return snapShot
    End Function

    Public Sub applySnapShot(ByVal snapShot As Object)
        Dim current As GraphicComponent
        ' Anything that is not a non-empty ArrayList is ignored, so an empty or foreign snapshot
        ' changes nothing.
        If TypeOf snapShot Is Collections.ArrayList Then
            If (CType(snapShot, Collections.ArrayList).Count > 0) Then
                With CType(snapShot, Collections.ArrayList)
                    SpeakBuffer = CType(.Item(0), String)
                    For i As Integer = 1 To .Count - 1
                        Dim sppsd As PEDManagerStruct = CType(.Item(i), PEDManagerStruct)
                        With sppsd
                            ' Entries are matched by ID, and IDs that no longer name a place are
                            ' skipped, so deleted places do not stop the restore.
                            current = Editor.getGraphicComponent(.id, Nothing)
                            If TypeOf current Is PEDStellenComponent Then
                                Dim ps As PEDStellenComponent = CType(current, PEDStellenComponent)
                                ps.Limit = .limit
                                ps.Marken = .marken
                            End If
                        End With
                    Next
                End With

                ' nun feuerbereite Transitionen evalen (wie im RotMacher)
                evalFeuerbereiteTransitionen()
                PEDClient.Editor.Refresh()
            End If
        End If
    End Sub

    Public Overridable Sub fireTransition(ByVal t As PEDTransitionComponent, ByVal anim As Boolean)
        If Abort Then
            Return
        End If

        ' Both lists are gathered before the firing changes anything and are stored in recoState
        ' for a recognizer firing resolved later.
        Dim tInputList As Collections.ArrayList = getInputConnections(t)
        Dim tOutputList As Collections.ArrayList = getOutputConnections(t)

        '-----------------------------------------------------------------------------------------------
        ' doFireStart aufrufen
        '-----------------------------------------------------------------------------------------------
        If TypeOf t Is PEDTransitionComponent Then
            CType(t, PEDTransitionComponent).doFireStart(Me)
        End If

        If logTrace AndAlso (Not PEDClient.BottomBar Is Nothing) Then
            ' Adds the trace row for this firing; the snapshot taken after firing is later
            ' attached to this same last row.
            PEDClient.BottomBar.addEntry(t, Nothing)
        End If

        With recoState
            .t = t
            .input = tInputList
            .output = tOutputList
            .anim = anim
        End With

        If anim Then
            ' The transition is drawn highlighted, kept visible for one animation interval, then
            ' redrawn normally.
            t.isFiring = True
            Editor.Refresh()
            ' Under X the painting stays buffered through the sleep; disposing a Graphics sends it.
            Editor.CreateGraphics().Dispose()
            Thread.Sleep(_animationInterval)
            t.isFiring = False
            Editor.Refresh()

            ' Recognizer setup runs when real recognition is enabled or emulation is selected in
            ' the properties, optionally clearing the recognition buffer first.
            If PEDClient.SREnabled OrElse PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") Then
                If TypeOf t Is PEDSpracherkennerComponent Then
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    If sk.ClearRecognitionBuffer Then
                        RecognizeBuffer = ""
                    End If
                    sk.initSpracherkennung(Me)
                End If
            End If

            If PEDClient.TTSEnabled Then
                If t.ClearSpeakBuffer Then
                    clearSpeakBuffer()
                End If
                Dim shouldSpeak As Boolean = True

                ' A recognizer's prompt is skipped when one of its slots can already fire, unless
                ' AlwaysSpeakPrompt is set.
                If TypeOf t Is PEDSpracherkennerComponent Then
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    If Not sk.AlwaysSpeakPrompt Then
                        If sk.canSlotFire(Me) Then
                            shouldSpeak = False
                        End If
                    End If
                End If

                If shouldSpeak Then
                    If t.AddToSpeakBuffer Then
                        ' Hyphen plus line break is dropped so split words rejoin, and other line
                        ' breaks become spaces; "Tem-" CRLF "peratur" CRLF "hoch" becomes
                        ' "Temperatur hoch".
                        doSpeak(t, t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "), False, True)
                    End If

                    ' A second call with empty text flushes the buffer so the accumulated prompt
                    ' is spoken now.
                    If t.SpeakAndWaitFor Then
                        doSpeak(t, "", True, True)
                    End If
                End If
            End If

            If TypeOf t Is PEDSpracherkennerComponent Then
                ' Abhängig davon ob SR aktiviert, den Sprerrkennertimer scharfschalten
                If PEDClient.SREnabled OrElse PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") Then
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    showRecognizeBuffer()
                    recoState.timeout = sk.Timeout
                    recoState.starttime = System.DateTime.Now.Ticks
                    ' Makes doFire return without re-evaluating or restarting animTimer; the tick
                    ' handler later calls resumeAnimation to continue.
                    suspendAnimation = True
                    Dim b As Boolean = sk.canSlotFire(Me)

                    ' In emulation a dialog asks for input only if no slot can fire yet, and
                    ' confirmed input is appended to the recognition buffer.
                    If PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") AndAlso Not b Then
                        Dim d As New PEDSpracherkennerEmulForm()
                        d.PromptText = t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                        Dim result As DialogResult = d.ShowDialog(PEDClient.mainApp)
                        If result = DialogResult.OK Then
                            _recognizeBuffer &= d.SRInput
                        End If
                        d.Dispose()
                    End If

                    ' A zero timeout is evaluated at once; otherwise the recognizer timer polls
                    ' every 250 ms until a slot can fire or the timeout passes.
                    If sk.Timeout = 0 Then
                        _recognizeTimer_Tick(Nothing, Nothing)
                    Else
                        _recognizeTimer.Interval = 250
                        _recognizeTimer.Enabled = True
                    End If

                    Return
                End If

                ' Timer_Proc manuell aufrufen um den
                ' Erkennungsprozess anzustossen
                _recognizeTimer_Tick(Nothing, Nothing)

                Return
            End If

            ' Keeps the normal transition highlighted one more interval before its firing changes
            ' the markings.
            Thread.Sleep(_animationInterval)
        Else
            ' Same sequence as the animated branch, only without the highlighting and pauses.
            If PEDClient.SREnabled OrElse PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") Then
                If TypeOf t Is PEDSpracherkennerComponent Then
                    showRecognizeBuffer()
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    If sk.ClearRecognitionBuffer Then
                        RecognizeBuffer = ""
                    End If
                    sk.initSpracherkennung(Me)
                End If
            End If

            If PEDClient.TTSEnabled Then
                If t.ClearSpeakBuffer Then
                    clearSpeakBuffer()
                End If
                Dim shouldSpeak As Boolean = True

                If TypeOf t Is PEDSpracherkennerComponent Then
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    If Not sk.AlwaysSpeakPrompt Then
                        If sk.canSlotFire(Me) Then
                            shouldSpeak = False
                        End If
                    End If
                End If

                If shouldSpeak Then
                    If t.AddToSpeakBuffer Then
                        doSpeak(t, t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "), False, True)
                    End If

                    If t.SpeakAndWaitFor Then
                        doSpeak(t, "", True, True)
                    End If
                End If
            End If

            '-----------------------------------------------------------------------------------------------
            ' EXPERIMENTAL:
            '   Animation wird hier gestoppt und erst im _recognizeTimer_Tick-Eventhandler
            '   oder im resumeAnimation wieder aufgenommen!
            '   (nach false-> true:  _initialized=false!!!)
            '-----------------------------------------------------------------------------------------------
            If TypeOf t Is PEDSpracherkennerComponent Then
                ' Abhängig davon ob SR aktiviert, den Sprerrkennertimer scharfschalten
                If PEDClient.SREnabled OrElse PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") Then
                    Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)
                    showRecognizeBuffer()
                    recoState.timeout = sk.Timeout
                    recoState.starttime = System.DateTime.Now.Ticks
                    suspendAnimation = True

                    Dim b As Boolean = sk.canSlotFire(Me)

                    If PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") AndAlso Not b Then
                        Dim d As New PEDSpracherkennerEmulForm()
                        d.PromptText = t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                        Dim result As DialogResult = d.ShowDialog(PEDClient.mainApp)
                        If result = DialogResult.OK Then
                            _recognizeBuffer &= d.SRInput
                        End If
                        d.Dispose()
                    End If

                    If sk.Timeout = 0 Then
                        _recognizeTimer_Tick(Nothing, Nothing)
                    Else
                        _recognizeTimer.Interval = 250
                        _recognizeTimer.Enabled = True
                    End If

                    Return
                End If

                ' Timer_Proc manuell aufrufen um den
                ' Erkennungsprozess anzustossen
                _recognizeTimer_Tick(Nothing, Nothing)

                Return
            End If
        End If

        ' Recognizer transitions return earlier and fire in the tick handler, so reaching this
        ' point with one is only reported on the console.
        If TypeOf t Is PEDSpracherkennerComponent Then
            System.Console.Out.WriteLine("Error in Manager: Got a component that is of type Spracherkenner")
        ElseIf TypeOf t Is PEDTransitionComponent Then
            t.doFire(Me)
        End If

        If logTrace AndAlso (Not PEDClient.BottomBar Is Nothing) Then
            ' The snapshot is taken after doFire, so the trace row records markings and speak
            ' buffer as they are after the firing.
            Dim snapShot As Collections.ArrayList = createSnapShot()

            PEDClient.BottomBar.addSnapshotToLastRow(snapShot)
        End If

        If PEDClient.SREnabled AndAlso TypeOf t Is PEDSpracherkennerComponent Then
            Dim sk As PEDSpracherkennerComponent = CType(t, PEDSpracherkennerComponent)

            sk.resetSpracherkennung(Me)
        End If

        ' A final redraw and pause let the new markings be seen before the next step.
        If anim Then
            Editor.Refresh()
            Thread.Sleep(_animationInterval)
        End If
    End Sub

    Public Overridable Sub StartAnimation()
        ' doInit does nothing if already initialized, so StartAnimation after PauseAnimation
        ' resumes with the current markings.
        doInit()
        animTimer.Start()
    End Sub

    Public Overridable Sub PauseAnimation()
        ' Only stops the timer; markings and the enabled set stay as they are.
        animTimer.Stop()
    End Sub

    Public Overridable Sub StopAnimation()
        animTimer.Stop()

        ' Also stops the recognizer timer and clears suspension before the initial markings and
        ' selection are restored.
        loadInitialStellenValues()

        Editor.Refresh()

        _initialized = False
    End Sub

    Public Overridable Sub setupListen()
        ' The lists are cleared and rebuilt from the editor, so components added or removed since
        ' the last run are taken into account.
        AlleStellen.Clear()
        AlleTransitionen.Clear()
        FeuerbereiteTransitionen.Clear()
        _initialStellenValues.Clear()

        For i As Integer = 0 To Editor.GraphicComponentList.Count - 1
            Dim gc As GraphicComponent = CType(Editor.GraphicComponentList(i), GraphicComponent)

            ' Components that are neither places nor transitions, such as arcs or labels, are not
            ' collected.
            If TypeOf gc Is PEDStellenComponent Then
                AlleStellen.Add(gc)
            ElseIf TypeOf gc Is PEDTransitionComponent Then
                AlleTransitionen.Add(gc)
            End If
        Next
    End Sub

    Public Overridable Sub doInit()
        If _initialized = True Then
            Return
        End If

        '-----------------------------------------------------------------------------------------------
        ' Manager Abort Flag zurücksetzen um Run/Step nach Run/Step mit Shift wieder freizugeben und
        ' damit Folgeaktionen verhindert werden
        '-----------------------------------------------------------------------------------------------
        Abort = False

        _random = New Random() ' neuen Seed erzeugen (bzw. gleichen Seed setzen für Debug)

        ' bottom playqueue zurücksetzen
        If Not PEDClient.BottomBar Is Nothing Then
            PEDClient.BottomBar.reset()
        End If

        ' Sprachausgabe zurücksetzen
        clearSpeakBuffer()

        ' Order matters: places must be collected before their markings are saved, and both before
        ' the enabled set is computed.
        setupListen()

        saveInitialStellenValues()

        evalFeuerbereiteTransitionen()

        _initialized = True

        Editor.Refresh()
    End Sub

    Public Overridable Sub doFire()
        ' The timer is stopped before firing and restarted only in Play mode, so it cannot tick
        ' again while the slow, sleeping firing runs.
        animTimer.Stop()

        If Not _initialized Then
            doInit()
        End If

        ' An empty enabled set or an abort ends the run; in Play mode the client is switched via
        ' ModePlay, and in both Play and Schritt mode a beep sounds.
        If (FeuerbereiteTransitionen.Count = 0) OrElse Abort Then
            If Editor.pedMode = PEDMode.Play Then
                PEDClient.ModePlay()
                Beep()
            ElseIf Editor.pedMode = PEDMode.Schritt Then
                Beep()
            End If
            animTimer.Stop()
        Else
            Dim length As Integer = FeuerbereiteTransitionen.Count
            ' Uniform choice among the enabled transitions: with three enabled, n is 0, 1 or 2.
            Dim n As Integer = _random.Next(length)
            Dim t As PEDTransitionComponent = CType(FeuerbereiteTransitionen(n), PEDTransitionComponent)

            If animate Then
                centerOnGraphicComponent(t)
            End If

            fireTransition(t, animate)

            ' A recognizer firing set suspendAnimation, so the rest happens in resumeAnimation
            ' once recognition finishes.
            If suspendAnimation Then
                ' Animation abbrechen an dieser Stelle (wird mit resumeAnimation wieder aufgenommen!)
                Return
            End If

            ' The firing changed the markings, so the enabled set must be recomputed before the
            ' next tick picks from it.
            evalFeuerbereiteTransitionen()

            Editor.Refresh()

            If Editor.pedMode = PEDMode.Play Then
                animTimer.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counterpart to the early return in doFire: clears suspension, recomputes the enabled set and
    ''' restarts the timer only in Play mode.
    ''' </summary>
    Protected Sub resumeAnimation()
        ' Animation wieder aufnehmen (wird mit suspendAnimation angehalten!)
        suspendAnimation = False

        ' Fortfahren
        evalFeuerbereiteTransitionen()

        Editor.Refresh()

        If Editor.pedMode = PEDMode.Play Then
            animTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Each tick performs one step through doFire.
    ''' </summary>
    Private Sub animTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles animTimer.Tick
        doFire()
    End Sub

    Private Sub _recognizeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _recognizeTimer.Tick
        ' timer stoppen
        _recognizeTimer.Enabled = False

        ' hier jetzt testen ob spracheingabe stimmt bzw. timeout erreicht wurde
        Dim now As Long = System.DateTime.Now.Ticks
        Dim msecstimeout As Boolean = False

        ' Ticks are 100 ns, so dividing by 10000 gives milliseconds; slots are checked only while
        ' the elapsed time is below the timeout.
        If (now - recoState.starttime) / 10000 < recoState.timeout Then
            msecstimeout = CType(recoState.t, PEDSpracherkennerComponent).canSlotFire(Me)
        End If

        ' Fires when the timeout is zero, the elapsed time exceeds it, or a slot can fire; e.g.
        ' timeout 3000 with 1200 ms elapsed and no slot re-arms the timer, while 3100 ms fires
        ' regardless.
        If recoState.timeout = 0 OrElse ((now - recoState.starttime) / 10000 > recoState.timeout) OrElse _
            msecstimeout Then

            ' Spracherkennung ausführen...
            If TypeOf recoState.t Is PEDSpracherkennerComponent Then
                ' den Spracherkennungsbuffer anzeigen
                showRecognizeBuffer()

                ' The recognizer's doFire result is used as a slot code: -2 is logged as not
                ' recognized, -1 as empty, and 0 or more as the index of the chosen slot.
                Dim slotResult As Integer = CInt(CType(recoState.t, PEDSpracherkennerComponent).doFire(Me))

                If logTrace AndAlso (Not PEDClient.BottomBar Is Nothing) Then
                    Dim snapShot As Collections.ArrayList = createSnapShot()

                    PEDClient.BottomBar.addSnapshotToLastRow(snapShot)
                    If TypeOf recoState.t Is PEDSpracherkennerComponent Then
                        Dim sk As PEDSpracherkennerComponent = CType(recoState.t, PEDSpracherkennerComponent)
                        If slotResult = -2 Then
                            PEDClient.BottomBar.addTextToLastRow(" - Nicht erkannt")
                        ElseIf slotResult = -1 Then
                            PEDClient.BottomBar.addTextToLastRow(" - Leer")
                        ElseIf slotResult >= 0 Then
                            ' A non-negative result indexes SlotList, and that slot's Command is
                            ' appended to the trace row.
                            PEDClient.BottomBar.addTextToLastRow(" - " & CType(sk.SlotList.Item(slotResult), PEDSpracherkennerSlot).Command)
                        End If
                    End If
                End If

                If PEDClient.SREnabled AndAlso TypeOf recoState.t Is PEDSpracherkennerComponent Then
                    Dim sk As PEDSpracherkennerComponent = CType(recoState.t, PEDSpracherkennerComponent)

                    sk.resetSpracherkennung(Me)
                End If

                ' AnimationInterval nur wenn animate aktiv
                If recoState.anim Then
                    Editor.Refresh()
                    Thread.Sleep(_animationInterval)
                End If

                ' Animation wieder aufnehmen
                resumeAnimation()
            Else
                System.Console.Out.WriteLine("Error in PEDManager: Timer_Proc got element that is not of type Spracherkenner!")
            End If
        Else
            ' Neither a slot nor the timeout decided yet, so the timer is re-armed and checks
            ' again on the next tick.
            _recognizeTimer.Enabled = True

        End If
    End Sub
End Class

''' <summary>
''' One place's ID, token count and limit, used for the saved initial markings and for trace
''' snapshots.
''' </summary>
Public Class PEDManagerStruct
    Inherits Object

    Public id As String = ""
    Public marken As Integer = 0
    Public limit As Integer = 0
End Class

''' <summary>
''' Pending state of one recognizer firing, filled by fireTransition and read by
''' _recognizeTimer_Tick; timeout is in milliseconds and starttime in DateTime ticks.
''' </summary>
Public Class RecognizeState
    Inherits Object

    Public t As PEDTransitionComponent
    Public anim As Boolean
    Public input As Collections.ArrayList
    Public output As Collections.ArrayList
    Public timeout As Integer
    Public starttime As Long
End Class
