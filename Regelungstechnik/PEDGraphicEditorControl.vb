' Implements the drawing canvas of a Petri-net editor: places, transitions, speech recognisers,
' labels, connection paths and their path points. Every operation goes through pedClient, the
' owning form, so that form must be attached before IDs are drawn or the mouse is used. The
' pedMode property picks the base EditorMode and the z-order of the component lists. The
' mouse-automaton overrides build components and paths under bipartite connection rules and merge
' duplicate paths into one weighted path. Each change is mirrored into the side bar's structure
' tree and property panel and sets the form's dirty flag, and the same component list is written
' to and read from XML and cut into printed page tiles.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports C1.C1PrintDocument
Imports System.Drawing.Printing
Imports C1.Win.C1Command

Partial Public Class PEDGraphicEditorControl
    Implements PrintPreviewFormInterface

    ''' <summary>
    ''' Passes the text to the form's speech output only when a form is attached and its
    ''' text-to-speech switch is on; otherwise the call does nothing, so callers need not test
    ''' either condition. waitFor is handed through unchanged.
    ''' </summary>
    Public Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        If pedClient Is Nothing Then
            Return
        End If
        If Not pedClient.TTSEnabled Then
            Return
        End If
        pedClient.doSpeak(text, waitFor)
    End Sub

#Region " privat und geschützt "

    ''' <summary>
    ''' Only the pedMode setter should change this field, because that setter also sets EditorMode
    ''' and reorders the component lists; writing the field directly would leave those out of step.
    ''' </summary>
    Private _pedMode As PEDMode = PEDMode.Auswahl
    Private debug As Boolean = True

    ''' <summary>
    ''' The five counters hold the next number to try for each ID prefix. They are loaded from the
    ''' form's preferences when pedClient is set, and each ConsumeFree property writes the
    ''' incremented value back, so numbering carries over between sessions.
    ''' </summary>
    Private _nextFreeStellenNr As Integer = 1
    Private _nextFreeTransitionNr As Integer = 1
    Private _nextFreeBeschriftungNr As Integer = 1
    Private _nextFreePathNr As Integer = 1
    Private _nextFreePathPointNr As Integer = 1

    ''' <summary>
    ''' Page-layout values shared by drawPageLines, printEdges and documentRenderer.
    ''' documentRenderer overwrites the page size and the maximum extent from preferences, so
    ''' drawing done after a print run uses the printed layout rather than the constructor defaults.
    ''' </summary>
    Public _scrollPos As Point = New Point(0, 0)
    Public _horizontalPageCount As Integer
    Public _verticalPageCount As Integer
    Public _pixelProPageX As Integer
    Public _pixelProPageY As Integer
    Public _maxWidth As Integer
    Public _maxHeight As Integer

    ''' <summary>
    ''' A zero-sized child control that stands in for the cursor: it holds keyboard focus for Escape
    ''' and Backspace, and moving it through MousePuk makes the scroll container follow the pointer
    ''' or the newest component.
    ''' </summary>
    Private WithEvents _mousePuk As Control = New Control("", _
        0, _
        0, _
        0, _
        0 _
    )

#End Region

#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Defaults are 4 by 3 pages of 670 by 1000 pixels, which gives a drawing area of 2680 by 3000.
    ''' Painting only in WM_PAINT with double buffering and user painting lets the whole canvas be
    ''' drawn off screen without a separate background erase. The puk is added as a child control so
    ''' it can take focus.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _horizontalPageCount = 4
        _verticalPageCount = 3
        _pixelProPageX = 670
        _pixelProPageY = 1000

        _maxWidth = _pixelProPageX * _horizontalPageCount
        _maxHeight = _pixelProPageY * _verticalPageCount
        InitializeComponent()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)
        Controls.Add(_mousePuk)
    End Sub

#End Region

#Region " PROPERTIES "

#Region " Mousepuk "
    ''' <summary>
    ''' Escape aborts: it resets the mouse automaton and drops the path under construction.
    ''' Backspace deletes the selection; BearbeitenLöschen acts only when this control or the puk
    ''' has focus, which holds here because the puk received the key. Setting Handled keeps both
    ''' keys from further processing; other characters are not handled.
    ''' </summary>
    Private Sub _mousePuk_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _mousePuk.KeyPress
        Dim esc As Char = ChrW(Keys.Escape)
        Dim backSpace As Char = ChrW(Keys.Back)

        If e.KeyChar = esc Then
            ' Abbruch
            e.Handled = True
            doMouseReset()
            ActualPath = Nothing

        ElseIf e.KeyChar = backSpace Then
            ' Löschen
            e.Handled = True
            doMouseReset()
            BearbeitenLöschen()

        Else
            ' Eingabe
        End If
    End Sub

    Public Property MousePuk() As Point
        Get
            Return _mousePuk.Location
        End Get
        Set(ByVal Value As Point)
            ' Setting the puk also scrolls the content so the puk is in view. That is how the
            ' view follows new components and mouse drags. The size is set to zero again here,
            ' because a window toolkit may have grown it to 1x1, and so it would catch the clicks.
            _mousePuk.Bounds = New Rectangle(Value, Size.Empty)
            ' The guard lets the puk be placed before a form or its scroll container exists; in
            ' that case only the bounds change and nothing scrolls.
            If Not pedClient Is Nothing AndAlso Not pedClient.Content Is Nothing Then
                pedClient.Content.ScrollControlIntoView(_mousePuk)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A press on the canvas gives the puk the keyboard before the press is handled. Under Mono
    ''' the focus does not come back to it after a modal dialog.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        _mousePuk.Focus()
        MyBase.OnMouseDown(e)
    End Sub
#End Region

#Region " fortlaufende ID's "
    ''' <summary>
    ''' Each read has side effects: it returns the current number with prefix S, increments the
    ''' counter and stores the new value in preferences. Two reads give two different IDs, e.g. S3
    ''' and then S4, so the property must not be read just to inspect it. It requires pedClient to
    ''' be set.
    ''' </summary>
    Public ReadOnly Property ConsumeFreeStellenID() As String
        Get
            Dim ret As String = "S" + CStr(_nextFreeStellenNr)
            _nextFreeStellenNr += 1
            pedClient.Properties.setPropertyInteger("PREF_PETRINETZ_NEXTSTELLENNR", _nextFreeStellenNr)
            Return ret
        End Get
    End Property


    ''' <summary>
    ''' Same pattern with prefix T; getNewIDFor uses this counter for transitions and for speech
    ''' recognisers alike.
    ''' </summary>
    Public ReadOnly Property ConsumeFreeTransitionID() As String
        Get
            Dim ret As String = "T" + CStr(_nextFreeTransitionNr)
            _nextFreeTransitionNr += 1
            pedClient.Properties.setPropertyInteger("PREF_PETRINETZ_NEXTTRANSITIONNR", _nextFreeTransitionNr)
            Return ret
        End Get
    End Property


    ''' <summary>
    ''' Same pattern with prefix B, used for labels.
    ''' </summary>
    Public ReadOnly Property ConsumeFreeBeschriftungID() As String
        Get
            Dim ret As String = "B" + CStr(_nextFreeBeschriftungNr)
            _nextFreeBeschriftungNr += 1
            pedClient.Properties.setPropertyInteger("PREF_PETRINETZ_NEXTBESCHRIFTUNGNR", _nextFreeBeschriftungNr)
            Return ret
        End Get
    End Property


    ''' <summary>
    ''' Same pattern with prefix P, used for paths.
    ''' </summary>
    Public ReadOnly Property ConsumeFreePathID() As String
        Get
            Dim ret As String = "P" + CStr(_nextFreePathNr)
            _nextFreePathNr += 1
            pedClient.Properties.setPropertyInteger("PREF_PETRINETZ_NEXTPATHNR", _nextFreePathNr)
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Same pattern with prefix PP, used for path points. IDs are compared as whole strings, so PP1
    ''' never collides with P1.
    ''' </summary>
    Public ReadOnly Property ConsumeFreePathPointID() As String
        Get
            Dim ret As String = "PP" + CStr(_nextFreePathPointNr)
            _nextFreePathPointNr += 1
            pedClient.Properties.setPropertyInteger("PREF_PETRINETZ_NEXTPATHPOINTNR", _nextFreePathPointNr)
            Return ret
        End Get
    End Property
#End Region

#Region " neue ID's "
    ''' <summary>
    ''' True when no other component in GraphicComponentList carries exactly this ID. The component
    ''' itself is skipped, so it may keep its current ID; a null component gives False. The
    ''' comparison is case-sensitive and scans the whole list each time.
    ''' </summary>
    Public Function testNewIDValidity(ByVal onGC As GraphicComponent, ByVal id As String) As Boolean
        If onGC Is Nothing Then
            Return False
        End If
        Dim i As Integer
        Dim tmpGC As GraphicComponent
        For i = 0 To GraphicComponentList.Count - 1
            tmpGC = CType(GraphicComponentList.Item(i), GraphicComponent)
            If Not (onGC Is tmpGC) Then
                If tmpGC.ID.Equals(id) Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Finds the lowest free number for the component's prefix: the counter is reset to 1 and IDs
    ''' are consumed until testNewIDValidity accepts one. Example: with S1, S2 and S4 present it
    ''' tries S1 and S2, then returns S3 and leaves the counter at 4. Gaps left by deleted
    ''' components are therefore reused. Null and unknown types yield the string Error.
    ''' </summary>
    Public Function getNewIDFor(ByVal gc As GraphicComponent) As String
        If gc Is Nothing Then
            Return "Error"
        End If
        Dim tmpID As String = ""
        If TypeOf (gc) Is PEDStellenComponent Then
            _nextFreeStellenNr = 1
            tmpID = ConsumeFreeStellenID
        ElseIf TypeOf (gc) Is PEDSpracherkennerComponent Then
            ' Speech recognisers draw from the transition counter, so they share the T numbering
            ' with transitions.
            _nextFreeTransitionNr = 1
            tmpID = ConsumeFreeTransitionID
        ElseIf TypeOf (gc) Is PEDTransitionComponent Then
            _nextFreeTransitionNr = 1
            tmpID = ConsumeFreeTransitionID
        ElseIf TypeOf (gc) Is PEDBeschriftungsComponent Then
            _nextFreeBeschriftungNr = 1
            tmpID = ConsumeFreeBeschriftungID
        ElseIf TypeOf (gc) Is PEDPathComponent Then
            _nextFreePathNr = 1
            tmpID = ConsumeFreePathID
        ElseIf TypeOf (gc) Is PEDPathPointComponent Then
            _nextFreePathPointNr = 1
            tmpID = ConsumeFreePathPointID
        Else : Return "Error"
        End If

        ' Each pass consumes the next number and stores the counter in preferences; the loop ends
        ' because only finitely many IDs are in use.
        While Not testNewIDValidity(gc, tmpID)
            If TypeOf (gc) Is PEDStellenComponent Then
                tmpID = ConsumeFreeStellenID
            ElseIf TypeOf (gc) Is PEDSpracherkennerComponent Then
                tmpID = ConsumeFreeTransitionID
            ElseIf TypeOf (gc) Is PEDTransitionComponent Then
                tmpID = ConsumeFreeTransitionID
            ElseIf TypeOf (gc) Is PEDBeschriftungsComponent Then
                tmpID = ConsumeFreeBeschriftungID
            ElseIf TypeOf (gc) Is PEDPathComponent Then
                tmpID = ConsumeFreePathID
            ElseIf TypeOf (gc) Is PEDPathPointComponent Then
                tmpID = ConsumeFreePathPointID
            Else : Return "Error"
            End If
        End While
        Return tmpID
    End Function
#End Region

#Region " Stellenlimit anzeigen "
    ''' <summary>
    ''' Each of these display toggles repaints at once in its setter, so the change shows without a
    ''' further Refresh by the caller.
    ''' </summary>
    Private _showStellenLimit As Boolean = True

    Property showStellenLimit() As Boolean
        Get
            Return _showStellenLimit
        End Get
        Set(ByVal Value As Boolean)
            _showStellenLimit = Value
            Refresh()
        End Set
    End Property
#End Region

#Region " Anzeige der IDs ein- oder ausschalten "
    Private _showID As Boolean = True

    Property showID() As Boolean
        Get
            Return _showID
        End Get
        Set(ByVal Value As Boolean)
            _showID = Value
            Refresh()
        End Set
    End Property
#End Region

#Region " Anzeige der Beschriftungen ein- oder ausschalten "
    Private _showText As Boolean = True

    Property showText() As Boolean
        Get
            Return _showText
        End Get
        Set(ByVal Value As Boolean)
            _showText = Value
            Refresh()
        End Set
    End Property
#End Region

#Region " Anzeige der Druckränder ein- oder ausschalten "
    ''' <summary>
    ''' The setter repaints immediately, so the page lines appear or vanish at once.
    ''' </summary>
    Property showPageLines() As Boolean
        Get
            Return _drawPageLines
        End Get
        Set(ByVal Value As Boolean)
            _drawPageLines = Value
            Refresh()
        End Set
    End Property
