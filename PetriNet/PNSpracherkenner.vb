''' <summary>
''' A Petri-net transition that routes tokens by matching the engine's shared RecognizeBuffer text
''' against a list of command slots. Each slot owns a pair of output selection points starting at
''' 10. Points 6–7 take the empty-buffer case, points 8–9 take the not-recognized case, and points
''' below 6 are fed on every firing. doFire removes input tokens, tests every slot against the
''' buffer, deposits tokens and raises listener events, and may consume or clear the buffer.
''' initSpracherkennung builds a SpeechLib command grammar from the slots, or loads one from a file,
''' while the recognition context is paused. loadXML and saveXML persist the settings and nested
''' slots.
''' </summary>
Public Class PNSpracherkenner
     Inherits PNTransition


    ''' <summary>
    ''' Holds PNSpracherkennerSlot objects; a slot's position in this list fixes its output
    ''' selection points at 10+2*index and 10+2*index+1.
    ''' </summary>
    Protected _slotList As New ArrayList
    ''' <summary>
    ''' Round-tripped through the timeout XML attribute; nothing else in this class reads it.
    ''' </summary>
    Protected _timeout As Integer = 5000
    Protected _echo As Boolean = False
    Protected _clearRecognitionBuffer As Boolean = True
    ''' <summary>
    ''' When true, the not-recognized branch of fireConnectionsOnSlot empties the engine's
    ''' RecognizeBuffer after depositing tokens.
    ''' </summary>
    Protected _NotRecognizedClearBuffer As Boolean = True
    ''' <summary>
    ''' The bracketed default counts as "no grammar file" in useGrammerFile, so it is neither loaded
    ''' nor saved.
    ''' </summary>
    Protected _grammerFile As String = "[Sprachbefehle]"
    Protected _alwaysSpeakPropmpt As Boolean = False
    ''' <summary>
    ''' Snapshot of the buffer taken in doFire before any slot consumes or clears it.
    ''' </summary>
    Protected _lastRecognized As String = ""
    Private _debug As Boolean = True


Public ReadOnly Property SlotList() As ArrayList
    Get
        Return _slotList
    End Get
End Property
Public Property Timeout() As Integer
    Get
        Return _timeout
    End Get
    Set(ByVal Value As Integer)
        _timeout = Value
    End Set
End Property
Public Property Echo() As Boolean
    Get
        Return _echo
    End Get
    Set(ByVal Value As Boolean)
        _echo = Value
    End Set
End Property

Public Property AlwaysSpeakPrompt() As Boolean
    Get
        Return _alwaysSpeakPropmpt
    End Get
    Set(ByVal Value As Boolean)
        _alwaysSpeakPropmpt = Value
    End Set
End Property
Public Property ClearRecognitionBuffer() As Boolean
    Get
        Return _clearRecognitionBuffer
    End Get
    Set(ByVal Value As Boolean)
        _clearRecognitionBuffer = Value
    End Set
End Property
Public Property OnNotRecognizedClearRecognitionBuffer() As Boolean
    Get
        Return _NotRecognizedClearBuffer
    End Get
    Set(ByVal Value As Boolean)
        _NotRecognizedClearBuffer = Value
    End Set
End Property
Public Property GrammerFile() As String
    Get
        Return _grammerFile
    End Get
    Set(ByVal Value As String)
        _grammerFile = Value
    End Set
End Property
Public ReadOnly Property useGrammerFile() As Boolean
    Get
        ' A name that is Nothing, three characters or shorter, or equal to the default placeholder
        ' disables file loading. For example, "a.x" gives False, while "cmd.xml" gives True.
        Return Not (IsNothing(_grammerFile) _
               OrElse _grammerFile.Length <= 3 _
               OrElse _grammerFile.Equals("[Sprachbefehle]"))
    End Get
End Property

Public Property LastRecognized() As String
    Get
        Return _lastRecognized
    End Get
    Set(ByVal Value As String)
        _lastRecognized = Value
    End Set
End Property

Public Sub New(ByVal engine As PNEngine)
    MyBase.New(engine)
End Sub

