' Decides whether a transition may fire, and carries out the firing on the places around it.
' canFire walks the input connections and checks each start place's Marken against the
' connection's Gewicht and type, then walks the output connections and checks each end place's
' Limit. doFire subtracts from places on Normal input connections and adds to every output place,
' without checking again. Two ordered listener lists are notified: start listeners from
' doFireStart, and end listeners at the end of doFire. A place found above
' Engine.MaxMarkenProStelle during the check sets Engine.Abort.
Imports System.Collections
Public Class PNTransition
    Inherits PNElement

    Protected _transitionListenerStart As ArrayList                    'ArrayList mit Eventlistenern
    Protected _transitionListenerEnd As ArrayList                    'ArrayList mit Eventlistenern
    ''' <summary>
    ''' Starts True in the constructor, and setDirty and setClean are the only writers here.
    ''' </summary>
    Protected _isDirty As Boolean 'muss zuerst gesetzt worsein, bis es gefeuert wird

#Region "Properties"
    Public ReadOnly Property isDirty() As Boolean
        Get
            Return _isDirty
        End Get
    End Property

    Public ReadOnly Property isClean() As Boolean
        Get
            Return Not isDirty
        End Get
    End Property

    Public Sub setDirty()
        _isDirty = True
    End Sub

    Public Sub setClean()
        _isDirty = False
    End Sub
#End Region

    Public Sub New(ByVal engine As PNEngine)
        MyBase.New(engine)
        _transitionListenerStart = New ArrayList()
        _transitionListenerEnd = New ArrayList()
        _isDirty = True
    End Sub

#Region "Fire-Functions"
    ''' <summary>
    ''' Returns False at the first failing connection, so later connections are not examined. A
    ''' transition with no inputs or no outputs is never enabled, even when every check passes.
    ''' </summary>
    Public Overridable Function canFire() As Boolean
        Dim hasInputs As Boolean
        Dim hasOutputs As Boolean
        Dim i As Integer
        Dim inputConnections As ArrayList = getInputConnections()
        Dim outputConnections As ArrayList = getOutputConnections()

        hasOutputs = outputConnections.Count > 0
        hasInputs = inputConnections.Count > 0
        'Abbruchbedingung
        '  Zuerst Bedingungen der Inputstellen überprüfen
        For i = 0 To inputConnections.Count - 1
            Dim conn As PNVerbindung = CType(inputConnections(i), PNVerbindung)
            Dim stelle As PNStelle = CType(conn.StartElement, PNStelle)
            ' An input place above the engine's maximum ends the check at once and sets
            ' Engine.Abort.
            If (stelle.Marken > Engine.MaxMarkenProStelle) Then
                Engine.Abort = True
                Return False
            End If
            'Stellenstand größer Gewicht
            'oder bei negativen Bögen, wenn Stellenstand kleiner als Gewicht ist
            Select Case conn.Typ
                Case PNVerbindungsTyp.Normal
                    If stelle.Marken < conn.Gewicht Then
                        Return False
                    End If
                Case PNVerbindungsTyp.Positiv
                    If stelle.Marken < conn.Gewicht Then
                        Return False
                    End If
                Case PNVerbindungsTyp.Negativ
                    If stelle.Marken >= conn.Gewicht Then
                        Return False
                    End If

            End Select

        Next


        '  Dann Bedingungen der Outputstellen überprüfen
        For i = 0 To outputConnections.Count - 1
            Dim conn As PNVerbindung = CType(outputConnections(i), PNVerbindung)
            Dim stelle As PNStelle = CType(conn.EndElement, PNStelle)
            ' Unlike the input loop, an output place above the maximum sets Abort but does not
            ' return, so the limit check below still runs.
            If (stelle.Marken > Engine.MaxMarkenProStelle) Then
                Engine.Abort = True
            End If
            'Stellenmarkenstand + Gewicht kleiner Stellenlimit 

            'Zu fein: Zustand beim feuern nach Transitonsgewicht abändern. 
            'Complex sonst und macht keinen Sinn, da Pos und Neg Kanten
            'einen Ausgleichenden Einfluß haben als Input.
            'Mit der Zeit, jenachdem wie die Datenstrukturen für das Rechteck(Begrenzung)
            'aufgebaut sind, geht das Feuer von der Zielstelle zur Ursprungsstelle vom 
            'feineren in den gröberen Automatisch.
            If stelle.Limit > 0 Then
                Dim k As Integer
                Dim con As PNVerbindung = Nothing
                ' Only the first Normal connection from this place is counted. Positiv and Negativ
                ' connections never lower the total, because doFire takes no Marken through them.
                For k = 0 To inputConnections.Count - 1
                    Dim _con As PNVerbindung = CType(inputConnections(k), PNVerbindung)
                    If (_con.StartElement Is stelle) Then
                        If _con.Typ = PNVerbindungsTyp.Normal Then
                            con = _con
                            Exit For
                        End If
                    End If
                Next
                If con Is Nothing Then
                    If conn.Gewicht + stelle.Marken > stelle.Limit Then
                        Return False
                    End If
                Else
                    If conn.Gewicht + (stelle.Marken - con.Gewicht) > stelle.Limit Then
                        Return False
                    End If
                End If
            End If
        Next


        ' Reached only when every connection passed, and true only with at least one input and one
        ' output connection.
        Return If(Not (hasInputs And hasOutputs), False, True)
    End Function


    ''' <summary>
    ''' Only notifies the start listeners and moves no Marken; the net changes only in doFire.
    ''' </summary>
    Public Overridable Sub doFireStart()
        fireTransitionEventStart()
    End Sub

    ''' <summary>
    ''' Does not call canFire itself, and subtracts and adds unconditionally. Always returns
    ''' Nothing.
    ''' </summary>
    Public Overridable Function doFire() As Object
        Dim i As Integer
        Dim inputConnections As ArrayList = getInputConnections()
        Dim outputConnections As ArrayList = getOutputConnections()

        '  Zuerst Bedingungen der Inputstellen übernehmen 
        '  -> also die n marken abziehen
        For i = 0 To inputConnections.Count - 1
            Dim conn As PNVerbindung = CType(inputConnections(i), PNVerbindung)
            Dim stelle As PNStelle = CType(conn.StartElement, PNStelle)
            Dim verbTyp As PNVerbindungsTyp = conn.Typ()
            ' Only Normal connections consume Marken. Positiv and Negativ connections act only as
            ' tests in canFire and leave the start place unchanged.
            If verbTyp = PNVerbindungsTyp.Normal Then
                stelle.Marken = stelle.Marken - conn.Gewicht
            End If
        Next


        '  Dann Bedingungen der Outputstellen übernehmen
        '  -> n Marken der gewichteten Kanten addieren     
        For i = 0 To outputConnections.Count - 1
            Dim conn As PNVerbindung = CType(outputConnections(i), PNVerbindung)
            Dim stelle As PNStelle = CType(conn.EndElement, PNStelle)
            ' Every output connection adds its Gewicht, whatever its type.
            stelle.Marken = stelle.Marken + conn.Gewicht
        Next

        ' End listeners run after all Marken are updated, so they see the new state.
        fireTransitionEventEnd()

        Return Nothing
    End Function