#End Region

#Region " Debug "
    Private _debug As Boolean = True
#End Region

#Region " pedClient "
    Protected WithEvents _pedClient As PEDForm = Nothing

    ''' <summary>
    ''' Attaching a form loads all five ID counters from its preferences, so it must be done before
    ''' any ID is consumed; attaching another form reloads the counters from that form's
    ''' preferences.
    ''' </summary>
    Public Property pedClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
            _nextFreeStellenNr = _pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_NEXTSTELLENNR")
            _nextFreeTransitionNr = _pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_NEXTTRANSITIONNR")
            _nextFreeBeschriftungNr = _pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_NEXTBESCHRIFTUNGNR")
            _nextFreePathNr = _pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_NEXTPATHNR")
            _nextFreePathPointNr = _pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_NEXTPATHPOINTNR")
        End Set
    End Property
#End Region

#Region " ClearSelectionOnRunningMode "
    ''' <summary>
    ''' Kept only in the form's preferences, not in a field, so every read and write goes through
    ''' pedClient and needs it to be set.
    ''' </summary>
    Property clearSelectionOnRunningMode() As Boolean
        Get
            Return pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE")
        End Get
        Set(ByVal Value As Boolean)
            pedClient.Properties.setPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE", Value)
        End Set
    End Property
#End Region

#Region " pedMode "
    ''' <summary>
    ''' The setter maps each editor mode onto the base EditorMode and reorders the components:
    ''' selection sends places, transitions and labels to the back so paths and path points can be
    ''' picked, while editing, connecting and running bring places and transitions to the front.
    ''' Play maps to VIEW, Schritt and Pause map to RUN. The closing Refresh repaints with the new
    ''' order.
    ''' </summary>
    Property pedMode() As PEDMode
        Get
            Return _pedMode
        End Get
        Set(ByVal Value As PEDMode)
            Select Case _pedMode
                Case PEDMode.Auswahl
                Case PEDMode.Stellen
                Case PEDMode.Transitionen
                Case PEDMode.Spracherkenner
                Case PEDMode.Verbindungen
                Case PEDMode.PositiveKLinie
                Case PEDMode.NegativeKLinie
                Case PEDMode.Beschriftung
                Case PEDMode.Schritt
                Case PEDMode.Play
                Case PEDMode.Pause
            End Select
            _pedMode = Value
            Select Case _pedMode
                Case PEDMode.Auswahl
                    EditorMode = Regelungstechnik.EditorMode.SELECTION
                    sortGraphicComponentsForSelection()
                Case PEDMode.Stellen
                    EditorMode = Regelungstechnik.EditorMode.EDIT
                    sortGraphicComponentsForEditing()
                Case PEDMode.Transitionen
                    EditorMode = Regelungstechnik.EditorMode.EDIT
                    sortGraphicComponentsForEditing()
                Case PEDMode.Spracherkenner
                    EditorMode = Regelungstechnik.EditorMode.EDIT
                    sortGraphicComponentsForEditing()
                Case PEDMode.Verbindungen
                    EditorMode = Regelungstechnik.EditorMode.CONNECT
                    sortGraphicComponentsForConnecting()
                Case PEDMode.PositiveKLinie
                    EditorMode = Regelungstechnik.EditorMode.CONNECT
                    sortGraphicComponentsForConnecting()
                Case PEDMode.NegativeKLinie
                    EditorMode = Regelungstechnik.EditorMode.CONNECT
                    sortGraphicComponentsForConnecting()
                Case PEDMode.Beschriftung
                    EditorMode = Regelungstechnik.EditorMode.EDIT
                    sortGraphicComponentsForEditing()
                Case PEDMode.Schritt
                    EditorMode = Regelungstechnik.EditorMode.RUN
                    sortGraphicComponentsForRunning()
                Case PEDMode.Play
                    EditorMode = Regelungstechnik.EditorMode.VIEW
                    sortGraphicComponentsForRunning()
                Case PEDMode.Pause
                    EditorMode = Regelungstechnik.EditorMode.RUN
                    sortGraphicComponentsForRunning()
            End Select
            Refresh()
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Cut, copy and delete are enabled only while something is selected, paste only while the
    ''' clipboard list holds items. Each context-menu command copies the state of its main-menu
    ''' twin, so both menus always agree; call this after any change to the selection or the
    ''' clipboard.
    ''' </summary>
    Public Sub updateBearbeitungsOperatoren()
        With pedClient.mainApp
            .C1Command_Bearbeiten_Ausschneiden.Enabled = SelectedGraphicComponentList.Count > 0
            C1CommandAusschneiden.Enabled = .C1Command_Bearbeiten_Ausschneiden.Enabled
            .C1Command_Bearbeiten_Kopieren.Enabled = SelectedGraphicComponentList.Count > 0
            C1CommandKopieren.Enabled = .C1Command_Bearbeiten_Kopieren.Enabled
            .C1Command_Bearbeiten_Einfügen.Enabled = ClipboardList.Count > 0
            C1CommandEinfügen.Enabled = .C1Command_Bearbeiten_Einfügen.Enabled
            .C1Command_Bearbeiten_Löschen.Enabled = SelectedGraphicComponentList.Count > 0
            C1CommandLöschen.Enabled = .C1Command_Bearbeiten_Löschen.Enabled
        End With
    End Sub

#Region " MODUS SORTIERUNG "
    ''' <summary>
    ''' A stable partition: places and transitions move to the end of both the component list and
    ''' the selection list, keeping their relative order. Components paint in list order and hit
    ''' tests scan from the end, so the moved items are drawn on top and found first. Example: Path,
    ''' S1, Text, T1 becomes Path, Text, S1, T1.
    ''' </summary>
    Public Overridable Sub sortStellenUndTransitionenNachVorne()
        Dim i As Integer
        Dim stellenList As ArrayList = New ArrayList
        Dim restList As ArrayList = New ArrayList
        Dim tmpGC As GraphicComponent
        Dim selTmpGC As GraphicComponent

        ' sort orderd which is first background... last overlapping foreground
        For i = 0 To GraphicComponentList.Count - 1
            tmpGC = CType(GraphicComponentList.Item(i), GraphicComponent)
            If ((TypeOf (tmpGC) Is PEDStellenComponent) OrElse (TypeOf (tmpGC) Is PEDTransitionComponent)) Then
                stellenList.Add(tmpGC)
            Else : restList.Add(tmpGC)
            End If
        Next
        ' change the order of the Stellen and Transitionen to the highest
        GraphicComponentList.Clear()
        GraphicComponentList.AddRange(restList)
        GraphicComponentList.AddRange(stellenList)

        restList.Clear()
        stellenList.Clear()
        For i = 0 To SelectedGraphicComponentList.Count - 1
            selTmpGC = CType(SelectedGraphicComponentList.Item(i), GraphicComponent)
            If ((TypeOf (selTmpGC) Is PEDStellenComponent) OrElse (TypeOf (selTmpGC) Is PEDTransitionComponent)) Then
                stellenList.Add(selTmpGC)
            Else : restList.Add(selTmpGC)
            End If
        Next
        ' change the order of the Stellen and Transitionen to the highest
        SelectedGraphicComponentList.Clear()
        SelectedGraphicComponentList.AddRange(restList)
        SelectedGraphicComponentList.AddRange(stellenList)
    End Sub

    ''' <summary>
    ''' The opposite partition, which also takes labels: places, transitions and labels move to the
    ''' start, so paths and path points lie above them for painting and hit testing. Example: S1,
    ''' Path, T1, PP1 becomes S1, T1, Path, PP1.
    ''' </summary>
    Public Overridable Sub sortStellenUndTransitionenNachHinten()
        Dim i As Integer
        Dim stellenList As ArrayList = New ArrayList
        Dim restList As ArrayList = New ArrayList
        Dim tmpGC As GraphicComponent
        Dim selTmpGC As GraphicComponent

        ' sort orderd which is first background... last overlapping foreground
        For i = 0 To GraphicComponentList.Count - 1
            tmpGC = CType(GraphicComponentList.Item(i), GraphicComponent)
            If TypeOf (tmpGC) Is PEDStellenComponent OrElse TypeOf (tmpGC) Is PEDTransitionComponent OrElse TypeOf (tmpGC) Is PEDBeschriftungsComponent Then
                stellenList.Add(tmpGC)
            Else : restList.Add(tmpGC)
            End If
        Next
        ' change the order of the Stellen and Transitionen to the highest
        GraphicComponentList.Clear()
        GraphicComponentList.AddRange(stellenList)
        GraphicComponentList.AddRange(restList)

        restList.Clear()
        stellenList.Clear()
        For i = 0 To SelectedGraphicComponentList.Count - 1
            selTmpGC = CType(SelectedGraphicComponentList.Item(i), GraphicComponent)
            If TypeOf (selTmpGC) Is PEDStellenComponent OrElse TypeOf (selTmpGC) Is PEDTransitionComponent OrElse TypeOf (selTmpGC) Is PEDBeschriftungsComponent Then
                stellenList.Add(selTmpGC)
            Else : restList.Add(selTmpGC)
            End If
        Next
        ' change the order of the Stellen and Transitionen to the highest
        SelectedGraphicComponentList.Clear()
        SelectedGraphicComponentList.AddRange(stellenList)
        SelectedGraphicComponentList.AddRange(restList)
    End Sub

    ''' <summary>
    ''' The mode hooks are overridable, so a subclass can change the ordering per mode without
    ''' touching the pedMode setter.
    ''' </summary>
    Public Overridable Sub sortGraphicComponentsForRunning()
        sortStellenUndTransitionenNachVorne()
    End Sub
    Public Overridable Sub sortGraphicComponentsForConnecting()
        sortStellenUndTransitionenNachVorne()
    End Sub
    Public Overridable Sub sortGraphicComponentsForSelection()
        sortStellenUndTransitionenNachHinten()
    End Sub
    Public Overridable Sub sortGraphicComponentsForEditing()
        sortStellenUndTransitionenNachVorne()
    End Sub
#End Region

#Region " DrawMethoden "
    ''' <summary>
    ''' Empty hooks that drawGraphicComponents calls after all components have painted, in the order
    ''' labels, connections, places, transitions; a subclass can draw extra layers here.
    ''' </summary>
    Public Overridable Sub drawBeschriftungen(ByVal e As PaintEventArgs)

    End Sub
    Public Overridable Sub drawVerbindungen(ByVal e As PaintEventArgs)

    End Sub
    Public Overridable Sub drawStellen(ByVal e As PaintEventArgs)

    End Sub
    Public Overridable Sub drawTransitionen(ByVal e As PaintEventArgs)

    End Sub
    Public Overrides Sub drawPageLines(ByVal e As PaintEventArgs)
        Dim horizontalPageCount As Integer
        Dim verticalPageCount As Integer
        Dim pixelProPageX As Integer = _pixelProPageX
        Dim pixelProPageY As Integer = _pixelProPageY

        ' Each count is the number of whole pages plus one; CType rounds the quotient. With the
        ' constructor defaults, 2680 / 670 gives 4 and so 5, and 3000 / 1000 gives 3 and so 4.
        ' Each loop then draws lines at whole multiples of one page dimension, spanning the full
        ' extent.
        Dim i, j As Integer
        ' unsichtbare seitenbegrenzungen
        horizontalPageCount = ( _
            CType(_maxWidth / pixelProPageX, Integer) _
        ) + 1
        verticalPageCount = ( _
            CType(_maxHeight / pixelProPageY, Integer) _
        ) + 1

        For i = 1 To horizontalPageCount
            e.Graphics.DrawLine(_pageLinePen, _
                0, _
                i * pixelProPageY, _
                _maxWidth, _
                i * pixelProPageY _
            )
        Next

        For j = 1 To verticalPageCount
            e.Graphics.DrawLine(_pageLinePen, _
                j * pixelProPageX, _
                0, _
                j * pixelProPageX, _
                _maxHeight _
            )
        Next
    End Sub

    ''' <summary>
    ''' zeichnet das Gitternetz auf das Blatt
    ''' </summary>
    Public Overrides Sub drawGrid(ByVal e As PaintEventArgs)
        ' Draws the grid as dots, only over the visible part of the canvas, which keeps the cost
        ' independent of the drawing size.
        Dim gridSizeX As Integer = _gridSize.Width
        Dim gridSizeY As Integer = _gridSize.Height

        ' gitternetz
        If Not pedClient Is Nothing AndAlso Not pedClient.Content Is Nothing Then
            Dim i, j As Integer
            Dim startX As Integer = -(pedClient.Content.AutoScrollPosition.X)
            Dim startY As Integer = -(pedClient.Content.AutoScrollPosition.Y)

            ' startX is the scrolled distance, and its remainder modulo the grid size aligns the
            ' first dot with the last grid line at or before the visible edge. Example: grid 10
            ' scrolled by 123 gives a remainder of 3, so the first column lies at 120. A grid size
            ' of zero makes Mod throw.
            Dim fakeX As Integer = startX Mod gridSizeX
            Dim fakeY As Integer = startY Mod gridSizeY

            Dim maxWidth As Integer = pedClient.Width + gridSizeX
            Dim maxHeight As Integer = pedClient.Height + gridSizeY

            ' One extra grid step is added to the width and height so dots reach the far edge.
            ' CInt rounds to nearest, half to even, e.g. 805 / 10 = 80.5 gives 80, and the
            ' inclusive loops from 0 draw one more column and row. Each dot is a line one pixel
            ' long.
            Dim verticalLines As Integer = CInt(maxWidth / gridSizeX)
            Dim horizontalLines As Integer = CInt(maxHeight / gridSizeY)

            For i = 0 To verticalLines
                For j = 0 To horizontalLines
                    e.Graphics.DrawLine(_gridDrawingPen, _
                        startX - fakeX + (i * gridSizeX), _
                        startY - fakeY + (j * gridSizeY), _
                        startX - fakeX + (i * gridSizeX) + 1, _
                        startY - fakeY + (j * gridSizeY) _
                    )
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' zeichnt die Komponenten nach o.g. Algorithmus
    ''' </summary>
    Public Overrides Sub drawGraphicComponents(ByVal e As PaintEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        Dim i As Integer
        Dim visibleRect As Rectangle = New Rectangle(0, 0, Width, Height)
        Dim sr As Rectangle
        Dim sichtHoehe As Integer
        Dim sichtBreite As Integer
        Dim x As Integer
        Dim y As Integer

        Dim tmpGC As GraphicComponent
        ' Scrollposition holen
        ' Größe des sichtbaren Bereichs holen
        If Not pedClient Is Nothing AndAlso Not pedClient.Content Is Nothing Then
            ' The visible rectangle in canvas coordinates starts at the scroll distance (the
            ' negated AutoScrollPosition) and takes the form's size.
            x = 0 - pedClient.Content.AutoScrollPosition.X
            y = 0 - pedClient.Content.AutoScrollPosition.Y
            sichtBreite = pedClient.Width
            sichtHoehe = pedClient.Height

            sr = visibleRect
            sr.X = x
            sr.Y = y
            sr.Width = sichtBreite
            sr.Height = sichtHoehe

            visibleRect = sr

            ' The puk is parked at the visible top-left corner, a spot that is already in view, so
            ' the scroll call in the MousePuk setter leaves the view where it is during painting.
            Dim tmpPosition As Point = MousePuk
            tmpPosition.X = sr.X
            tmpPosition.Y = sr.Y
            MousePuk = tmpPosition
        End If


        ' Alle GraphicComponenten zeichnen
        For i = 0 To GraphicComponentList.Count - 1
            ' Components paint in list order, so later entries overlap earlier ones; the sort
            ' methods above rely on this.
            tmpGC = CType(GraphicComponentList.Item(i), GraphicComponent)
            tmpGC.Paint(e)
        Next

        ' Beschriftungen
        drawBeschriftungen(e)
        drawVerbindungen(e)
        drawStellen(e)
        drawTransitionen(e)

        ' Link aktualisieren
        If Not pedClient.SideBar.OverView Is Nothing Then
            pedClient.SideBar.OverView.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' malt alle Schatten
    ''' </summary>
    Public Overrides Sub drawShadows(ByVal e As PaintEventArgs)
        MyBase.drawShadows(e)
    End Sub
