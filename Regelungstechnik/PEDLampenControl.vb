''' <summary>
''' Zusammenfassung für PEDLampenControl.
''' </summary>
''' 
Partial Public Class PEDLampenControl
    Implements TransitionListener

    ''' <summary>
    ''' The constructor only runs the designer setup. PEDClient stays Nothing until a caller assigns
    ''' it, and Editor, LampsPanel and the menu handlers all reach through it, so it must be set
    ''' before any of them is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '
        ' Erforderlich für die Windows Form-Designerunterstützung
        '
        InitializeComponent()
    End Sub


#Region " Eigenschaften "
    ''' <summary>
    ''' This is the backing field for the owning form. Properties, Editor and LampsPanel all read
    ''' through it, so assigning it ties this lamp to one document's editor and panel.
    ''' </summary>
    Protected _pedClient As PEDForm

    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while no form is attached, whereas Editor and LampsPanel read PEDClient
    ''' without this check.
    ''' </summary>
    Public ReadOnly Property Properties() As PropertiesManager
        Get
            If PEDClient Is Nothing Then
                Return Nothing
            Else
                Return PEDClient.Properties
            End If
        End Get
    End Property

    ''' <summary>
    ''' The editor resolves transition ids when transitions are added. It also supplies
    ''' GraphicComponentList, which the clean methods compare against.
    ''' </summary>
    Public ReadOnly Property Editor() As PEDGraphicEditorControl
        Get
            Return PEDClient.Editor
        End Get
    End Property

    ''' <summary>
    ''' This is the panel that holds this lamp among its siblings. The menu handlers below use it to
    ''' insert, remove and rebuild lamps by index.
    ''' </summary>
    Public ReadOnly Property LampsPanel() As PEDLampenPanel
        Get
            Return PEDClient.LampsPanel
        End Get
    End Property


    Public Sub createAll()
    End Sub

#End Region

#Region " Splitter Eigenschaft "
    Protected _splitter As Splitter
    Public Property Splitter() As Splitter
        Get
            Return _splitter
        End Get
        Set(ByVal Value As Splitter)
            _splitter = Value
        End Set
    End Property
#End Region

#Region " LampenText Eigenschaft "
    ''' <summary>
    ''' The text lives only in LabelText, so saveXML writes whatever the label currently shows.
    ''' Setting it repaints at once.
    ''' </summary>
    Public Property LampenText() As String
        Get
            Return LabelText.Text
        End Get
        Set(ByVal Value As String)
            LabelText.Text = Value
            Refresh()
        End Set
    End Property
#End Region

#Region " Lampen zustand "
    ''' <summary>
    ''' This is the single on/off flag. Image index 1 of ImageListLampe shows the lamp on and index
    ''' 0 shows it off, and switchOn and switchOff keep the flag and the image in step.
    ''' </summary>
    Protected _stateSwitchedOn As Boolean = False

    ''' <summary>
    ''' Guarded by the flag, so a repeated call changes nothing and causes no repaint. Likewise,
    ''' switchOff on a new lamp does nothing because the flag starts False.
    ''' </summary>
    Public Sub switchOn()
        If Not _stateSwitchedOn Then
            LabelImage.Image = ImageListLampe.Images(1)
            _stateSwitchedOn = True
            Refresh()
        End If
    End Sub
    Public Sub switchOff()
        If _stateSwitchedOn Then
            LabelImage.Image = ImageListLampe.Images(0)
            _stateSwitchedOn = False
            Refresh()
        End If
    End Sub
    Public Function isSwitchedOn() As Boolean
        Return _stateSwitchedOn
    End Function
    Public Function isSwitchedOff() As Boolean
        Return Not _stateSwitchedOn
    End Function
#End Region

#Region " Anmeldungen bzw. Transitionen die die Lampe zum schalten bringen "
    '' Werden angemeldet wenn die Lampe gestartet wird

    Public Sub transitionFiredStart(ByVal sender As PEDTransitionComponent, Optional ByVal data As Object = Nothing) Implements TransitionListener.transitionFiredStart
        '' Wird aufgerufen sobald die Transition (pedComponent) im PED schaltet
        If _switchOnTransition.Contains(sender) Then
            ' A data argument other than Nothing suppresses the switch, so only plain firings of a
            ' registered transition turn the lamp on. Firings from transitions not in
            ' _switchOnTransition are ignored.
            If data Is Nothing Then
                switchOn()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The transition calls this when it is removed from the net. removeSwitchOnTransition drops it
    ''' from the list and unregisters this lamp as its start listener.
    ''' </summary>
    Public Sub transitionRemovedStart(ByVal sender As PEDTransitionComponent) Implements TransitionListener.transitionRemovedStart
        If _switchOnTransition.Contains(sender) Then
            ' Wird aufgerufen sobald sender aus dem ped entfernt wird.
            removeSwitchOnTransition(sender)
        End If
    End Sub