''' <summary>
''' Deposits tokens for one outcome. idx values 0..Count-1 are slots, Count means empty and Count+1
''' means not recognized. Any other value does nothing. Only Normal connections that start at this
''' transition are served, and each adds its Gewicht to its end place.
''' </summary>
Public Sub fireConnectionsOnSlot(ByVal idx As Integer)
    ' The empty-buffer outcome feeds the connections leaving selection points 6 and 7.
    If (idx = SlotList.Count) Then
        'EMPTY
        Dim i As Integer
        For i = 0 To Connections.Count - 1
            Dim con As PNVerbindung = CType(Connections(i), PNVerbindung)
            If con.StartElement Is Me _
            AndAlso con.Typ = PNVerbindungsTyp.Normal _
            AndAlso con.StartSelectionPointIndex >= 6 _
            AndAlso con.StartSelectionPointIndex <= 7 Then
                Dim st As PNStelle = con.EndElement
                st.Marken += con.Gewicht
            End If
        Next
    Else
        ' The not-recognized outcome feeds points 8 and 9, then optionally wipes the buffer.
        If (idx = SlotList.Count + 1) Then
            'NOT-RECOGNIZED
            Dim i As Integer
            For i = 0 To Connections.Count - 1
                Dim con As PNVerbindung = CType(Connections(i), PNVerbindung)
                If con.StartElement Is Me _
                AndAlso con.Typ = PNVerbindungsTyp.Normal _
                AndAlso con.StartSelectionPointIndex >= 8 _
                AndAlso con.StartSelectionPointIndex <= 9 Then
                    Dim st As PNStelle = con.EndElement
                    st.Marken += con.Gewicht
                End If
            Next
            If OnNotRecognizedClearRecognitionBuffer Then
                Engine.RecognizeBuffer = ""
            End If

        ElseIf (idx >= 0 AndAlso idx <= SlotList.Count - 1) Then
            Dim i As Integer      'Slot feuern
            For i = 0 To Connections.Count - 1
                Dim con As PNVerbindung = CType(Connections(i), PNVerbindung)
                If con.StartElement Is Me _
                AndAlso con.Typ = PNVerbindungsTyp.Normal _
                AndAlso con.StartSelectionPointIndex >= 10 + 2 * idx _
                AndAlso con.StartSelectionPointIndex <= 10 + 2 * idx + 1 Then
                    Dim st As PNStelle = con.EndElement
                    st.Marken += con.Gewicht
                End If
            Next
        End If
    End If
End Sub
''' <summary>
''' Tests the same match rules as doFire, with no side effects, and returns True if at least one
''' slot matches. Comparison is case-insensitive through ToUpper. Only the first flag set among
''' startsWith, contains and exact is applied for each slot.
''' </summary>
Public Function canSlotFire() As Boolean
    Dim cfire As Boolean = False
    Dim idx As Integer = 0
    For idx = 0 To SlotList.Count - 1
        Dim slot As PNSpracherkennerSlot = CType(SlotList(idx), PNSpracherkennerSlot)

        If (slot._startsWith) Then 'starts with
            If (Engine.RecognizeBuffer.ToUpper.StartsWith(slot.Command.ToUpper)) Then
                cfire = True
            End If
        ElseIf (slot._contains) Then 'contains
            If (Engine.RecognizeBuffer.ToUpper.IndexOf(slot.Command.ToUpper) > -1) Then
                cfire = True
            End If
        ElseIf (slot._exact) Then 'exact
            If (Engine.RecognizeBuffer.ToUpper.Equals(slot.Command.ToUpper)) Then
                cfire = True
            End If
        End If
    Next
    Return cfire
End Function