#End Region

#Region "Events"
    '' Transition feuert nun alle Ereignisse an alle die
    '' es interessiert.
    '' Kümmern sich die Stellen selbst drum, über vorhandene
    '' Bögen die Tokens in outgoing Kanten zu übertragen
    '' oder die Leistungen per Visitor in Gestalt einer
    '' Prozedur durchzuführen?

    Public Sub addTransitionListenerStart(ByVal l As TransitionListener)
        _transitionListenerStart.Add(l)
    End Sub

    ''' <summary>
    ''' Either branch leaves l at the front, so it is called before listeners added earlier.
    ''' </summary>
    Public Sub addTransitionListenerStartAtFirstPos(ByVal l As TransitionListener)
        If _transitionListenerStart.Count > 0 Then
            _transitionListenerStart.Insert(0, l)
        Else
            _transitionListenerStart.Add(l)
        End If
    End Sub

    ''' <summary>
    ''' Removes every copy of l, then sends exactly one removal notice to l, even if l was never in
    ''' the list.
    ''' </summary>
    Public Sub removeTransitionListenerStart(ByVal l As TransitionListener)
        Do While _transitionListenerStart.Contains(l)
            _transitionListenerStart.Remove(l)
        Loop
        fireTransitionListenerStartRemoveEvent(l)
    End Sub

    ''' <summary>
    ''' Takes the first entry each round. Since removeTransitionListenerStart drops all copies, each
    ''' distinct listener gets one notice.
    ''' </summary>
    Public Sub removeAllTransitionListenerStart()
        Do While _transitionListenerStart.Count > 0
            Dim l As TransitionListener = CType(_transitionListenerStart(0), TransitionListener)
            removeTransitionListenerStart(l)
        Loop
    End Sub

    ''' <summary>
    ''' Returns the list itself, so changes made through it alter which listeners are fired.
    ''' </summary>
    Public Function getTransitionListenerStart() As ArrayList
        Return _transitionListenerStart
    End Function

    Public Function containsTransitionListenerStart(ByVal l As TransitionListener) As Boolean 'darf nur einfacher Listener vorhanden sein (Strategie auswechselbar machen?)
        Return _transitionListenerStart.Contains(l)
    End Function

    ''' <summary>
    ''' Calls the listeners in list order, with Nothing as the second argument.
    ''' </summary>
    Public Overridable Sub fireTransitionEventStart()
        Dim i As Integer
        For i = 0 To _transitionListenerStart.Count - 1
            Dim l As TransitionListener = CType(_transitionListenerStart(i), TransitionListener)
            l.transitionFiredStart(Me, Nothing)
        Next

    End Sub

    Public Sub fireTransitionListenerStartRemoveEvent(ByVal l As TransitionListener)
        l.transitionRemovedStart(Me)
    End Sub

#End Region

#Region "End Events"
    Public Sub addTransitionListenerEnd(ByVal l As TransitionListener)
        _transitionListenerEnd.Add(l)
    End Sub

    ''' <summary>
    ''' Same front-insert rule as the start list.
    ''' </summary>
    Public Sub addTransitionListenerEndAtFirstPos(ByVal l As TransitionListener)
        If _transitionListenerEnd.Count > 0 Then
            _transitionListenerEnd.Insert(0, l)
        Else
            _transitionListenerEnd.Add(l)
        End If
    End Sub

    ''' <summary>
    ''' Works like the start variant: all copies are removed, and one removal notice is sent.
    ''' </summary>
    Public Sub removeTransitionListenerEnd(ByVal l As TransitionListener)
        Do While _transitionListenerEnd.Contains(l)
            _transitionListenerEnd.Remove(l)
        Loop
        fireTransitionListenerEndRemoveEvent(l)
    End Sub

    Public Sub removeAllTransitionListenerEnd()
        Do While _transitionListenerEnd.Count > 0
            Dim l As TransitionListener = CType(_transitionListenerEnd(0), TransitionListener)
            removeTransitionListenerEnd(l)
        Loop
    End Sub

    Public Function getTransitionListenerEnd() As ArrayList
        Return _transitionListenerEnd
    End Function

    Public Function containsTransitionListenerEnd(ByVal l As TransitionListener) As Boolean 'darf nur einfacher Listener vorhanden sein (Strategie auswechselbar machen?)
        Return _transitionListenerEnd.Contains(l)
    End Function

    ''' <summary>
    ''' Raised at the end of doFire, after the output places have been updated.
    ''' </summary>
    Public Overridable Sub fireTransitionEventEnd()
        Dim i As Integer
        For i = 0 To _transitionListenerEnd.Count - 1
            Dim l As TransitionListener = CType(_transitionListenerEnd(i), TransitionListener)
            l.transitionFiredEnd(Me, Nothing)
        Next
    End Sub

    Public Sub fireTransitionListenerEndRemoveEvent(ByVal l As TransitionListener)
        l.transitionRemovedEnd(Me)
    End Sub