#End Region
#Region " Anmeldungen bzw. Transitionen die die Lampe zum ausschalten bringen "
    '' Werden angemeldet wenn die Lampe gestartet wird

    Public Sub transitionFiredEnd(ByVal sender As PEDTransitionComponent, Optional ByVal data As Object = Nothing) Implements TransitionListener.transitionFiredEnd
        '' Wird aufgerufen sobald die Transition (pedComponent) im PED schaltet
        If _switchOffTransition.Contains(sender) Then
            ' Same rule as transitionFiredStart: only a registered switch-off transition firing
            ' with no data turns the lamp off.
            If data Is Nothing Then
                switchOff()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors transitionRemovedStart for the switch-off list and the end listener.
    ''' </summary>
    Public Sub transitionRemovedEnd(ByVal sender As PEDTransitionComponent) Implements TransitionListener.transitionRemovedEnd
        If _switchOffTransition.Contains(sender) Then
            ' Wird aufgerufen sobald sender aus dem ped entfernt wird.
            removeSwitchOffTransition(sender)
        End If
    End Sub

#End Region

#Region " Implementierung der Transitionen die die Lampe zum Schalten bringen."
    ''' <summary>
    ''' These are the transitions this lamp listens to. Each entry was also registered on the
    ''' transition itself, so removing through removeSwitchOnTransition or removeSwitchOffTransition
    ''' keeps both sides consistent. List order is the order saveXML writes.
    ''' </summary>
    Protected _switchOnTransition As New ArrayList
    Protected _switchOffTransition As New ArrayList

    ''' <summary>
    ''' Candidates are collected first because removing entries while indexing forward would shift
    ''' positions and skip or overrun elements. This only edits the list; it does not call
    ''' removeTransitionListenerStart on the dropped transitions.
    ''' </summary>
    Public Sub cleanSwitchOnListener()
        '' aus allen Transition herausnehmen die nicht mehr im Editor sind.
        Dim toRemoveList As New ArrayList
        For posInList As Integer = 0 To _switchOnTransition.Count - 1
            If Not Editor.GraphicComponentList.Contains(_switchOnTransition(posInList)) Then
                '' pedComponent ist nicht mer im Editor-Bereich,also aus Liste entfernen
                toRemoveList.Add(_switchOnTransition(posInList))
            End If
        Next
        'nun alle die gelösch werden sollen wirklich entfernen
        For posInList As Integer = 0 To toRemoveList.Count - 1
            ' The While loop removes every duplicate, because ArrayList.Remove deletes only the
            ' first match.
            While (_switchOnTransition.Contains(toRemoveList(posInList)))
                _switchOnTransition.Remove(toRemoveList(posInList))
            End While
        Next
    End Sub

    ''' <summary>
    ''' This mirrors cleanSwitchOnListener for the switch-off list, with the same two-pass removal.
    ''' </summary>
    Public Sub cleanSwitchOffListener()
        '' aus allen Transition herausnehmen die nicht mehr im Editor sind.
        Dim toRemoveList As New ArrayList
        For posInList As Integer = 0 To _switchOffTransition.Count - 1
            If Not Editor.GraphicComponentList.Contains(_switchOffTransition(posInList)) Then
                '' pedComponent ist nicht mer im Editor-Bereich,also aus Liste entfernen
                toRemoveList.Add(_switchOffTransition(posInList))
            End If
        Next
        'nun alle die gelösch werden sollen wirklich entfernen
        For posInList As Integer = 0 To toRemoveList.Count - 1
            While (_switchOffTransition.Contains(toRemoveList(posInList)))
                _switchOffTransition.Remove(toRemoveList(posInList))
            End While
        Next
    End Sub

    ''' <summary>
    ''' Returns the live list, not a copy. Callers that change it bypass listener registration on
    ''' the transitions.
    ''' </summary>
    Public Function switchOnTransitions() As ArrayList
        Return _switchOnTransition
    End Function
    Public Function switchOffTransitions() As ArrayList
        Return _switchOffTransition
    End Function

    ''' <summary>
    ''' Always takes element 0, because removeSwitchOnTransition deletes every occurrence of it and
    ''' shrinks the list. Each pass therefore makes progress, and the loop ends once the list is
    ''' empty.
    ''' </summary>
    Public Sub removeAllSwitchOnTransitions()
        While _switchOnTransition.Count > 0
            Dim t As PEDTransitionComponent = CType(_switchOnTransition(0), PEDTransitionComponent)
            removeSwitchOnTransition(t)
        End While
    End Sub
    Public Sub removeAllSwitchOffTransitions()
        While _switchOffTransition.Count > 0
            Dim t As PEDTransitionComponent = CType(_switchOffTransition(0), PEDTransitionComponent)
            removeSwitchOffTransition(t)
        End While
    End Sub

    ''' <summary>
    ''' Nothing is ignored. All occurrences are cleared and then the lamp unregisters once; this
    ''' also happens for a transition that was never in the list.
    ''' </summary>
    Public Sub removeSwitchOnTransition(ByVal t As PEDTransitionComponent)
        If t Is Nothing Then Return
        While _switchOnTransition.Contains(t)
            _switchOnTransition.Remove(t)
        End While
        t.removeTransitionListenerStart(Me)
    End Sub

    Public Sub removeSwitchOffTransition(ByVal t As PEDTransitionComponent)
        If t Is Nothing Then Return
        While _switchOffTransition.Contains(t)
            _switchOffTransition.Remove(t)
        End While
        t.removeTransitionListenerEnd(Me) 'Das Objekt möchte nicht mehr über schalt vorgänge informiert werden
    End Sub


    ''' <summary>
    ''' Empty or Nothing ids are ignored. So are ids that do not resolve to a PEDTransitionComponent
    ''' in the editor, and transitions already listed, so adding the same id twice does not register
    ''' the lamp twice.
    ''' </summary>
    Public Sub addSwitchOnTransition(ByVal id As String)
        If (id Is Nothing) OrElse id.Length <= 0 Then Exit Sub
        Dim pedComponent As GraphicComponent = Editor.getGraphicComponent(id, Nothing)
        If TypeOf pedComponent Is PEDTransitionComponent Then
            Dim t As PEDTransitionComponent = CType(pedComponent, PEDTransitionComponent)
            If Not _switchOnTransition.Contains(t) Then
                t.addTransitionListenerStartAtFirstPos(Me)
                _switchOnTransition.Add(t)
            End If
        End If

    End Sub

    ''' <summary>
    ''' This uses the same filtering as addSwitchOnTransition but registers the lamp through
    ''' addTransitionListenerEnd, so the transition reports to transitionFiredEnd.
    ''' </summary>
    Public Sub addSwitchOffTransition(ByVal id As String)
        If (id Is Nothing) OrElse id.Length <= 0 Then Exit Sub
        Dim pedComponent As GraphicComponent = Editor.getGraphicComponent(id, Nothing)
        If TypeOf pedComponent Is PEDTransitionComponent Then
            Dim t As PEDTransitionComponent = CType(pedComponent, PEDTransitionComponent)
            If Not _switchOffTransition.Contains(t) Then
                t.addTransitionListenerEnd(Me)

                _switchOffTransition.Add(t)
            End If
        End If
    End Sub