''' <summary>
''' Replaces the engine's active grammar. The existing dictation is first switched off and unloaded.
''' The context is then paused, a command grammar is built or loaded, and dictation is reactivated
''' on the new grammar.
''' </summary>
Public Sub initSpracherkennung()
    If (Engine Is Nothing) Then Return

    Dim paused As Boolean = False
    Try


        Dim rContext As SpeechLib.SpSharedRecoContext
        Dim grammar As SpeechLib.ISpeechRecoGrammar
        Dim i As Integer
        Dim slot As PNSpracherkennerSlot
        Dim rule As SpeechLib.ISpeechGrammarRule


        rContext = Engine.TheEar.RecoContext
        grammar = Engine.TheEar.Grammar
        ' A first call can find no grammar yet, so the dictation shutdown is skipped in that case.
        If Not (grammar Is Nothing) Then
            grammar.DictationSetState(SpeechLib.SpeechRuleState.SGDSInactive)
            grammar.DictationUnload()

        End If
        ' paused is set only after Pause succeeds, so the Finally block resumes only a context
        ' that this call actually paused.
        rContext.Pause()
        paused = True

        If useGrammerFile Then
            Dim grammarFile As String
            grammarFile = Engine.FileName
            ' Resolves the grammar file next to the net's own file. For example, "C:\nets\a.pn"
            ' with "cmd.xml" gives "C:\nets\cmd.xml". With no slash in FileName, LastIndexOfAny
            ' returns -1, Substring throws, and the outer Catch handles it.
            grammarFile = grammarFile.Substring(0, grammarFile.LastIndexOfAny("\/".ToCharArray()))
            grammarFile = grammarFile + "\" + GrammerFile
            ' A failed load is reported in a message box but does not abort: the partly
            ' initialised grammar is still installed below.
            Try
                grammar = rContext.CreateGrammar(1)
                grammar.CmdLoadFromFile(grammarFile, SpeechLib.SpeechLoadOption.SLOStatic)
                grammar.CmdSetRuleState("TopLevelRule", SpeechLib.SpeechRuleState.SGDSActive)
            Catch ez As Exception
                If (_debug) Then Console.Out.WriteLine(ez.ToString)
                MessageBox.Show("Fehler in der Grammatik-Datei:" & Chr(13) & _
                                 "Grammatik: " & grammarFile & Chr(13) & _
                                 "Fehler: " & ez.ToString, _
                                "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End Try
        Else
            grammar = rContext.CreateGrammar(1)
            ' These early returns still pass through Finally, so the context is resumed.
            If (grammar Is Nothing) Then Return
            If (grammar.Rules Is Nothing) Then Return
            With grammar
            ' One dynamic top-level rule, with one word transition per non-empty slot command. The
            ' slot index is passed as both property id and value, and the slot weight as a Single,
            ' so a recognition result can be traced back to its slot.
            rule = .Rules.Add("TopLevelRule", SpeechLib.SpeechRuleAttributes.SRATopLevel Or SpeechLib.SpeechRuleAttributes.SRADynamic, 1)
            For i = 0 To SlotList.Count - 1
                slot = CType(SlotList(i), PNSpracherkennerSlot)
                If Not slot.Command Is Nothing AndAlso slot.Command.Length > 0 Then
                    rule.InitialState.AddWordTransition(Nothing, slot.Command, " ", SpeechLib.SpeechGrammarWordType.SGLexical, slot.Command, i, CObj(i), CSng(slot._weight))
                End If
            Next
            ' The dynamic rule changes must be committed before the rule state can be set to
            ' active.
            .Rules.Commit()
            .CmdSetRuleState("TopLevelRule", SpeechLib.SpeechRuleState.SGDSActive)
            End With
        End If

        'Grammatik aktivieren
        Engine.TheEar.Grammar = grammar

        grammar.DictationSetState(SpeechLib.SpeechRuleState.SGDSActive)
    Catch ex As Exception
    ' Errors are swallowed here and only printed when _debug is set; the Finally block still
    ' resumes the context.
    If (_debug) Then Console.Out.WriteLine(ex.ToString)
    Finally
        If paused Then Engine.TheEar.RecoContext.Resume()
    End Try
End Sub
Public Sub resetSpracherkennung()
   If (Engine Is Nothing) Then Return
End Sub

''' <summary>
''' Removes the slot's command from the buffer, case-insensitively, and rejoins the text around it
''' with single spaces. For example, "hallo licht an" minus "licht" becomes "hallo an". In
''' first-occurrence mode, a missing or empty command empties the whole buffer. In all-occurrences
''' mode it leaves the buffer unchanged.
''' </summary>
Public Overridable Sub consumeRecognized(ByVal slot As PNSpracherkennerSlot, Optional ByVal firstOccurence As Boolean = True)
    If firstOccurence Then
        Dim idx As Integer = Engine.RecognizeBuffer.ToLower.IndexOf(slot.Command.ToLower)
        If (idx >= 0 AndAlso slot.Command.Length > 0) Then
            Dim tmp As String = ""
            tmp = Engine.RecognizeBuffer.Substring(0, idx).Trim()
            ' The tail is appended only when text follows the match, which avoids a dangling
            ' separator.
            If (Engine.RecognizeBuffer.Length > idx + slot.Command.Length) Then
                tmp = tmp + " " + Engine.RecognizeBuffer.Substring(idx + slot.Command.Length).Trim()
            End If
            tmp = tmp.Trim
            Engine.RecognizeBuffer = tmp
        Else
            Engine.RecognizeBuffer = ""
        End If
    Else
        Dim idx As Integer = Engine.RecognizeBuffer.ToLower.IndexOf(slot.Command.ToLower)
        Dim stmp As String = Engine.RecognizeBuffer
        ' Repeats the search on the shortened string until no occurrence remains; the length guard
        ' prevents an endless loop on an empty command.
        While (idx >= 0 AndAlso slot.Command.Length > 0)
            Dim tmp As String = ""
            tmp = stmp.Substring(0, idx).Trim()
            If (stmp.Length > idx + slot.Command.Length) Then
                tmp = tmp + " " + stmp.Substring(idx + slot.Command.Length).Trim()
            End If
            tmp = tmp.Trim
            stmp = tmp
            idx = stmp.ToLower.IndexOf(slot.Command.ToLower)
        End While
        Engine.RecognizeBuffer = stmp
    End If
End Sub
Public Overridable Sub clearRecognizedBuffer()
    Engine.RecognizeBuffer = ""
End Sub

''' <summary>
''' Enabling depends only on the base transition rules; a slot match is not required to fire.
''' </summary>
Public Overrides Function canFire() As Boolean
    Return MyBase.canFire()