#End Region

#Region " SELECTION METHODS "
    ''' <summary>
    ''' Shows the selected component in the property panel; with several selections, the last one
    ''' selected is shown.
    ''' </summary>
    Public Overrides Sub doSelect(ByVal gc As GraphicComponent)
        pedClient.SideBar.PropertyControl.GraphicComponent = gc
    End Sub

    ''' <summary>
    ''' Clears the property panel only if it shows this very component, so deselecting another
    ''' component leaves the panel as it is.
    ''' </summary>
    Public Overrides Sub doDeSelect(ByVal gc As GraphicComponent)
        If pedClient.SideBar.PropertyControl.GraphicComponent Is gc Then
            pedClient.SideBar.PropertyControl.GraphicComponent = Nothing
        End If
    End Sub

    ''' <summary>
    ''' After a rubber-band selection the tree's selection is cleared and then set from
    ''' SelectedGraphicComponentList, and the edit commands follow the new selection.
    ''' </summary>
    Public Overrides Sub doMouseSelectionEnd(ByVal e As MouseEventArgs)
        MyBase.doMouseSelectionEnd(e)
        ' meldung an den baum
        With pedClient.SideBar.StructureControl
            .clearSelection()
            .selectGraphicComponents(SelectedGraphicComponentList, True)
        End With
        updateBearbeitungsOperatoren()
    End Sub
#End Region