#End Region


#Region " LampenDialog "
    ''' <summary>
    ''' The dialog receives the client and this lamp before createAll builds its contents. OK and
    ''' Cancel are treated alike here. The form is disposed explicitly because a form shown with
    ''' ShowDialog is not disposed when it closes.
    ''' </summary>
    Public Sub startLampenDialog()
        Dim lampenForm As PEDLampenForm = New PEDLampenForm
        lampenForm.PEDClient = PEDClient
        lampenForm.Lampe = Me
        lampenForm.createAll()

        Dim res As DialogResult = lampenForm.ShowDialog(PEDClient)
        If res = DialogResult.OK Then
            'Änderungen sollen übernommen werden
        Else 'wenn hier abgebrochen wurde soll nicht übernommen werden
        End If
        lampenForm.Dispose()
    End Sub

    Private Sub ButtonLampe_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        startLampenDialog()
    End Sub

    Private Sub LabelImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelImage.DoubleClick
        startLampenDialog()
    End Sub

    Private Sub LabelText_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelText.DoubleClick
        startLampenDialog()
    End Sub
#End Region


    ''' <summary>
    ''' Does nothing unless the reader sits on a "lamp" element. switchedOn must parse as a Boolean
    ''' ("True" or "False", any case) or Boolean.Parse throws, and width is optional. Example: lamp
    ''' text="A" switchedOn="True" width="120" sets the label to A, switches the lamp on and sets
    ''' Width to 120.
    ''' </summary>
    Public Overridable Sub loadXML(ByVal reader As Xml.XmlTextReader)
        If reader.Name.Equals("lamp") Then
            LampenText = reader.GetAttribute("text")
            If Boolean.Parse(reader.GetAttribute("switchedOn")) Then
                switchOn()
            Else
                switchOff()
            End If
            If reader.GetAttribute("width") IsNot Nothing Then
                Width = Integer.Parse(reader.GetAttribute("width"))
            End If
            If reader.IsEmptyElement Then
                Return
            End If
            reader.Read()
            ' Reads until it reaches a node named lamp with no attributes, which is the closing
            ' lamp tag, and leaves the reader there. Children with other names are skipped. Ids
            ' resolve only against components already in the editor, so the net must be loaded
            ' before the lamps.
            While Not (Not reader.HasAttributes AndAlso reader.Name.Equals("lamp"))
                If reader.Name.Equals("switchOn") Then
                    '' Hier werden die Transitionen geschrieben die das Objekt ein-schalten
                    Dim pedComponenetID As String = reader.GetAttribute("id")
                    ' TypeOf is False when the id attribute is missing (Nothing), so children
                    ' without an id are skipped.
                    If TypeOf pedComponenetID Is String Then
                        addSwitchOnTransition(pedComponenetID)
                    End If
                ElseIf reader.Name.Equals("switchOff") Then
                    '' Hier werden die Transitionen geschrieben die das Objekt aus-schalten
                    Dim pedComponenetID As String = reader.GetAttribute("id")
                    If TypeOf pedComponenetID Is String Then
                        addSwitchOffTransition(pedComponenetID)
                    End If
                End If
                reader.Read()
            End While

        End If
    End Sub

    ''' <summary>
    ''' Writes the format loadXML reads: text, switchedOn ("True" or "False") and width attributes,
    ''' then one switchOn and one switchOff child per list entry, identified by transition ID.
    ''' </summary>
    Public Overridable Sub saveXML(ByVal writer As Xml.XmlTextWriter)
        writer.WriteStartElement("lamp")
        writer.WriteAttributeString("text", LampenText)
        writer.WriteAttributeString("switchedOn", "" & isSwitchedOn().ToString)
        writer.WriteAttributeString("width", "" & Width)
        '' Hier werden die Transitionen geschrieben die das Objekt ein-schalten
        For i As Integer = 0 To _switchOnTransition.Count - 1
            writer.WriteStartElement("switchOn")
            writer.WriteAttributeString("id", CType(_switchOnTransition(i), PEDTransitionComponent).ID)
            writer.WriteEndElement()
        Next

        '' Hier werden die Transitionen geschrieben die das Objekt aus-schalten
        For i As Integer = 0 To _switchOffTransition.Count - 1
            writer.WriteStartElement("switchOff")
            writer.WriteAttributeString("id", CType(_switchOffTransition(i), PEDTransitionComponent).ID)
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Asks the panel to lay out its lamps again after this lamp's size changes. Nothing happens
    ''' while the lamp is not attached to a form or panel.
    ''' </summary>
    Private Sub PEDLampenControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        '' im ByVal sender LampesPanel wird die Lampe in der Liste
        '' die gleichzeitig auch die Position der Form auf dem Panel ist
        '' an der Position seines Indexes neu eingesetzt, dadurch wird die 
        '' Form neu auf dem Panel positioniert.

        If PEDClient Is Nothing Then Return
        If PEDClient.LampsPanel Is Nothing Then Return
        PEDClient.LampsPanel.updateSize()
    End Sub

    ''' <summary>
    ''' Toggles manually using the same guarded methods, so the image and the flag stay consistent.
    ''' </summary>
    Private Sub MenuItemSwitchLamp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemSwitchLamp.Click
        If isSwitchedOn() Then
            switchOff()
        Else
            switchOn()
        End If
    End Sub

    Private Sub MenuItemAllLampsOn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAllLampsOn.Click
        LampsPanel.switchOnAllLamps()
    End Sub

    Private Sub MenuItemAllLampsOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAllLampsOff.Click
        LampsPanel.switchOffAllLamps()
    End Sub

    ''' <summary>
    ''' Inserts a new lamp at this lamp's index, rebuilds the panel so positions follow the list,
    ''' and marks the document modified.
    ''' </summary>
    Private Sub MenuItemInsertLampBefore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemInsertLampBefore.Click
        Dim index As Integer = LampsPanel.lampIndexOf(Me)
        LampsPanel.createNewLampInsertBefore(index)
        LampsPanel.rebuildPanel()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Same as inserting before, but the panel places the new lamp after this lamp's index.
    ''' </summary>
    Private Sub MenuItemInsertLampAfter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemInsertLampAfter.Click
        Dim index As Integer = LampsPanel.lampIndexOf(Me)
        LampsPanel.createNewLampInsertAfter(index)
        LampsPanel.rebuildPanel()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Unregisters from every transition before the lamp leaves the panel, so later firings do not
    ''' call back into the removed control.
    ''' </summary>
    Private Sub MenuItemDeleteLamp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemDeleteLamp.Click
        removeAllSwitchOnTransitions()
        removeAllSwitchOffTransitions()
        Dim index As Integer = LampsPanel.lampIndexOf(Me)
        LampsPanel.removeLampAt(index)
        LampsPanel.rebuildPanel()
        PEDClient.setDirty(True)
    End Sub

    Private Sub MenuItemLampProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemLampProperties.Click
        startLampenDialog()
    End Sub

    Private Sub MenuItemAktualisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAktualisieren.Click
        LampsPanel.rebuildPanel()
    End Sub


End Class