End Function

Public Overrides Sub doFireStart()
    fireSpracherkennerEventStart(Nothing)
End Sub

''' <summary>
''' Removes input tokens, then checks every slot in list order. The return value is the index of the
''' last slot that matched, -1 for the empty fallback and -2 for the not-recognized fallback.
''' </summary>
Public Overrides Function doFire() As Object
    'Ein Token für jede eingehende Verbindung ableiten
    Dim i As Integer

    Dim slotidx As Integer = -1
    ' Each Normal incoming connection takes its Gewicht from the source place.
    For i = 0 To Connections.Count - 1
        Dim con As PNVerbindung = CType(Connections(i), PNVerbindung)
        If con.EndElement Is Me _
        AndAlso con.Typ = PNVerbindungsTyp.Normal Then
            Dim st As PNStelle = con.StartElement
            st.Marken = st.Marken - con.Gewicht
        End If
    Next
    LastRecognized = Engine.RecognizeBuffer
    Dim fired As Boolean = False
    Dim idx As Integer = 0
    ' Every matching slot fires, not just the first. Consuming or clearing by an earlier slot
    ' changes what later slots see. For example, with buffer "licht an", if slot 0 (startsWith
    ' "licht", clear) fires and clears the buffer, slot 1 (contains "an") no longer matches.
    For idx = 0 To SlotList.Count - 1
        Dim slot As PNSpracherkennerSlot = CType(SlotList(idx), PNSpracherkennerSlot)

        If (slot._startsWith) Then 'starts with
            If (Engine.RecognizeBuffer.ToUpper.StartsWith(slot.Command.ToUpper)) Then
                fireConnectionsOnSlot(idx)
                fireSpracherkennerEventEnd(slot)
                slotidx = idx
                ' Speaks the command back before the buffer is changed.
                If Echo Then Engine.doSpeak(slot.Command, True)
                If slot._consume Then consumeRecognized(slot)
                If slot._clearBuffer Then clearRecognizedBuffer()

                fired = True
            End If
        ElseIf (slot._contains) Then 'contains
            If (Engine.RecognizeBuffer.ToUpper.IndexOf(slot.Command.ToUpper) > -1) Then
                fireConnectionsOnSlot(idx)
                fireSpracherkennerEventEnd(slot)
                slotidx = idx
                If Echo Then Engine.doSpeak(slot.Command, True)
                If slot._consume Then consumeRecognized(slot)
                If slot._clearBuffer Then clearRecognizedBuffer()

                fired = True
            End If
        ElseIf (slot._exact) Then 'exact
            If (Engine.RecognizeBuffer.ToUpper.Equals(slot.Command.ToUpper)) Then
                fireConnectionsOnSlot(idx)
                fireSpracherkennerEventEnd(slot)
                slotidx = idx
                If Echo Then Engine.doSpeak(slot.Command, True)
                If slot._consume Then consumeRecognized(slot)
                If slot._clearBuffer Then clearRecognizedBuffer()

                fired = True
            End If
        End If
    Next
    ' Fallback when no slot matched. The buffer is untouched in that case, so exactly one of this
    ' branch or the next one runs. Listeners receive a synthetic slot describing the outcome.
    If Not fired AndAlso Engine.RecognizeBuffer.Length = 0 Then
        fireConnectionsOnSlot(SlotList.Count)
        Dim emptySlot As New PNSpracherkennerSlot
        With emptySlot
            ._type = PNSpracherkennerSlot.SlotType.Empty
            .Command = "Leer"
            ._exact = True
            ._clearBuffer = True
            ._weight = 1
        End With
        fireSpracherkennerEventEnd(emptySlot)

        slotidx = -1
    End If
    ' A non-empty, unmatched buffer goes to points 8–9; fireConnectionsOnSlot may then clear it
    ' according to OnNotRecognizedClearRecognitionBuffer.
    If Not fired AndAlso Engine.RecognizeBuffer.Length > 0 Then
        fireConnectionsOnSlot(SlotList.Count + 1)
        Dim notRecognizedSlot As New PNSpracherkennerSlot
        With notRecognizedSlot
            ._type = PNSpracherkennerSlot.SlotType.NotRecognized
            .Command = "Nicht erkannt"
            ._exact = True
            ._clearBuffer = True
            ._weight = 1
        End With
        fireSpracherkennerEventEnd(notRecognizedSlot)
        slotidx = -2
    End If
    'Connections im Fallsitzten bedienen
    For i = 0 To Connections.Count - 1
        Dim con As PNVerbindung = CType(Connections(i), PNVerbindung)
        ' Connections from selection points 0–5 receive tokens on every firing, whatever was
        ' recognized.
        If con.StartElement Is Me _
        AndAlso con.Typ = PNVerbindungsTyp.Normal _
        AndAlso con.StartSelectionPointIndex < 6 Then
            Dim st As PNStelle = con.EndElement
            st.Marken = st.Marken + con.Gewicht
        End If
    Next
    ' Listeners receive one event per matched or fallback slot first, then a final event with
    ' Nothing that marks the end of the firing.
    fireSpracherkennerEventEnd(Nothing)
    Return slotidx