#End Region

#Region "XML"
    ''' <summary>
    ''' Only "transition" elements are read. The three flags are optional, and a missing one leaves
    ''' its property as it was; Boolean.Parse accepts True or False in any case and throws on other
    ''' text.
    ''' </summary>
    Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        If reader.Name.Equals("transition") Then
            Me.ID = reader.GetAttribute("id")
            Me.Text = reader.GetAttribute("text")
            If reader.GetAttribute("clearSpeakBuffer") IsNot Nothing Then
                Me.ClearSpeakBuffer = Boolean.Parse(reader.GetAttribute("clearSpeakBuffer"))
            End If
            If reader.GetAttribute("addToSpeakBuffer") IsNot Nothing Then
                Me.AddToSpeakBuffer = Boolean.Parse(reader.GetAttribute("addToSpeakBuffer"))
            End If
            If reader.GetAttribute("speakAndWaitFor") IsNot Nothing Then
                Me.SpeakAndWaitFor = Boolean.Parse(reader.GetAttribute("speakAndWaitFor"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flags are written only when True, so a False flag is saved by leaving it out, and loading
    ''' then leaves the property untouched.
    ''' </summary>
    Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("transition")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("text", "" & Me.Text)
        If Me.ClearSpeakBuffer Then
            writer.WriteAttributeString("clearSpeakBuffer", "True")
        End If
        If Me.AddToSpeakBuffer Then
            writer.WriteAttributeString("addToSpeakBuffer", "True")
        End If
        If Me.SpeakAndWaitFor Then
            writer.WriteAttributeString("speakAndWaitFor", "True")
        End If
        writer.WriteEndElement()
    End Sub
#End Region

End Class