#Region " negierte Behandlungsmethoden "

    ''' <summary>
    ''' Only connectable components can start a path. With no path, or in the START state,
    ''' Verbindungen accepts any connectable component and both K-line modes accept only places.
    ''' With a path in progress, Verbindungen needs the opposite kind to the path's current end
    ''' component, so a place follows a transition and a transition follows a place, while K-lines
    ''' still need a place. Any other mode falls through to False.
    ''' </summary>
    Public Overrides Function testConnectionStartPointValid(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent) As Boolean
        If Not gc Is Nothing Then
            If gc.Connectable Then
                ' falls kein Pfad noch angefangen
                If ActualPath Is Nothing OrElse mouseState = MouseAutomatState.START Then

                    Dim tmpPedMode As PEDMode = pedMode

                    If tmpPedMode = PEDMode.Verbindungen Then
                        Return True

                    ElseIf tmpPedMode = PEDMode.PositiveKLinie Then
                        If TypeOf (gc) Is PEDStellenComponent Then
                            Return True
                        End If
                        Return False

                    ElseIf tmpPedMode = PEDMode.NegativeKLinie Then
                        If TypeOf (gc) Is PEDStellenComponent Then
                            Return True
                        End If
                        Return False

                    End If
                Else
                    Dim tmpPedMode As PEDMode = pedMode

                    If tmpPedMode = PEDMode.Verbindungen Then
                        If TypeOf (ActualPath.EndGraphicComponent) Is PEDStellenComponent Then
                            If TypeOf (gc) Is PEDTransitionComponent Then
                                Return True
                            End If
                        ElseIf TypeOf (ActualPath.EndGraphicComponent) Is PEDTransitionComponent Then
                            If TypeOf (gc) Is PEDStellenComponent Then
                                Return True
                            End If
                        End If

                    ElseIf tmpPedMode = PEDMode.PositiveKLinie Then
                        If TypeOf (gc) Is PEDStellenComponent Then
                            Return True
                        End If
                        Return False

                    ElseIf tmpPedMode = PEDMode.NegativeKLinie Then
                        If TypeOf (gc) Is PEDStellenComponent Then
                            Return True
                        End If
                        Return False

                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Enforces the bipartite rule at the path's end: a path that starts at a place must end at a
    ''' transition, and one that starts at a transition must end at a place. No path, a start of any
    ''' other type, or a non-connectable target gives False.
    ''' </summary>
    Public Overrides Function testConnectionEndPointValid(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent) As Boolean
        If Not gc Is Nothing Then
            If gc.Connectable Then
                If ActualPath Is Nothing Then
                    Return False
                Else
                    If TypeOf (ActualPath.StartGraphicComponent) Is PEDStellenComponent Then
                        If TypeOf (gc) Is PEDTransitionComponent Then
                            Return True
                        End If
                        Return False
                    ElseIf TypeOf (ActualPath.StartGraphicComponent) Is PEDTransitionComponent Then
                        If TypeOf (gc) Is PEDStellenComponent Then
                            Return True
                        End If
                        Return False
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' liefert die oberste CG unter dem Punkt
    ''' selected liegen zuerst
    ''' </summary>
    ''' <param name="pt">Punkt</param>
    ''' <returns>Komponente oder null</returns>
    Public Overrides Function getGraphicComponentAt(ByVal pt As Point) As GraphicComponent
        Dim i As Integer
        Dim gc As GraphicComponent

        ' Both loops scan from the last element backwards, i.e. from the topmost painted item, and
        ' the selection is searched first. In CONNECT mode everything except places and
        ' transitions is skipped and the search goes on below, so a path lying over a place does
        ' not hide it.
        For i = 0 To SelectedGraphicComponentList.Count - 1
            gc = CType(SelectedGraphicComponentList.Item(SelectedGraphicComponentList.Count - 1 - i), GraphicComponent)
            If gc.Contains(pt) Then
                If EditorMode = Regelungstechnik.EditorMode.CONNECT Then
                    If TypeOf (gc) Is PEDStellenComponent Then
                        Return gc
                    End If
                    If TypeOf (gc) Is PEDTransitionComponent Then
                        Return gc
                    End If
                Else
                    Return gc
                End If
            End If
        Next

        For i = 0 To GraphicComponentList.Count - 1
            gc = CType(GraphicComponentList.Item(GraphicComponentList.Count - 1 - i), GraphicComponent)
            If gc.Contains(pt) Then
                If EditorMode = Regelungstechnik.EditorMode.CONNECT Then
                    If TypeOf (gc) Is PEDStellenComponent Then
                        Return gc
                    End If
                    If TypeOf (gc) Is PEDTransitionComponent Then
                        Return gc
                    End If
                Else
                    Return gc
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Sets isHovering when the component under the cursor may start the path (no path yet, or a
    ''' path without a start) or may end it. The puk follows the cursor so the view scrolls along.
    ''' </summary>
    Public Overrides Sub doMouseConnectionHover(ByVal e As MouseEventArgs)
        MousePuk = New Point(e.X, e.Y)
        Dim gc As GraphicComponent

        Dim pt As Point = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(pt)

        If ActualPath Is Nothing Then
            If testConnectionStartPointValid(e, gc) Then
                isHovering = True
            Else
                isHovering = False
            End If
            Refresh()
        Else
            If ActualPath.StartGraphicComponent Is Nothing Then
                If testConnectionStartPointValid(e, gc) Then
                    isHovering = True
                Else
                    isHovering = False
                End If
                Refresh()
            Else
                ' While a path is being drawn, a valid target repaints each time, but a missing or
                ' invalid one repaints only when hover switches off, which avoids repainting on
                ' every move over empty canvas.
                If Not gc Is Nothing AndAlso gc.Connectable AndAlso gc.Hoverable AndAlso ((Not ActualPath.StartGraphicComponent Is Nothing AndAlso testConnectionEndPointValid(e, gc)) OrElse (ActualPath.StartGraphicComponent Is Nothing AndAlso testConnectionStartPointValid(e, gc))) Then
                    isHovering = True
                    Refresh()
                Else
                    If isHovering Then
                        isHovering = False
                        Refresh()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new path at gc; selectionIndex names the connection point under the cursor. The
    ''' path type comes from the mode: Verbindungen gives Normal, the two K-line modes Positiv and
    ''' Negativ. The path is added to the canvas and reported at the top of the tree.
    ''' </summary>
    Public Overrides Sub doCreateStartGraphicPathComponent(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim pt As Point = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(pt)
        ActualPath = New PEDPathComponent(Me, gc, selectionIndex)
        ActualPath.ID = getNewIDFor(ActualPath)

        Dim tmpPedMode As PEDMode = pedMode

        If tmpPedMode = PEDMode.Verbindungen Then CType(ActualPath, PEDPathComponent).Type = PEDPathType.Normal
        If tmpPedMode = PEDMode.PositiveKLinie Then CType(ActualPath, PEDPathComponent).Type = PEDPathType.Positiv
        If tmpPedMode = PEDMode.NegativeKLinie Then CType(ActualPath, PEDPathComponent).Type = PEDPathType.Negativ

        ' An existing path point under the click becomes the start point and lists the path among
        ' its connections; otherwise a new start point is created 3 pixels up and left of the
        ' click and added to the canvas.
        If TypeOf (gc) Is PEDPathPointComponent Then
            ' Anfang
            ActualPath.AddStartPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)
        Else
            ' Stützpunkt
            Dim componentToAdd As GraphicPathPointComponent = New PEDPathPointComponent(Me, True, False)
            componentToAdd.ID = getNewIDFor(componentToAdd)
            componentToAdd.Location = New Point(pt.X - 3, pt.Y - 3)
            ActualPath.AddStartPoint(gc, selectionIndex, componentToAdd)
            Add(componentToAdd)
        End If

        ' hinzufügen
        Add(ActualPath)

        ' meldung an den baum
        With pedClient.SideBar.StructureControl
            .addGraphicComponent(ActualPath, 0, True)
        End With
    End Sub

    ''' <summary>
    ''' Appends an intermediate point to the end of the path under construction. The snapped click
    ''' is moved 4 pixels up and left, so a snapped point (100, 60) puts the point at (96, 56).
    ''' Passing False adds at the end, in contrast to doCreateNewFirstSelectionPoint.
    ''' </summary>
    Public Overrides Sub doCreateSelectionPoint(ByVal e As MouseEventArgs)
        Dim pt As Point = New Point(e.X, e.Y)
        pt = adjustToGrid(pt)
        pt.X -= 3 + 1
        pt.Y -= 3 + 1
        Dim componentToAdd As GraphicPathPointComponent = New PEDPathPointComponent(Me, False, False)
        componentToAdd.ID = getNewIDFor(componentToAdd)

        componentToAdd.Location = New Point(pt.X, pt.Y)
        ActualPath.AddPathPoint(componentToAdd, False)
        Add(componentToAdd)
        Refresh()

        ' meldung an den baum
        With pedClient.SideBar.StructureControl
            .addPathPointComponent(ActualPath, componentToAdd, False, True)
        End With
    End Sub

    ''' <summary>
    ''' Attaches a start to a path under construction: a target that is not a path point gets a new
    ''' start point 3 pixels off the click, while an existing path point is reused and gets the path
    ''' as a connection.
    ''' </summary>
    Public Overrides Sub doCreateNewStartSelectionPoint(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim pt As Point = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(pt)
        If Not (TypeOf (gc) Is GraphicPathPointComponent) Then
            ' Anfang
            Dim componentToAdd As GraphicPathPointComponent = New PEDPathPointComponent(Me, True, False)
            componentToAdd.ID = getNewIDFor(componentToAdd)
            componentToAdd.Location = New Point(pt.X - 3, pt.Y - 3)
            ActualPath.AddStartPoint(gc, selectionIndex, componentToAdd)
            Add(componentToAdd)
        Else
            ActualPath.AddStartPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)
        End If
        ' The path is finished (and may be merged away) before the tree is updated.
        doPathFinishing(ActualPath)

        ' meldung an den baum
        With pedClient.SideBar.StructureControl
            ' After finishing, the path is still in GraphicComponentList only if it was not merged
            ' into an existing one; then its first part is reported to the tree, otherwise its
            ' tree entry is removed and the grid cleaned.
            If GraphicComponentList.Contains(ActualPath) Then
                .addPathPointComponent(ActualPath, CType(ActualPath.Parts.Item(0), GraphicPathPointComponent), True, True)
            Else
                .removeGraphicComponent(ActualPath, True)
                .cleanFlexGrid()
            End If
            ' With the VISITEDITMODES preference the editor returns to selection mode after each
            ' completed edit.
            If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
                pedClient.ModeAuswahl()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Like doCreateSelectionPoint, but passes True to AddPathPoint and reports part 0 of the path
    ''' to the tree.
    ''' </summary>
    Public Overrides Sub doCreateNewFirstSelectionPoint(ByVal e As MouseEventArgs)
        Dim pt As Point = New Point(e.X, e.Y)
        pt = adjustToGrid(pt)
        pt.X -= 3 + 1
        pt.Y -= 3 + 1
        Dim componentToAdd As GraphicPathPointComponent = New PEDPathPointComponent(Me, False, False)
        componentToAdd.ID = getNewIDFor(componentToAdd)

        componentToAdd.Location = New Point(pt.X, pt.Y)
        ActualPath.AddPathPoint(componentToAdd, True)
        Add(componentToAdd)
        Refresh()

        ' meldung an den baum
        With pedClient.SideBar.StructureControl
            .addPathPointComponent(ActualPath, CType(ActualPath.Parts.Item(0), GraphicPathPointComponent), True, True)
        End With
    End Sub

    ''' <summary>
    ''' Completes the path at gc. A new end point is reported to the tree; a reused path point is
    ''' already there and only gets the path as a connection.
    ''' </summary>
    Public Overrides Sub doCreateEndSelectionPoint(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent)
        Dim selectionIndex As Integer
        Dim pt As Point = New Point(e.X, e.Y)
        selectionIndex = gc.getSelectionPointIndex(pt)

        If Not (TypeOf (gc) Is GraphicPathPointComponent) Then
            Dim componentToAdd As GraphicPathPointComponent = New PEDPathPointComponent(Me, False, True)
            componentToAdd.ID = getNewIDFor(componentToAdd)

            componentToAdd.Location = New Point(pt.X - 3, pt.Y - 3)
            ActualPath.AddEndPoint(gc, selectionIndex, componentToAdd)
            Add(componentToAdd)

            ' meldung an den baum
            With pedClient.SideBar.StructureControl
                .addPathPointComponent(ActualPath, componentToAdd, False, True)
            End With

        Else
            ActualPath.AddEndPoint(gc, selectionIndex, CType(gc, GraphicPathPointComponent))
            gc.addConnection(ActualPath)

        End If

        ' doPathFinishing may merge the path away. ActualPath is cleared only afterwards so the
        ' next click starts a fresh path; clearing it first would pass Nothing and skip the merge.
        doPathFinishing(ActualPath)
        ActualPath = Nothing

        Refresh()

        ' ------- echte bearbeitung finished
        If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
            pedClient.ModeAuswahl()
        End If
    End Sub
#End Region

#Region " UTILITY "
    ''' <summary>
    ''' Merges a path that starts at a speech recogniser into an existing equivalent path. Below
    ''' connection point 6, any two paths from points below 6 with the same end component and type
    ''' count as equal, whatever the exact index. Every entry of the start component's Connections
    ''' must be a PEDPathComponent, or the cast throws.
    ''' </summary>
    Public Overridable Sub doPathFinishingSpracherkenner(ByVal path As PEDPathComponent)
        Dim matchingPath As PEDPathComponent
        Dim pathExists As Boolean
        Dim i As Integer
        Dim tmpGC As GraphicComponent
        Dim tmpPath As PEDPathComponent

        If path.StartSelectionPointIndex < 6 Then
            tmpGC = path.StartGraphicComponent
            matchingPath = Nothing
            pathExists = False

            ' alle verbindungen des endummunktes ueberpruefen
            ' ob bereits eine identische verbingung am anfang besteht
            For i = 0 To tmpGC.Connections.Count - 1
                matchingPath = CType(tmpGC.Connections.Item(i), PEDPathComponent)
                If path.EndGraphicComponent Is matchingPath.EndGraphicComponent _
                        AndAlso matchingPath.StartSelectionPointIndex < 6 _
                        AndAlso path.Type = matchingPath.Type _
                        AndAlso Not path Is matchingPath Then
                    pathExists = True
                    Exit For
                End If

            Next i
            If pathExists Then
                ' The existing path takes over the weight, e.g. 2 plus 1 gives 3, and the new path
                ' is removed and disposed; the dirty flag is set in either case.
                matchingPath.Value += path.Value

                Remove(path)
                path.Dispose()
            End If
            pedClient.setDirty(True)


        ElseIf path.StartSelectionPointIndex >= 6 Then
            ' Spracherkenner
            Dim j As Integer

            Dim tmpPathSelectionIndex As Integer

            Dim pathSelectionIndex As Integer = path.StartSelectionPointIndex
            ' From index 6 up, connection points are compared in pairs: an odd index is lowered by
            ' one, so 6 and 7 both become 6 and 8 and 9 become 8. Example: a new path from point 7
            ' and an existing one from point 6 with the same end and type are merged.
            If pathSelectionIndex Mod 2 = 1 Then
                pathSelectionIndex -= 1
            End If

            tmpGC = path.StartGraphicComponent
            tmpPath = Nothing
            Dim pathExists2 As Boolean = False

            ' alle verbindungen des anfangsknotens überprüfen
            ' ob bereits eine identische verbingung am anfag besteht
            For j = 0 To tmpGC.Connections.Count - 1
                tmpPath = CType(tmpGC.Connections.Item(j), PEDPathComponent)
                tmpPathSelectionIndex = tmpPath.StartSelectionPointIndex

                If tmpPathSelectionIndex Mod 2 = 1 Then
                    tmpPathSelectionIndex -= 1
                End If

                If path.EndGraphicComponent Is tmpPath.EndGraphicComponent _
                        AndAlso path.StartSelectionPointIndex >= 6 _
                        AndAlso tmpPathSelectionIndex = pathSelectionIndex _
                        AndAlso path.Type = tmpPath.Type _
                        AndAlso Not path Is tmpPath Then
                    pathExists2 = True
                    Exit For
                End If

            Next j
            If pathExists2 Then
                tmpPath.Value = tmpPath.Value + path.Value
                Remove(path)
                path.Dispose()
            End If

            pedClient.setDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' fügt den pfad, so wie er ist hinzu, löscht redundanten
    ''' </summary>
    ''' <param name="path">path</param>
    Public Overrides Sub doPathFinishing(ByVal path As GraphicPathComponent)
        ' Without a path or a start component nothing happens, not even the dirty flag. Paths from
        ' speech recognisers use the paired-index rule above.
        If path Is Nothing OrElse path.StartGraphicComponent Is Nothing Then
            Exit Sub
        End If
        If TypeOf (path.StartGraphicComponent) Is PEDSpracherkennerComponent Then
            doPathFinishingSpracherkenner(CType(path, PEDPathComponent))
            Exit Sub
        End If

        Dim matchingPath As PEDPathComponent
        Dim pathExists As Boolean
        Dim i As Integer
        Dim tmpGC As GraphicComponent

        tmpGC = path.StartGraphicComponent
        matchingPath = Nothing
        pathExists = False

        ' alle verbindungen des endummunktes ueberpruefen
        ' ob bereits eine identische verbingung am anfang besteht
        For i = 0 To tmpGC.Connections.Count - 1
            matchingPath = CType(tmpGC.Connections.Item(i), PEDPathComponent)
            If path.EndGraphicComponent Is matchingPath.EndGraphicComponent AndAlso CType(path, PEDPathComponent).Type = matchingPath.Type AndAlso Not path Is matchingPath Then
                pathExists = True
                Exit For
            End If

        Next i
        If pathExists Then
            matchingPath.Value += CType(path, PEDPathComponent).Value

            Remove(path)
            path.Dispose()
        End If
        pedClient.setDirty(True)
    End Sub
#End Region

#Region " modusabhaengige maus links klick behandlung "

    ''' <summary>
    ''' This override adds nothing to a click in selection mode.
    ''' </summary>
    Public Overrides Sub doMouseLeftButtonClickSelectionMode(ByVal pt As Point)

    End Sub


    ''' <summary>
    ''' pt arrives in screen coordinates and is converted with PointToClient, then snapped to the
    ''' grid. Places, transitions and speech recognisers are centred on the click by half their
    ''' size, and places move one more pixel up: a 40-pixel-high place snapped at y 200 lands at
    ''' 179. Labels keep their top-left at the click. Each new component gets an ID, is added, moves
    ''' the puk so the view follows, and is reported at the top of the tree; the dirty flag is set
    ''' and the optional return to selection mode applies.
    ''' </summary>
    Public Overrides Sub doMouseLeftButtonClickEditMode(ByVal pt As Point)
        Select Case pedMode
            Case PEDMode.Stellen
                Dim newGC As PEDStellenComponent = New PEDStellenComponent(Me)
                newGC.ID = getNewIDFor(newGC)
                Dim localPt As Point = Me.PointToClient(pt)
                localPt = adjustToGrid(localPt)
                localPt.Y -= CType(newGC.Height / 2, Integer) + 1
                localPt.X -= CType(newGC.Width / 2, Integer)

                newGC.X = localPt.X
                newGC.Y = localPt.Y
                Add(newGC)

                MousePuk = New Point(localPt.X, localPt.Y)

                Refresh()

                ' meldung an den baum
                With pedClient.SideBar.StructureControl
                    .addGraphicComponent(newGC, 0, True)
                End With

                pedClient.setDirty(True)
                If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
                    pedClient.ModeAuswahl()
                End If

            Case PEDMode.Transitionen
                Dim newGC As PEDTransitionComponent = New PEDTransitionComponent(Me)
                newGC.ID = getNewIDFor(newGC)
                Dim localPt As Point = Me.PointToClient(pt)
                localPt = adjustToGrid(localPt)
                localPt.Y -= CType(newGC.Height / 2, Integer)
                localPt.X -= CType(newGC.Width / 2, Integer)

                newGC.X = localPt.X
                newGC.Y = localPt.Y
                Add(newGC)

                MousePuk = New Point(localPt.X, localPt.Y)

                Refresh()
                ' meldung an den baum
                With pedClient.SideBar.StructureControl
                    .addGraphicComponent(newGC, 0, True)
                End With
                pedClient.setDirty(True)
                If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
                    pedClient.ModeAuswahl()
                End If

            Case PEDMode.Spracherkenner
                Dim newGC As PEDSpracherkennerComponent = New PEDSpracherkennerComponent(Me)
                newGC.ID = getNewIDFor(newGC)
                Dim localPt As Point = Me.PointToClient(pt)
                localPt = adjustToGrid(localPt)
                localPt.Y -= CType(newGC.Height / 2, Integer)
                localPt.X -= CType(newGC.Width / 2, Integer)

                newGC.X = localPt.X
                newGC.Y = localPt.Y
                Add(newGC)

                MousePuk = New Point(localPt.X, localPt.Y)
                Refresh()
                ' meldung an den baum
                With pedClient.SideBar.StructureControl
                    .addGraphicComponent(newGC, 0, True)
                End With
                pedClient.setDirty(True)
                If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
                    pedClient.ModeAuswahl()
                End If

            Case PEDMode.Beschriftung
                Dim newGC As PEDBeschriftungsComponent = New PEDBeschriftungsComponent(Me)
                newGC.ID = getNewIDFor(newGC)
                Dim localPt As Point = Me.PointToClient(pt)
                localPt = adjustToGrid(localPt)

                newGC.X = localPt.X
                newGC.Y = localPt.Y
                Add(newGC)

                MousePuk = New Point(localPt.X, localPt.Y)

                Refresh()

                ' meldung an den baum
                With pedClient.SideBar.StructureControl
                    .addGraphicComponent(newGC, 0, True)
                End With

                pedClient.setDirty(True)
                If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
                    pedClient.ModeAuswahl()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The Verbindungen case is empty, so a plain click in connection mode does nothing here.
    ''' </summary>
    Public Overrides Sub doMouseLeftButtonClickConnectionMode(ByVal pt As Point)
        Select Case pedMode
            Case PEDMode.Verbindungen
        End Select
    End Sub


    ''' <summary>
    ''' pt is converted from screen coordinates. Only transitions react, and only when the manager
    ''' finds them enabled; after firing, the set of enabled transitions is evaluated again so the
    ''' display shows what may fire next.
    ''' </summary>
    Public Overrides Sub doMouseLeftButtonClickRunMode(ByVal pt As Point)
        pt = Me.PointToClient(pt)
        Dim gc As GraphicComponent = getGraphicComponentAt(pt)
        If (gc Is Nothing) Then
        ElseIf (TypeOf (gc) Is PEDTransitionComponent) Then
            Dim tc As PEDTransitionComponent = CType(gc, PEDTransitionComponent)
            Dim pedManager As PEDManager = pedClient.Manager
            If pedManager.evalFeuerbereitschaft(tc) Then
                pedManager.fireTransition(tc, True)
                pedManager.evalFeuerbereiteTransitionen()
                Refresh()
            End If
        End If
    End Sub
#End Region

#Region " UNTERSCHEIDUNG DOPPELKLICK SELECTIONMODE(SOLL EIGENSCHAFTSDIALOG AUFGERUFEN WERDEN) UND RUNNINGMODE(SOLL WAS SINNVOLLES PASSIEREN(?)) "
    ''' <summary>
    ''' A double click fires under the same rule as a single run-mode click; gc has already been
    ''' picked by the caller.
    ''' </summary>
    Public Overrides Sub doMouseDoubleClickActionRunMode(ByVal gc As GraphicComponent)
        ' nur aus transition heraus kann der doppelclick das feuern veranlassen
        If TypeOf (gc) Is PEDTransitionComponent Then
            Dim tc As PEDTransitionComponent = CType(gc, PEDTransitionComponent)
            Dim pedManager As PEDManager = pedClient.Manager
            If pedManager.evalFeuerbereitschaft(tc) Then
                pedManager.fireTransition(tc, True)
                pedManager.evalFeuerbereiteTransitionen()
                Refresh()
            End If
        End If
    End Sub
#End Region

#Region " MOVE "
    ' neu typisierung der maus move aktionen
    Public Overrides Sub doMouseMovingEnd(ByVal e As MouseEventArgs)
        ' Ending a drag marks the drawing as changed.
        MyBase.doMouseMovingEnd(e)
        pedClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Rebuilds the event from the current cursor position rather than from e: screen to client,
    ''' then AutoScrollPosition is added, which is zero or negative when scrolled, so the scroll
    ''' distance is subtracted. Example: scrolled down by 200 (AutoScrollPosition.Y = -200), a
    ''' cursor at client y 350 becomes 150. Button, clicks and delta are kept.
    ''' </summary>
    Public Overrides Sub doMouseMovingStart(ByVal e As MouseEventArgs)
        Dim tmpM As MouseEventArgs
        ' muss bei scrollbereich muessen sb.position dazu addiert warden
        Dim tmpPunkt As Point
        tmpPunkt = MousePosition
        ' add scroll
        tmpPunkt = Me.PointToClient(tmpPunkt)
        tmpPunkt.X += pedClient.Content.AutoScrollPosition.X
        tmpPunkt.Y += pedClient.Content.AutoScrollPosition.Y

        tmpM = New MouseEventArgs(e.Button, e.Clicks, tmpPunkt.X, tmpPunkt.Y, e.Delta)

        MyBase.doMouseMovingStart(tmpM)
    End Sub

    ''' <summary>
    ''' The puk first follows the raw event position so the view scrolls with the drag; the base
    ''' class then gets the same converted position as in doMouseMovingStart.
    ''' </summary>
    Public Overrides Sub doMouseMoving(ByVal e As MouseEventArgs)
        MousePuk = New Point(e.X, e.Y)
        Dim tmpM As MouseEventArgs
        ' muss bei scrollbereich muessen sb.position dazu addiert warden
        Dim tmpPunkt As Point
        ' _mousePuk VORHER berechnen
        tmpPunkt = MousePosition
        ' add scroll
        tmpPunkt = Me.PointToClient(tmpPunkt)
        tmpPunkt.X += pedClient.Content.AutoScrollPosition.X
        tmpPunkt.Y += pedClient.Content.AutoScrollPosition.Y

        tmpM = New MouseEventArgs(e.Button, e.Clicks, tmpPunkt.X, tmpPunkt.Y, e.Delta)

        MyBase.doMouseMoving(tmpM)
    End Sub
#End Region


#Region " PASTE "
    ''' <summary>
    ''' Unlike the moving handlers, the paste start takes e's coordinates directly and only adds the
    ''' scroll offset.
    ''' </summary>
    Public Overrides Sub doMousePastingStart(ByVal e As MouseEventArgs)
        Dim tmpM As MouseEventArgs
        ' muss bei scrollbereich muessen sb.position dazu addiert warden
        Dim tmpPunkt As Point = New Point(e.X, e.Y)

        tmpPunkt.X += pedClient.Content.AutoScrollPosition.X
        tmpPunkt.Y += pedClient.Content.AutoScrollPosition.Y

        tmpM = New MouseEventArgs(e.Button, e.Clicks, tmpPunkt.X, tmpPunkt.Y, e.Delta)

        MyBase.doMousePastingStart(tmpM)
    End Sub


    ''' <summary>
    ''' Same conversion as doMouseMoving, with the puk following the raw position first.
    ''' </summary>
    Public Overrides Sub doMousePasting(ByVal e As MouseEventArgs)
        MousePuk = New Point(e.X, e.Y)
        Dim tmpM As MouseEventArgs
        ' muss bei scrollbereich muessen sb.position dazu addiert warden
        Dim tmpPunkt As Point
        ' _mousePuk VORHER berechnen
        tmpPunkt = MousePosition
        ' add scroll
        tmpPunkt = Me.PointToClient(tmpPunkt)
        tmpPunkt.X += pedClient.Content.AutoScrollPosition.X
        tmpPunkt.Y += pedClient.Content.AutoScrollPosition.Y

        tmpM = New MouseEventArgs(e.Button, e.Clicks, tmpPunkt.X, tmpPunkt.Y, e.Delta)

        MyBase.doMousePasting(tmpM)
    End Sub
#End Region

#Region " SELECTION "
    ''' <summary>
    ''' During a rubber-band selection the puk follows the cursor so the view scrolls toward the
    ''' drag.
    ''' </summary>
    Public Overrides Sub doMouseSelection(ByVal e As MouseEventArgs)
        MousePuk = New Point(e.X, e.Y)
        MyBase.doMouseSelection(e)
    End Sub
#End Region

#Region " PFADPUNKTE ENTFERNEN "
    ''' <summary>
    ''' After the base class detaches the end point, the point leaves the tree and the command for
    ''' the path's type is clicked, so the editor returns to the mode that draws this kind of path
    ''' and the user can place a new end. The dock is refreshed to show the checked command.
    ''' </summary>
    Public Overrides Sub doRemovePathEndPointStart(ByVal e As MouseEventArgs, ByVal pc As GraphicPathComponent, ByVal ppc As GraphicPathPointComponent)
        MyBase.doRemovePathEndPointStart(e, pc, ppc)
        pedClient.SideBar.StructureControl.removeGraphicComponent(ppc, True)
        Select Case CType(pc, PEDPathComponent).Type
            Case PEDPathType.Normal
                pedClient.mainApp.C1Command_PetriNetz_Verbindungen.PerformClick()
            Case PEDPathType.Positiv
                pedClient.mainApp.C1Command_PetriNetz_Positiv.PerformClick()
            Case PEDPathType.Negativ
                pedClient.mainApp.C1Command_PetriNetz_Negativ.PerformClick()
        End Select
        pedClient.mainApp.C1CommandDock1.Refresh()
    End Sub

    ''' <summary>
    ''' Same as the end-point case, but a point flagged as StartPoint stays in the tree.
    ''' </summary>
    Public Overrides Sub doRemovePathStartPointStart(ByVal e As MouseEventArgs, ByVal pc As GraphicPathComponent, ByVal ppc As GraphicPathPointComponent)
        MyBase.doRemovePathStartPointStart(e, pc, ppc)
        If Not ppc.StartPoint Then pedClient.SideBar.StructureControl.removeGraphicComponent(ppc, True)
        Select Case CType(pc, PEDPathComponent).Type
            Case PEDPathType.Normal
                pedClient.mainApp.C1Command_PetriNetz_Verbindungen.PerformClick()
            Case PEDPathType.Positiv
                pedClient.mainApp.C1Command_PetriNetz_Positiv.PerformClick()
            Case PEDPathType.Negativ
                pedClient.mainApp.C1Command_PetriNetz_Negativ.PerformClick()
        End Select
        pedClient.mainApp.C1CommandDock1.Refresh()
    End Sub

    ''' <summary>
    ''' Clicking the selection command switches the mode back and keeps the menu in step with it.
    ''' </summary>
    Public Overrides Sub doMouseModeVisitingSwitchBack(ByVal e As MouseEventArgs, ByVal gc As GraphicComponent)
        MyBase.doMouseModeVisitingSwitchBack(e, gc)
        pedClient.mainApp.C1Command_PetriNetz_Auswahl.PerformClick()
        pedClient.mainApp.C1CommandDock1.Refresh()
    End Sub
#End Region

#Region " FORTSCHRITT "
    ''' <summary>
    ''' Either argument at -1 resets the bar to 0. A positive count gives the percentage of idx,
    ''' e.g. idx 3 of 8 gives 37.5, and CInt rounds half to even to 38. A zero or negative count
    ''' also resets, which avoids a division by zero. Without a main window nothing happens.
    ''' </summary>
    Public Overrides Sub pushProgress(Optional ByVal idx As Integer = -1, Optional ByVal count As Integer = -1)
        If Not pedClient.mainApp Is Nothing Then
            If idx = -1 OrElse count = -1 Then
                pedClient.mainApp.progressBar.Value = 0
            ElseIf count > 0 Then
                Dim prozent As Double = 100.0 * idx / count
                pedClient.mainApp.progressBar.Value = CInt(prozent)
            Else
                pedClient.mainApp.progressBar.Value = 0
            End If
        End If
    End Sub
#End Region

#Region " LOAD "
    ''' <summary>
    ''' Überprüft die Datei, ob die datei alle voraussetzung erfüllt.
    ''' Ob die Datei ein XML-Dokument ist, und ein SBKUnterstüzt. Strukturbilddokument ist.
    ''' </summary>
    ''' <param name="fname">Dateiname</param>
    ''' <returns>Flag, ob die Datei genutzt werden kann</returns>
    Public Function testGraphicFile(ByVal fname As String) As Boolean
        Dim reader As XmlTextReader = Nothing
        Try
            ' das konstruct .ReadState <> .ReadState.Initial reicht nicht aus da auch wohlgeformte xml
            ' dokumente ohne deklaration io waeren
            reader = New XmlTextReader(fname)
            ' With no resolver, external DTDs and entities are not fetched while checking.
            reader.XmlResolver = Nothing
            reader.MoveToContent()

            If (reader.Name.Equals("petri-net") = False) Then
                Return False
            End If
            If (reader.GetAttribute("application").Equals("Petri-Netz") = False) Then
                Return False
            End If
            If (reader.GetAttribute("version-major").Equals("1") = False) Then
                Return False
            End If
            If (reader.GetAttribute("version-minor").Equals("0") = False) Then
                Return False
            End If
            If (reader.GetAttribute("copyright").Equals("Erika Beispiel") = False) Then
                Return False
            End If


            reader.Read()
        Catch ex As Exception
            If _debug Then Console.Out.WriteLine(ex.ToString)
            Return False
        Finally
            ' The Finally block closes the reader on every path, including the early returns.
            If Not reader Is Nothing Then reader.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' ladet die Graphik mit _fname_ 
    ''' </summary>
    ''' <param name="fname">filename</param>
    Public Overrides Sub LoadGraphic(ByVal fname As String)
        ' keine dateigroesse
        Try
            ' FileLen throws for a missing file; an empty or missing file leaves the graphic
            ' unchanged.
            If FileLen(fname) <= 0 Then
                Exit Sub
            End If
        Catch ex As Exception
            If _debug Then Console.Out.WriteLine(ex.ToString)
            Exit Sub
        End Try


        Dim reader As XmlTextReader = Nothing
        Try
            reader = New XmlTextReader(fname)
            reader.XmlResolver = Nothing
            reader.MoveToContent()
            ' The same header checks as testGraphicFile. A failed check exits at once: the reader
            ' is still closed, but the deselect and refresh steps after the Try block do not run.
            If (reader.Name.Equals("petri-net") = False) Then
                Exit Sub
            End If
            If (reader.GetAttribute("application").Equals("Petri-Netz") = False) Then
                Exit Sub
            End If
            If (reader.GetAttribute("version-major").Equals("1") = False) Then
                Exit Sub
            End If
            If (reader.GetAttribute("version-minor").Equals("0") = False) Then
                Exit Sub
            End If
            If (reader.GetAttribute("copyright").Equals("Erika Beispiel") = False) Then
                Exit Sub
            End If

            reader.Read()

            Dim currTyp As String = ""
            Dim currID As String = ""

            ' Every node with attributes is dispatched by name; a component is created, reads
            ' itself from the same reader with loadXML and is then added. Each component has its
            ' own Try, so a corrupt element is logged and loading goes on. Nodes without
            ' attributes, such as end tags, are skipped, and unknown names are ignored.
            While Not reader.EOF
                Try
                    currTyp = reader.Name
                    If (reader.HasAttributes = False) Then

                    ElseIf currTyp.Equals("place") Then
                        Dim tmpGC As PEDStellenComponent = New PEDStellenComponent(Me)
                        Try
                            tmpGC.loadXML(reader)
                            Add(tmpGC)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try

                    ElseIf currTyp.Equals("transition") Then
                        Dim tmpGC As PEDTransitionComponent = New PEDTransitionComponent(Me)
                        Try
                            tmpGC.loadXML(reader)
                            Add(tmpGC)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try

                    ElseIf currTyp.Equals("speechRecognizer") Then
                        Dim tmpGC As PEDSpracherkennerComponent = New PEDSpracherkennerComponent(Me)
                        Try
                            tmpGC.loadXML(reader)
                            Add(tmpGC)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try

                    ElseIf currTyp.Equals("path") Then
                        ' The path starts with no start component and index 0; loadXML fills in
                        ' its data. SaveGraphic writes paths last, so by the time a path element
                        ' is read, the places and transitions before it have been added.
                        Dim tmpGC As PEDPathComponent = New PEDPathComponent(Me, Nothing, 0)
                        Try
                            tmpGC.loadXML(reader)
                            Add(tmpGC)
                            ' später hinzugefügt
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf currTyp.Equals("pathpoint") Then
                        ' hier alles schon genug

                    ElseIf currTyp.Equals("text") Then
                        Dim tmpGC As PEDBeschriftungsComponent = New PEDBeschriftungsComponent(Me)
                        Try
                            tmpGC.loadXML(reader)
                            Add(tmpGC)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try
                    ElseIf currTyp.Equals("lamps") Then
                        ' The lamps element is read by the lamp panel, not by the canvas.
                        Try
                            pedClient.LampsPanel.loadXML(reader)
                        Catch ex As Exception
                            If _debug Then Console.Out.WriteLine(ex.ToString)
                        End Try

                    Else
                        ' unbekannter Komponententyp
                        ' ID aufsammeln und anhängen

                    End If
                Catch ex As Exception
                    If _debug Then Console.Out.WriteLine(ex.ToString)
                End Try

                reader.Read()
            End While
        Catch ex As Exception
            If _debug Then Console.Out.WriteLine(ex.ToString)
        Finally
            If Not reader Is Nothing Then reader.Close()
        End Try
        ' Always deselect everything
        While SelectedGraphicComponentList.Count > 0
            ' This loop ends only because doDeselect removes the component from
            ' SelectedGraphicComponentList. It runs after a full load and also after an exception
            ' caught above.
            Dim gc As GraphicComponent = CType(SelectedGraphicComponentList.Item(0), GraphicComponent)
            gc.doDeselect()
        End While
        Refresh()
        ' The tree is rebuilt once from the loaded components.
        pedClient.SideBar.StructureControl.RefreshAll()
    End Sub
#End Region

#Region " SAVE "

    ''' <summary>
    ''' Writes each component and reports progress as its index against totalCount, then resets the
    ''' bar. The index starts again at 0 for each list passed in.
    ''' </summary>
    Public Sub saveGraphicXMLSwitch(ByVal writer As XmlTextWriter, ByVal list As ArrayList, ByVal totalCount As Integer)
        Dim i As Integer
        Dim tmpGC As GraphicComponent

        For i = 0 To list.Count - 1
            tmpGC = CType(list.Item(i), GraphicComponent)
            tmpGC.saveXML(writer)
            pushProgress(i, totalCount)
        Next
        pushProgress(-1, -1)
    End Sub

    ''' <summary>
    ''' speicher die Graphik mit _fname_
    ''' </summary>
    ''' <param name="fname">filename</param>
    Public Overrides Sub SaveGraphic(ByVal fname As String)
        Dim writer As XmlTextWriter = Nothing
        Try

            ' With Nothing as encoding, XmlTextWriter writes UTF-8. The root attributes must match
            ' the checks in testGraphicFile and LoadGraphic, or saved files cannot be loaded
            ' again.
            writer = New XmlTextWriter(fname, Nothing)
            writer.Formatting = Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteStartElement("petri-net")
            writer.WriteAttributeString("application", "Petri-Netz")
            writer.WriteAttributeString("version-major", "1")
            writer.WriteAttributeString("version-minor", "0")
            writer.WriteAttributeString("copyright", "Erika Beispiel")

            Dim clPaths As ArrayList = New ArrayList
            Dim clSonst As ArrayList = New ArrayList
            Dim i As Integer
            Dim tmpPath As PEDPathComponent
            ' Only paths with both a start and an end are kept, so paths still under construction
            ' are not saved. Path points get no element of their own here, and every other
            ' component goes to clSonst in list order.
            For i = 0 To GraphicComponentList.Count - 1
                If TypeOf (GraphicComponentList.Item(i)) Is PEDPathComponent Then
                    tmpPath = CType(GraphicComponentList.Item(i), PEDPathComponent)
                    If Not tmpPath.StartGraphicComponent Is Nothing AndAlso Not tmpPath.EndGraphicComponent Is Nothing Then
                        clPaths.Add(GraphicComponentList.Item(i))
                    End If
                ElseIf Not TypeOf (GraphicComponentList.Item(i)) Is PEDPathPointComponent Then
                    clSonst.Add(GraphicComponentList.Item(i))
                End If
            Next

            ' Allgemeine anderen Interface

            If clSonst.Count > 0 Then saveGraphicXMLSwitch(writer, clSonst, clSonst.Count + clPaths.Count)

            ' Pfade werden als letzte gespeichert
            If clPaths.Count > 0 Then saveGraphicXMLSwitch(writer, clPaths, clSonst.Count + clPaths.Count)


            ' Lampen
            If pedClient.LampsPanel.LampArray.Count > 0 Then
                ' The lamp element is written only when at least one lamp exists.
                pedClient.LampsPanel.saveXML(writer)
            End If

            writer.WriteEndElement()

            writer.WriteEndDocument()
            writer.Flush()
        Catch ex As Exception
            ' The error is logged and thrown again so the caller learns of it; Finally still
            ' closes the writer, which can leave a partly written file.
            If _debug Then Console.Out.WriteLine(ex.ToString)
            Throw
        Finally
            If Not writer Is Nothing Then writer.Close()
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Looks for an exact, case-sensitive name match among the printer's paper sizes and otherwise
    ''' falls back to the first one; it returns Nothing only when the printer lists none.
    ''' </summary>
    Public Function getPaperSize(ByVal name As String, ByVal doc As PrintDocument) As PaperSize
        Dim paperList As ArrayList = New ArrayList(doc.PrinterSettings.PaperSizes)
        Dim i As Integer
        Dim tmpPaper As PaperSize
        For i = 0 To paperList.Count - 1
            tmpPaper = CType(paperList.Item(i), PaperSize)
            If tmpPaper.PaperName.Equals(name) Then
                Return tmpPaper
            End If
        Next
        If paperList.Count > 0 Then
            Return CType(paperList.Item(0), PaperSize)
        Else : Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Malt auf allen Seiten die Begrenzungen
    ''' </summary>
    ''' <param name="doc">Document über das gedruckt werden soll</param>
    ''' <param name="querformat">flag</param>
    ''' <param name="oben">space</param>
    ''' <param name="unten">space</param>
    ''' <param name="links">space</param>
    ''' <param name="rechts">space</param>
    Public Sub printEdges(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal querformat As Boolean, ByVal oben As Integer, ByVal unten As Integer, ByVal links As Integer, ByVal rechts As Integer)
        ' Draws crop marks 15 units long at the four corners of one page tile; each pair forms an
        ' L just outside the tile, whose edges lie at 0 and at the page size plus 1.
        Dim mark As Integer = 15

        ' zeichne left
        doc.RenderDirectLine(-mark, 0, 0, 0, Color.Black, 0.5)
        doc.RenderDirectLine(0, -mark, 0, 0, Color.Black, 0.5)

        ' zeichne right
        doc.RenderDirectLine(_pixelProPageX + 1 + mark, 0, _pixelProPageX + 1, 0, Color.Black, 0.5)
        doc.RenderDirectLine(_pixelProPageX + 1, -mark, _pixelProPageX + 1, 0, Color.Black, 0.5)

        ' zeichne left
        doc.RenderDirectLine(-mark, _pixelProPageY + 1, 0, _pixelProPageY + 1, Color.Black, 0.5)
        doc.RenderDirectLine(0, _pixelProPageY + 1 + mark, 0, _pixelProPageY + 1, Color.Black, 0.5)

        ' zeichne right
        doc.RenderDirectLine(_pixelProPageX + 1 + mark, _pixelProPageY + 1, _pixelProPageX + 1, _pixelProPageY + 1, Color.Black, 0.5)
        doc.RenderDirectLine(_pixelProPageX + 1, _pixelProPageY + 1 + mark, _pixelProPageX + 1, _pixelProPageY + 1, Color.Black, 0.5)

    End Sub

    ''' <summary>
    ''' partitions this Graphic, with all its GraphicComponents
    ''' to sheet of size
    ''' querformat -> 209mm hochformat -> 273mm
    ''' plus den Sicherheitsränder für den drucker, die auf jeder seite bleiben sollen
    ''' 
    ''' </summary>
    ''' <param name="querformat">flag, ob querformat gedruckt werden soll</param>
    ''' <param name="oben">sicherheitsrand oben</param>
    ''' <param name="unten">sicherheitsrand unten</param>
    ''' <param name="links">sicherheitsrand links</param>
    ''' <param name="rechts">sicherheitsrand rechts</param>
    Public Function documentRenderer(ByVal querformat As Boolean, ByVal oben As Integer, ByVal unten As Integer, ByVal links As Integer, ByVal rechts As Integer) As C1.C1PrintDocument.C1PrintDocument Implements PrintPreviewFormInterface.documentRenderer
        ' Cuts the drawing into page tiles and renders each as one printed page. Paper,
        ' orientation and margins come from the form's preferences and the arguments.
        Dim i, j As Integer
        Dim doc As C1.C1PrintDocument.C1PrintDocument = New C1.C1PrintDocument.C1PrintDocument

        Dim paperSizeName As String = pedClient.Properties.getPropertyString("PREF_PETRINETZ_PRINT_PAPERSIZE")
        doc.PageSettings.PaperSize = getPaperSize(paperSizeName, New PrintDocument)

        ' A custom paper size must be given explicitly, so width and height are taken from
        ' preferences.
        If doc.PageSettings.PaperSize.PaperName.ToLower.Equals("custom") Then
            ' Es muss definiert sein, sonst geht eine Exception los, verhindert während des normalen Programmablaufs
            ' eine plötzliche Änderung der Papiergröße wegen systemeinstellungen etc.
            doc.PageSettings.PaperSize.Width = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_PAPERWIDTH")
            doc.PageSettings.PaperSize.Height = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_PAPERHEIGHT")
        End If


        doc.PageSettings.Landscape = querformat
        doc.PageSettings.Margins.Top = oben
        doc.PageSettings.Margins.Bottom = unten
        doc.PageSettings.Margins.Left = links
        doc.PageSettings.Margins.Right = rechts
        doc.StartDoc()

        ' die wahl der physikalischen einheiten bestimmt die verwendung der RenderDirect-Methoden und die eigentliche druckenwidth
        doc.DefaultUnit = UnitTypeEnum.Twips : Dim verhaeltnis As Integer = 1

        ' wesentliches features hier
        _pixelProPageX = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_PIXELXPERPAGE")
        ' DefaultUnit is twips, so the RenderDirect coordinates and the per-page pixel values
        ' below are taken in twips. The page size and extent overwrite the shared layout fields.
        _pixelProPageY = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_PIXELYPERPAGE")
        _maxWidth = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT") * _pixelProPageX
        _maxHeight = pedClient.Properties.getPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT") * _pixelProPageY
        ' entscheidender teil
        Dim horizontalPageCount As Integer = CType(_maxWidth / _pixelProPageX, Integer) - 1
        ' One is subtracted because the loops are inclusive: 4 horizontal pages of 670 give 2680 /
        ' 670 = 4, then 3, so j runs 0 to 3 for four tiles; 4 by 3 pages give 12 tiles, printed
        ' row by row.
        Dim verticalPageCount As Integer = CType(_maxHeight / _pixelProPageY, Integer) - 1

        Dim tmpStellenComponent As PEDStellenComponent
        Dim tmpTransitionComponent As PEDTransitionComponent
        Dim tmpPathComponent As PEDPathComponent
        Dim tmpTextComponent As PEDBeschriftungsComponent

        ' ueber y-Werten
        For i = 0 To verticalPageCount
            For j = 0 To horizontalPageCount
                ' über x-Werte
                ' in dieser iteration soll das bild sees gedruckt werden


                Dim x As Integer = j * _pixelProPageX
                Dim y As Integer = i * _pixelProPageY

                Dim k As Integer
                ' Every printable component gets the tile origin, so it can place itself relative
                ' to the current page.
                For k = 0 To GraphicComponentList.Count - 1
                    If TypeOf (GraphicComponentList.Item(k)) Is PEDStellenComponent Then
                        tmpStellenComponent = CType(GraphicComponentList.Item(k), PEDStellenComponent)
                        tmpStellenComponent.Print(doc, 1, x, y)
                    ElseIf TypeOf (GraphicComponentList.Item(k)) Is PEDTransitionComponent Then
                        tmpTransitionComponent = CType(GraphicComponentList.Item(k), PEDTransitionComponent)
                        tmpTransitionComponent.Print(doc, 1, x, y)
                    ElseIf TypeOf (GraphicComponentList.Item(k)) Is PEDPathComponent Then
                        tmpPathComponent = CType(GraphicComponentList.Item(k), PEDPathComponent)
                        tmpPathComponent.Print(doc, 1, x, y)
                    ElseIf TypeOf (GraphicComponentList.Item(k)) Is PEDPathPointComponent Then
                        ' Wird sowieso gedruckt
                    ElseIf TypeOf (GraphicComponentList.Item(k)) Is PEDBeschriftungsComponent Then
                        tmpTextComponent = CType(GraphicComponentList.Item(k), PEDBeschriftungsComponent)
                        tmpTextComponent.Print(doc, 1, x, y)
                    End If
                Next

                ' gibt quadratische Ränder, um die Positionen des Bildes zu ...
                Dim col As Color = Color.White

                ' White filled rectangles are drawn after the components and cover everything
                ' outside the tile, hiding parts of neighbouring tiles. In landscape the paper
                ' width and height swap roles and the top and right margins are used as offsets.
                If Not querformat Then
                    ' links
                    doc.RenderDirectRectangle(-links, -oben, 0, doc.PageSettings.PaperSize.Height, col, 1, col)
                    ' rechts
                    doc.RenderDirectRectangle(_pixelProPageX + 1, -oben, doc.PageSettings.PaperSize.Width, doc.PageSettings.PaperSize.Height, col, 1, col)
                    ' oben
                    doc.RenderDirectRectangle(-links, -oben, doc.PageSettings.PaperSize.Width, 0, col, 1, col)
                    ' unten
                    doc.RenderDirectRectangle(-links, _pixelProPageY + 1, doc.PageSettings.PaperSize.Width, doc.PageSettings.PaperSize.Height, col, 1, col)

                Else
                    ' links
                    doc.RenderDirectRectangle(-oben, -rechts, 0, doc.PageSettings.PaperSize.Width, col, 1, col)
                    ' rechts
                    doc.RenderDirectRectangle(_pixelProPageX + 1, -rechts, doc.PageSettings.PaperSize.Height, doc.PageSettings.PaperSize.Width, col, 1, col)
                    ' oben
                    doc.RenderDirectRectangle(-oben, -rechts, doc.PageSettings.PaperSize.Height, 0, col, 1, col)
                    ' unten
                    doc.RenderDirectRectangle(-oben, _pixelProPageY + 1, doc.PageSettings.PaperSize.Height, doc.PageSettings.PaperSize.Width, col, 1, col)
                End If

                If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_PRINT_EDGES") Then
                    printEdges(doc, querformat, oben, unten, links, rechts)
                End If
                ' nur bei "echten" neuen Seiten weitermachen
                If (j <= horizontalPageCount AndAlso i <= verticalPageCount) Then
                    ' A new page follows every tile except the last, so the document ends without
                    ' a blank page.
                    If Not (j = horizontalPageCount AndAlso i = verticalPageCount) Then
                        doc.NewPage()
                    End If
                End If
            Next j
        Next i
        doc.EndDoc()
        Return doc
    End Function

#Region " L???SCHEN "
    ''' <summary>
    ''' löscht selectierte Elemente
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function BearbeitenLöschen() As ArrayList
        ' Deletes only while the canvas or the puk has focus, so the command does nothing while
        ' another control holds the keyboard.
        If Not Me.Focused AndAlso Not _mousePuk.Focused Then
            Exit Function
        End If

        Dim removed As ArrayList = MyBase.BearbeitenLöschen()

        ' The removed components leave the tree, the property panel is cleared, and lamp listeners
        ' are cleaned. The edit commands and the dirty flag are updated even when nothing was
        ' removed.
        If Not removed Is Nothing AndAlso removed.Count > 0 Then
            ' infos für den baum
            pedClient.SideBar.StructureControl.removeGraphicComponents(removed, True)
            pedClient.SideBar.StructureControl.cleanFlexGrid()
            ' und eigenschaftseditor
            If Not pedClient.SideBar.PropertyControl.GraphicComponent Is Nothing Then
                pedClient.SideBar.PropertyControl.GraphicComponent = Nothing
            End If
            ' die liste muss aufgeräumt werden
            pedClient.LampsPanel.cleanLampsListener()
        End If

        updateBearbeitungsOperatoren()
        pedClient.setDirty(True)
    End Function
#End Region

#Region " markiere alle "
    ''' <summary>
    ''' alle selektieren
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub BearbeitenSelectAll()
        ' Iterates a copy, so changes that doSelect may make to GraphicComponentList do not
        ' disturb the loop. Paths only get their Selected flag instead of a doSelect call; the
        ' tree is updated once at the end.
        Dim actualList As ArrayList = New ArrayList(GraphicComponentList)
        Dim i As Integer
        Dim actualGC As GraphicComponent

        For i = 0 To actualList.Count - 1
            actualGC = CType(actualList.Item(i), GraphicComponent)
            If Not TypeOf (actualGC) Is PEDPathComponent Then
                actualGC.doSelect()
            Else
                actualGC.Selected = True
            End If
        Next

        pedClient.SideBar.StructureControl.updateSelection()
        Refresh()
    End Sub
#End Region

#Region " AUSSCHNEIDEN/KOPIEREN/EINFÜGEN "
    Public Overrides Sub BearbeitenAusschneiden()
        MyBase.BearbeitenAusschneiden()
    End Sub

    Public Overrides Function BearbeitenEinfügen() As ArrayList
        ' Pasted components are reported at the top of the tree, and the edit commands follow the
        ' new clipboard and selection state.
        Dim toInsert As ArrayList = MyBase.BearbeitenEinfügen()
        ' struktur control update
        If Not toInsert Is Nothing AndAlso toInsert.Count > 0 Then
            pedClient.SideBar.StructureControl.addGraphicComponents(toInsert, 0, True)
            pedClient.SideBar.StructureControl.Refresh()
        End If
        updateBearbeitungsOperatoren()
    End Function

    Public Overrides Sub BearbeitenKopieren()
        MyBase.BearbeitenKopieren()
        updateBearbeitungsOperatoren()
    End Sub
#End Region

#Region " PASTE "
    ''' <summary>
    ''' wird bei releasen der maus gerufen beim pasten
    ''' </summary>
    ''' <param name="e">maus bewegung</param>
    Public Overrides Sub doMousePastingEnd(ByVal e As MouseEventArgs)
        ' Ending a paste marks the drawing as changed.
        MyBase.doMousePastingEnd(e)
        pedClient.setDirty(True)
    End Sub
#End Region

    Public Overrides Sub doMouseContextMenu(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal gc As GraphicComponent)
        ' UI-Contextmenu - Anzeige bereitmachen

        MyBase.doMouseContextMenu(e, gc)


        ' Adding a path point is offered only on a path; moving to front or back and the
        ' properties entry need a component, whose ID then appears in the caption. The menu opens
        ' at mouseOriginContextMenu.
        If TypeOf (gc) Is PEDPathComponent Then
            C1CommandAddPathPoint.Visible = True
            C1CommandAddPathPoint.Enabled = True
        Else
            C1CommandAddPathPoint.Visible = False
            C1CommandAddPathPoint.Enabled = False
        End If

        If Not gc Is Nothing Then
            C1CommandToFront.Visible = True
            C1CommandToFront.Enabled = True
            C1CommandToBack.Visible = True
            C1CommandToBack.Enabled = True
            C1CommandEigenschaften.Text = "Eigenschaften - " + gc.ID
            C1CommandEigenschaften.Enabled = True
        Else
            C1CommandToFront.Visible = False
            C1CommandToFront.Enabled = False
            C1CommandToBack.Visible = False
            C1CommandToBack.Enabled = False
            C1CommandEigenschaften.Text = "Eigenschaften"
            C1CommandEigenschaften.Enabled = False
        End If


        ' Menu aktivieren
        C1ContextMenuPED.ShowContextMenu(Me, mouseOriginContextMenu)

    End Sub

#Region " PopUpVerhalten Hauptdocument "
    Private Sub C1CommandAusschneiden_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandAusschneiden.Click
        BearbeitenAusschneiden()
    End Sub
    Private Sub C1CommandKopieren_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandKopieren.Click
        BearbeitenKopieren()
    End Sub
    Private Sub C1CommandEinfügen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandEinfügen.Click
        BearbeitenEinfügen()
    End Sub
    Private Sub C1CommandLöschen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandLöschen.Click
        BearbeitenLöschen()
    End Sub
    Private Sub C1CommandEigenschaften_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandEigenschaften.Click
        ' Opens the properties dialog for the component under the context menu.
        pedClient.EigenschaftenDialog(mouseContextMenuComponent)
    End Sub
    Private Sub C1CommandAddPathPoint_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandAddPathPoint.Click

        ' den pfad finden und den stützpunkt einfügen
        If Not TypeOf (mouseContextMenuComponent) Is PEDPathComponent Then
            Exit Sub
        End If

        Dim contextPath As PEDPathComponent = CType(mouseContextMenuComponent, PEDPathComponent)
        Dim startIndex As Integer = contextPath.getLineSegmentStartIndex(mouseOriginContextMenu)
        ' The index of the segment under the click must be at least 0 and below Parts.Count - 1,
        ' i.e. a segment that has a following part.
        If startIndex < 0 OrElse startIndex >= contextPath.Parts.Count - 1 Then
            ' immer noch keine stelle, die es sich einzufügen lohnt
            ' vielleicht kommt da auch der begriff aus raytracing..
            Exit Sub
        End If

        Dim pathPoint As PEDPathPointComponent = New PEDPathPointComponent(Me, False, False)
        pathPoint.ID = getNewIDFor(pathPoint)

        Dim newPoint As Point = adjustToGrid(mouseOriginContextMenu)
        pathPoint.X = newPoint.X - 4
        pathPoint.Y = newPoint.Y - 4
        pathPoint.addParent(contextPath)

        ' The point is inserted after the segment's first part. Example: with parts start, middle,
        ' end and a click on the second segment, startIndex 1 puts the point at 2, between middle
        ' and end. The 4-pixel shift matches the one used when drawing path points.
        contextPath.Parts.Insert(startIndex + 1, pathPoint)
        Add(pathPoint)

        Refresh()

        pedClient.SideBar.StructureControl.updatePathPointsOfPath(contextPath, True)
        pedClient.setDirty(True)
    End Sub
    Private Sub C1CommandToFront_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandToFront.Click
        If mouseContextMenuComponent Is Nothing Then
            Exit Sub
        End If

        ' The z-order changes, so the drawing is repainted and marked as changed.
        mouseContextMenuComponent.doMoveToFront()

        Refresh()
        pedClient.setDirty(True)
    End Sub
    Private Sub C1CommandToBack_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandToBack.Click
        If mouseContextMenuComponent Is Nothing Then
            Exit Sub
        End If

        mouseContextMenuComponent.doMoveToBack()

        Refresh()
        pedClient.setDirty(True)
    End Sub
    Private Sub C1CommandShowGrid_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandShowGrid.Click
        ' Each toggle flips the command's check mark first and then applies the new state, so the
        ' menu and the display stay in agreement.
        C1CommandShowGrid.Checked = Not C1CommandShowGrid.Checked
        GridVisible = C1CommandShowGrid.Checked
    End Sub
    Private Sub C1CommandShowID_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandShowID.Click
        C1CommandShowID.Checked = Not C1CommandShowID.Checked
        showID = C1CommandShowID.Checked
    End Sub
    Private Sub C1CommandShowText_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandShowText.Click
        C1CommandShowText.Checked = Not C1CommandShowText.Checked
        showText = C1CommandShowText.Checked
    End Sub
    Private Sub C1CommandShowPageBorder_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandShowPageBorder.Click
        C1CommandShowPageBorder.Checked = Not C1CommandShowPageBorder.Checked
        showPageLines = C1CommandShowPageBorder.Checked
    End Sub
    Private Sub C1CommandShowLamps_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandShowLamps.Click
        C1CommandShowLamps.Checked = Not C1CommandShowLamps.Checked
        pedClient.LampsPanel.Visible = C1CommandShowLamps.Checked
    End Sub
#End Region

#Region " Abbruch: "
    Public Overrides Sub doMousePastingCancel()
        ' The pasted components are still selected, so their tree entries are removed before the
        ' base class discards them. The state test is repeated after the base call with the same
        ' condition.
        If mouseState = MouseAutomatState.PASTING_START OrElse mouseState = MouseAutomatState.PASTING Then
            pedClient.SideBar.StructureControl.removeGraphicComponents(SelectedGraphicComponentList, True)
        End If
        MyBase.doMousePastingCancel()
        If mouseState = MouseAutomatState.PASTING_START OrElse mouseState = MouseAutomatState.PASTING Then
            pedClient.SideBar.StructureControl.cleanFlexGrid()
        End If
    End Sub

    Public Overrides Sub doMouseConnectingCancel()

        ' Removes the tree entry of the path under construction before the base class cancels it;
        ' the grid is cleaned only in the same states.
        If mouseState = MouseAutomatState.CONNECTING_START OrElse mouseState = MouseAutomatState.CONNECTING OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT_START OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then
            ' struktur control aktualisieren
            pedClient.SideBar.StructureControl.removeGraphicComponent(ActualPath, True)
        End If
        MyBase.doMouseConnectingCancel()
        If mouseState = MouseAutomatState.CONNECTING_START OrElse mouseState = MouseAutomatState.CONNECTING OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT_START OrElse mouseState = MouseAutomatState.CONNECTING_NEWSTARTPOINT Then
            pedClient.SideBar.StructureControl.cleanFlexGrid()
        End If
        ' The return to selection mode applies even when nothing was being connected.
        If pedClient.Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES") Then
            pedClient.ModeAuswahl()
        End If
    End Sub
#End Region

#Region " HOVER "
    ''' <summary>
    ''' Builds a status-bar caption for the component under the cursor; empty space clears the bar.
    ''' </summary>
    Public Overrides Sub doMouseSelectionHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gc As GraphicComponent
        Dim pt As Point = New Point(e.X, e.Y)
        gc = getGraphicComponentAt(pt)

        If Not gc Is Nothing Then
            Dim titel As String = ""
            titel += "" + gc.ID

            If TypeOf (gc) Is PEDStellenComponent Then
                Dim dummyGC As PEDStellenComponent = CType(gc, PEDStellenComponent)
                titel = "Stelle " + dummyGC.ID
                ' A hyphen directly before a line break is dropped so the split word joins, and
                ' other line breaks become spaces: Ein-, break, gang becomes Eingang, and a,
                ' break, b becomes a b.
                Dim bereinigterText As String = dummyGC.Text.Replace(ChrW(45) + vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                If bereinigterText.Length > 0 Then
                    titel += " - '" + bereinigterText + "'"
                End If

                ' Token wording: 0 gives keine Marke, 1 gives 1 Marke, more give the count with
                ' Marken; a limit of 0 reads as kein Limit.
                If dummyGC.Marken = 0 Then
                    titel += ", keine Marke"
                ElseIf dummyGC.Marken = 1 Then
                    titel += ", 1 Marke"
                Else : titel += (", " + CStr(dummyGC.Marken) + " Marken")
                End If

                If dummyGC.Limit = 0 Then
                    titel += ", kein Limit"
                Else : titel += (", " + CStr(dummyGC.Limit) + "er Limit")
                End If

            ElseIf TypeOf (gc) Is PEDSpracherkennerComponent Then
                ' Speech recognisers are tested before transitions, so their longer caption is
                ' used when both type tests would match.
                Dim dummyGC As PEDSpracherkennerComponent = CType(gc, PEDSpracherkennerComponent)
                titel = "Spracherkenner " + dummyGC.ID
                Dim bereinigterText As String = dummyGC.Text.Replace(ChrW(45) + vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")


                If bereinigterText.Length > 0 Then
                    titel += " - '" + bereinigterText + "'"
                End If

                ' Whether the component is enabled is shown only in RUN and VIEW, where firing is
                ' possible.
                If EditorMode = Regelungstechnik.EditorMode.RUN OrElse EditorMode = Regelungstechnik.EditorMode.VIEW Then
                    ' Zustand prüf
                    Dim tmpPM As PEDManager = pedClient.Manager
                    If tmpPM.evalFeuerbereitschaft(dummyGC) Then
                        titel += ", Aktiviert"
                    End If
                End If


                ' wünschenswertes verhalten spezifizieren
                If pedClient.TTSEnabled Then
                    If dummyGC.ClearSpeakBuffer Then
                        titel += ", Sprachbuffer löschen"
                    End If
                    If dummyGC.AddToSpeakBuffer Then
                        titel += ", Text dem Sprachbuffer hinzufügen"
                    End If
                    If dummyGC.SpeakAndWaitFor Then
                        titel += ", Sprachbuffer sprechen"
                    End If
                End If
                If pedClient.SREnabled Then
                    If dummyGC.SlotList.Count = 1 Then
                        titel += (", " + CStr(dummyGC.SlotList.Count) + " Befehl")
                    Else : titel += (", " + CStr(dummyGC.SlotList.Count) + " Befehle")
                    End If
                End If


            ElseIf TypeOf (gc) Is PEDTransitionComponent Then
                Dim dummyGC As PEDTransitionComponent = CType(gc, PEDTransitionComponent)
                titel = "Transition " + dummyGC.ID
                Dim bereinigterText As String = dummyGC.Text.Replace(ChrW(45) + vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                If bereinigterText.Length > 0 Then
                    titel += " - '" + bereinigterText + "'"
                End If

                If EditorMode = Regelungstechnik.EditorMode.RUN OrElse EditorMode = Regelungstechnik.EditorMode.VIEW Then
                    Dim tmpPM As PEDManager = pedClient.Manager
                    If tmpPM.evalFeuerbereitschaft(dummyGC) Then
                        titel += ", Aktiviert"
                    End If
                End If

                If pedClient.TTSEnabled Then
                    If dummyGC.ClearSpeakBuffer Then
                        titel += ", Sprachbuffer löschen"
                    End If
                    If dummyGC.AddToSpeakBuffer Then
                        titel += ", Text dem Sprachbuffer hinzufügen"
                    End If
                    If dummyGC.SpeakAndWaitFor Then
                        titel += ", Sprachbuffer sprechen"
                    End If
                End If

            ElseIf TypeOf (gc) Is PEDBeschriftungsComponent Then
                Dim dummyGC As PEDBeschriftungsComponent = CType(gc, PEDBeschriftungsComponent)
                titel = "Beschriftung " + dummyGC.ID
                Dim bereinigterText As String = dummyGC.Text.Replace(ChrW(45) + vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")

                ' vermeide anrede als zeilenumbruch
                If (bereinigterText.Length > 0) Then
                    titel += " - '" + bereinigterText + "'"
                End If

            ElseIf TypeOf (gc) Is PEDPathComponent Then
                Dim dummyGC As PEDPathComponent = CType(gc, PEDPathComponent)
                ' The caption names the path type; a type outside the three known ones is labelled
                ' as unknown.
                If dummyGC.Type = PEDPathType.Normal Then
                    titel = "Verbindung " + dummyGC.ID
                ElseIf dummyGC.Type = PEDPathType.Positiv Then
                    titel = "Positive Kommunikationslinie " + dummyGC.ID
                ElseIf dummyGC.Type = PEDPathType.Negativ Then
                    titel = "Negative Kommunikationslinie " + dummyGC.ID
                Else : titel = "Unbekannte Verbindung " + dummyGC.ID
                End If

                ' Value is the path weight, which doPathFinishing sums when it merges duplicates.
                titel += ", Wertigkeit " + CStr(dummyGC.Value)


            ElseIf TypeOf (gc) Is PEDPathPointComponent Then
                Dim dummyGC As PEDPathPointComponent = CType(gc, PEDPathPointComponent)
                ' StartPoint is tested before EndPoint, so a point carrying both flags reads as a
                ' start point; a point with neither is an intermediate point.
                If dummyGC.StartPoint Then
                    titel = "Startpunkt " + dummyGC.ID
                ElseIf dummyGC.EndPoint Then
                    titel = "Endpunkt " + dummyGC.ID
                Else : titel = "Stützpunkt " + dummyGC.ID
                End If

            End If

            pedClient.mainApp.StatusBarPanel2.Text = titel
        Else
            pedClient.mainApp.StatusBarPanel2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Run and view modes reuse the selection caption, which then adds the enabled state.
    ''' </summary>
    Public Overrides Sub doMouseRunningHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        doMouseSelectionHover(e)
    End Sub

    Public Overrides Sub doMouseViewingHover(ByVal e As System.Windows.Forms.MouseEventArgs)
        doMouseSelectionHover(e)
    End Sub
#End Region


End Class