End Function

''' <summary>
''' Base transition events are rerouted through the recognizer events with no slot attached.
''' </summary>
Public Overrides Sub fireTransitionEventStart()
    fireSpracherkennerEventStart(Nothing)
End Sub
Public Overrides Sub fireTransitionEventEnd()
    fireSpracherkennerEventEnd(Nothing)
End Sub
''' <summary>
''' Each start listener is called with this transition and the slot; Nothing means no specific slot.
''' </summary>
Public Overridable Sub fireSpracherkennerEventStart(ByVal slot As PNSpracherkennerSlot)

    Dim i As Integer
    For i = 0 To _transitionListenerStart.Count - 1
        Dim [event] As TransitionListener = CType(_transitionListenerStart(i), TransitionListener)
        [event].transitionFiredStart(Me, slot)
    Next
End Sub
Public Overridable Sub fireSpracherkennerEventEnd(ByVal slot As PNSpracherkennerSlot)

    Dim i As Integer
    For i = 0 To _transitionListenerEnd.Count - 1
        Dim [event] As TransitionListener = CType(_transitionListenerEnd(i), TransitionListener)
        [event].transitionFiredEnd(Me, slot)
    Next
End Sub


''' <summary>
''' Runs only when the reader is on a speechRecognizer element. Absent attributes keep their current
''' values, and Boolean.Parse or Integer.Parse throw on malformed text. Loaded slots are appended to
''' SlotList, not substituted for it.
''' </summary>
Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
    If (reader.Name.Equals("speechRecognizer")) Then
        ID = reader.GetAttribute("id")
        Text = reader.GetAttribute("text")
        If Not reader.GetAttribute("clearSpeakBuffer") Is Nothing Then
            ClearSpeakBuffer = Boolean.Parse(reader.GetAttribute("clearSpeakBuffer"))
        End If
        If Not reader.GetAttribute("addToSpeakBuffer") Is Nothing Then
            AddToSpeakBuffer = Boolean.Parse(reader.GetAttribute("addToSpeakBuffer"))
        End If
        If Not reader.GetAttribute("speakAndWaitFor") Is Nothing Then
            SpeakAndWaitFor = Boolean.Parse(reader.GetAttribute("speakAndWaitFor"))
        End If
        If Not reader.GetAttribute("timeout") Is Nothing Then
            Timeout = Integer.Parse(reader.GetAttribute("timeout"))
        End If
        If Not reader.GetAttribute("clearRecognitionBuffer") Is Nothing Then
            ClearRecognitionBuffer = Boolean.Parse(reader.GetAttribute("clearRecognitionBuffer"))
        End If
        If Not reader.GetAttribute("onNotRecognizedClearRecognitionBuffer") Is Nothing Then
            OnNotRecognizedClearRecognitionBuffer = Boolean.Parse(reader.GetAttribute("onNotRecognizedClearRecognitionBuffer"))
        End If
        If Not reader.GetAttribute("echo") Is Nothing Then
            Echo = Boolean.Parse(reader.GetAttribute("echo"))
        End If
        If Not reader.GetAttribute("grammer") Is Nothing Then
            GrammerFile = reader.GetAttribute("grammer")
        End If
        If Not reader.GetAttribute("promptAlways") Is Nothing Then
            AlwaysSpeakPrompt = Boolean.Parse(reader.GetAttribute("promptAlways"))
        End If


        If Not reader.IsEmptyElement Then
            reader.Read()
            ' Reads child nodes until a node named speechRecognizer without attributes appears,
            ' which is taken to be the closing tag. Unexpected named nodes are logged when _debug
            ' is set, and unnamed nodes are skipped silently.
            While Not (Not reader.HasAttributes _
                      AndAlso reader.Name.Equals("speechRecognizer"))

                If (reader.Name.Equals("speechRecognizerSlot")) Then
                    Dim slot As New PNSpracherkennerSlot
                    slot.loadXML(reader)
                    SlotList.Add(slot)
                Else
                    If reader.Name.Length > 0 Then
                        If (_debug) Then Console.Out.WriteLine("Error loading: Wrong component in path! [" + ID + "], <" + reader.Name + ">")
                    End If
                End If
                reader.Read()
            End While
        End If
    End If

End Sub

''' <summary>
''' The three speak flags are written only when True, and the grammar only when useGrammerFile
''' holds. A reload therefore keeps the defaults for anything omitted.
''' </summary>
Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
    writer.WriteStartElement("speechRecognizer")


    writer.WriteAttributeString("id", ID)
    ' Concatenating with "" writes an empty attribute when Text is Nothing.
    writer.WriteAttributeString("text", "" + Text)
    If (ClearSpeakBuffer) Then writer.WriteAttributeString("clearSpeakBuffer", "True")
    If (AddToSpeakBuffer) Then writer.WriteAttributeString("addToSpeakBuffer", "True")
    If (SpeakAndWaitFor) Then writer.WriteAttributeString("speakAndWaitFor", "True")
    writer.WriteAttributeString("timeout", "" + CStr(Timeout))
    writer.WriteAttributeString("clearRecognitionBuffer", ClearRecognitionBuffer.ToString)
    writer.WriteAttributeString("onNotRecognizedClearRecognitionBuffer", OnNotRecognizedClearRecognitionBuffer.ToString)
    writer.WriteAttributeString("echo", Echo.ToString)
    writer.WriteAttributeString("promptAlways", AlwaysSpeakPrompt.ToString)
    If (useGrammerFile) Then writer.WriteAttributeString("grammer", GrammerFile)
    Dim i As Integer
    For i = 0 To SlotList.Count - 1
        Dim slot As PNSpracherkennerSlot = CType(SlotList(i), PNSpracherkennerSlot)
        slot.saveXML(writer)
    Next

    writer.WriteEndElement()
End Sub

End Class

'Spracherkennerslot
Public Class PNSpracherkennerSlot
    Protected _cmd As String = ""
    ''' <summary>
    ''' Match mode flags are checked in the order startsWith, contains, exact. Because startsWith
    ''' defaults to True, contains or exact take effect only when startsWith is set to False.
    ''' </summary>
    Public _startsWith As Boolean = True
    Public _contains As Boolean = False
    Public _exact As Boolean = False
    ''' <summary>
    ''' When set, doFire calls consumeRecognized in its default first-occurrence mode.
    ''' </summary>
    Public _consume As Boolean = True 'remove recognized from fullbuffer
    Public _clearBuffer As Boolean = False
    ''' <summary>
    ''' Passed to the grammar word transition as a Single in initSpracherkennung.
    ''' </summary>
    Public _weight As Double = 1
    ''' <summary>
    ''' Empty and NotRecognized mark the synthetic slots that doFire creates for listeners when no
    ''' real slot matched.
    ''' </summary>
    Public Enum SlotType
        Normal
        Empty
        NotRecognized
    End Enum
    Public _type As SlotType = SlotType.Normal


    Public Property Command() As String
        Get
            Return _cmd
        End Get
        Set(ByVal Value As String)
            _cmd = Value
        End Set
    End Property

    ''' <summary>
    ''' Acts only on a speechRecognizerSlot element. Flags whose attributes are absent keep their
    ''' field defaults, and Parse throws on malformed values.
    ''' </summary>
    Public Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        If reader.Name.Equals("speechRecognizerSlot") Then
            Command = reader.GetAttribute("command")
            If Not reader.GetAttribute("startsWith") Is Nothing Then
                _startsWith = Boolean.Parse(reader.GetAttribute("startsWith"))
            End If
            If Not reader.GetAttribute("contains") Is Nothing Then
                _contains = Boolean.Parse(reader.GetAttribute("contains"))
            End If
            If Not reader.GetAttribute("exact") Is Nothing Then
                _exact = Boolean.Parse(reader.GetAttribute("exact"))
            End If
            If Not reader.GetAttribute("consume") Is Nothing Then
                _consume = Boolean.Parse(reader.GetAttribute("consume"))
            End If
            If Not reader.GetAttribute("clear") Is Nothing Then
                _clearBuffer = Boolean.Parse(reader.GetAttribute("clear"))
            End If
            If Not reader.GetAttribute("weight") Is Nothing Then
                _weight = Double.Parse(reader.GetAttribute("weight"))
            End If

        End If


    End Sub
    ''' <summary>
    ''' Every attribute is always written. The weight goes through FormatNumber with two decimals,
    ''' so 0.756 is saved as 0.76 and reloads rounded.
    ''' </summary>
    Public Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("speechRecognizerSlot")
        writer.WriteAttributeString("command", Command)
        writer.WriteAttributeString("startsWith", _startsWith.ToString)
        writer.WriteAttributeString("contains", _contains.ToString)
        writer.WriteAttributeString("exact", _exact.ToString)
        writer.WriteAttributeString("consume", _consume.ToString)
        writer.WriteAttributeString("clear", _clearBuffer.ToString)
        writer.WriteAttributeString("weight", FormatNumber(_weight, 2))
        writer.WriteEndElement()
    End Sub
End Class ''Spracherkennerslot
