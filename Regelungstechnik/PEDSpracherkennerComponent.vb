' Implements a speech-recognizer transition for the net editor: a box with one row per
' voice-command slot, followed by the fixed rows "Leer" and "Nicht erkannt", where each row has a
' left and a right connection point. initSpracherkennung gives SpeechLib a grammar for the slots,
' either loaded from a file or built from the slot commands. doFire then matches the manager's
' RecognizeBuffer against each slot and adds Marken to the places wired to the matching row.
' Selection-point indices tie geometryChange, Paint, Print, fireConnectionsOnSlot and doFire
' together, so all of them must keep the same row order. Clone, loadXML and saveXML carry the
' settings and the slot list.
Option Strict On
Option Explicit On 

Imports SpeechLib
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.XPath
Imports System.Collections.ArrayList
Imports Microsoft.VisualBasic

Public Class PEDSpracherkennerComponent
	Inherits PEDTransitionComponent

	''' <summary>
	''' Holds PEDSpracherkennerSlot objects in row order. A slot's index is its row number and also
	''' picks its connection points 10 + 2·index and 11 + 2·index.
	''' </summary>
	Protected _slotList As New ArrayList()

	''' <summary>
	''' Defaults to 5000. In this class the value is only copied by Clone and stored in or read from
	''' the "timeout" attribute.
	''' </summary>
	Protected _timeout As Integer = 5000
	''' <summary>
	''' When True, doFire speaks every matched command back through PEDClient.doSpeak.
	''' </summary>
	Protected _echo As Boolean = False
	''' <summary>
	''' Copied and persisted here. doFire does not read it; it uses each slot's own _clearBuffer
	''' flag instead.
	''' </summary>
	Protected _clearRecognitionBuffer As Boolean = True
	''' <summary>
	''' Read by fireConnectionsOnSlot: when the "Nicht erkannt" row fires, the manager's
	''' RecognizeBuffer is emptied.
	''' </summary>
	Protected _NotRecognizedClearBuffer As Boolean = True
	''' <summary>
	''' Placeholder value. useGrammerFile treats it as "no grammar file", so saveXML leaves it out
	''' and loadXML keeps it when the attribute is missing.
	''' </summary>
	Protected _grammerFile As String = "[Sprachbefehle]"
	Protected _alwaysSpeakPropmpt As Boolean = False

	''' <summary>
	''' Turns on console output for caught exceptions and for unexpected XML elements.
	''' </summary>
	Private _debug As Boolean = True

	''' <summary>
	''' Set by updateSize. The next Paint measures the slot commands, widens the box and resets this
	''' flag to False.
	''' </summary>
	Protected _determineWidth As Boolean = True
	''' <summary>
	''' Lower bound for the width. Paint only ever widens the box beyond this value.
	''' </summary>
	Protected _minWidth As Integer = 100

	''' <summary>
	''' Buffer text as it stood when doFire started matching, before any slot consumed or cleared
	''' it.
	''' </summary>
	Protected _lastRecognized As String = ""

	''' <summary>
	''' Plain transition events carry no slot, so they are forwarded to the Spracherkenner variants
	''' with Nothing.
	''' </summary>
	Public Overrides Sub fireTransitionEventStart()
		fireSpracherkennerEventStart(Nothing)
	End Sub

	Public Overrides Sub fireTransitionEventEnd()
		fireSpracherkennerEventEnd(Nothing)
	End Sub

	''' <summary>
	''' Notifies each start listener in list order and passes the slot that caused the event, or
	''' Nothing.
	''' </summary>
	Public Overridable Sub fireSpracherkennerEventStart(ByVal slot As PEDSpracherkennerSlot)
		Dim i As Integer
		Dim listener As TransitionListener
		For i = 0 To _transitionListenerStart.Count - 1
			listener = CType(_transitionListenerStart(i), TransitionListener)
			listener.transitionFiredStart(Me, slot)
		Next
	End Sub

	''' <summary>
	''' doFire calls this once per matched slot, once with a made-up Leer or "Nicht erkannt" slot
	''' when nothing matched, and a last time with Nothing.
	''' </summary>
	Public Overridable Sub fireSpracherkennerEventEnd(ByVal slot As PEDSpracherkennerSlot)
		Dim i As Integer
		Dim listener As TransitionListener
		For i = 0 To _transitionListenerEnd.Count - 1
			listener = CType(_transitionListenerEnd(i), TransitionListener)
			listener.transitionFiredEnd(Me, slot)
		Next
	End Sub

	ReadOnly Property SlotList() As ArrayList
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
			' Example: "cmd.xml" (7 chars) gives True; "a.g" (3 chars) or the placeholder gives
			' False, so the slots are then turned into a grammar instead.
			Return (_grammerFile IsNot Nothing AndAlso _grammerFile.Length > 3 AndAlso Not _grammerFile.Equals("[Sprachbefehle]"))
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

	Public Sub New(ByVal ed As GraphicEditorControl)
		MyBase.New(ed)

		' The initial height fits two 13 px bands plus the two fixed rows, which is the size with
		' no slots. With a font height of 15 it is 26 + 30 = 56.
		Bounds = New Rectangle(0, 0, 100, 26 + _textFont.Height * 2)
	End Sub

	''' <summary>
	''' The height is two 13 px bands plus one row per slot plus the two fixed rows. For example, 3
	''' slots at font height 15 give 26 + 15·5 = 101. The width drops back to _minWidth until the
	''' next Paint measures the commands.
	''' </summary>
	Public Overridable Sub updateSize()
		If Not SlotList Is Nothing Then
			_determineWidth = True
			Size = New Size(_minWidth, 26 + _textFont.Height * (SlotList.Count + 2))
		Else
			Size = New Size(_minWidth, 26 + _textFont.Height * 2)
		End If
	End Sub

	''' <summary>
	''' Rebuilds the selection points in a fixed order that fireConnectionsOnSlot and doFire rely
	''' on. Counted from zero: 0–5 are the frame, 6–7 the Leer row, 8–9 the "Nicht erkannt" row,
	''' then two points per slot. Connected paths are refreshed afterwards because their end points
	''' may have moved.
	''' </summary>
	Public Overrides Sub geometryChange()
		Dim dx As Integer = CType(Bounds.Width / 7, Integer)
		Dim dy As Integer = CType(Bounds.Height / 7, Integer)
		Dim i As Integer
		Dim j As Integer
		Dim c As GraphicPathComponent

		SelectionPointList.Clear()

		Dim h As Integer = _textFont.Height
		Dim pCount As Integer = 0
		If SlotList IsNot Nothing Then pCount = SlotList.Count
		Dim textY As Integer

		With SelectionPointList
			'ecken speicherplätze 1-6
			.Add(New Point(Bounds.X, Bounds.Y)) '1
			.Add(New Point(CType(Bounds.X + (Bounds.Width - SelectionPointSize) / 2, Integer), Bounds.Y)) '2
			.Add(New Point(Bounds.X + Bounds.Width - SelectionPointSize, Bounds.Y)) '3
			.Add(New Point(Bounds.X, Bounds.Y + Bounds.Height - SelectionPointSize)) '4
			.Add(New Point(CType(Bounds.X + (Bounds.Width - SelectionPointSize) / 2, Integer), Bounds.Y + Bounds.Height - SelectionPointSize)) '5
			.Add(New Point(Bounds.X + Bounds.Width - SelectionPointSize, Bounds.Y + Bounds.Height - SelectionPointSize)) '6

			'an die slots plätze 
			textY = 0
			'Leer '7-8
			textY = 13 + pCount * h
			' Rows start 13 px below the top edge, and each point is centred in its row. With h =
			' 15, two slots and a point size of 7, the Leer row starts at textY = 13 + 30 = 43 and
			' the point sits at 43 + 4.
			.Add(New Point(Bounds.X, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
			.Add(New Point(Bounds.X + Bounds.Width - SelectionPointSize, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
			'Nicht erkannt - 9-10
			textY = 13 + (pCount + 1) * h
			.Add(New Point(Bounds.X, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
			.Add(New Point(Bounds.X + Bounds.Width - SelectionPointSize, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
			'11 - 12 Zeile
			For i = 0 To pCount - 1
				textY = 13 + i * h

				.Add(New Point(Bounds.X, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
				.Add(New Point(Bounds.X + Bounds.Width - SelectionPointSize, Bounds.Y + textY + CType((h - SelectionPointSize) / 2, Integer)))
			Next
		End With

		'Es müssen alle Verbindugen, die mit dieser Komponente verbunden sind aktualisiert werden
		For i = 0 To Connections.Count - 1
			c = CType(Connections(i), GraphicPathComponent)
			c.geometryChange()
		Next


	End Sub

	Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
		If Visible = False Then Exit Sub

		' The width becomes the larger of _minWidth and the widest command plus 5 px. For example,
		' a command measured at 130.4 px gives 135.
		If _determineWidth Then
			Dim th As SizeF
			Dim i As Integer
			Dim j As Integer = _minWidth
			Dim sl As PEDSpracherkennerSlot

			For i = 0 To SlotList.Count - 1
				sl = CType(SlotList(i), PEDSpracherkennerSlot)
				th = e.Graphics.MeasureString(sl.Command, _textFont)
				Dim bb As Integer = CType(th.Width, Integer) + 5

				If bb > j Then j = bb
			Next

			' Changing Width moves the right-hand points, so geometryChange has to run before the
			' points are drawn further down.
			Width = j
			_determineWidth = False
			geometryChange()
		End If

		' The label anchor is the box centre, taken after any width change above.
		Dim textPoint As Point = New Point(X + CType(Width / 2, Integer), Y + CType(Height / 2, Integer))
		Dim textY As Integer

		Dim ec As Color

		'highlight / slot nach feuerbereitschaft zeichnen , 
		If Editor.EditorMode = EditorMode.RUN OrElse Editor.EditorMode = EditorMode.VIEW Then
			' pCount is Count + 1, so fs goes through Count + 2 rows: the slots, then Leer at
			' Count, then "Nicht erkannt" at Count + 1. Each DrawLine marks the top of a row, and
			' the bottom band at Height − 13 closes the last row.
			Dim pCount As Integer = SlotList.Count + 1
			Dim fs As Integer
			Dim zi As Integer = _textFont.Height
			Dim sl As PEDSpracherkennerSlot
			Dim p As PEDManager = CType(CType(Editor, PEDGraphicEditorControl).pedClient.Manager(), PEDManager)


			If p.evalFeuerbereitschaft(Me) Then

				drawingPen.Color = Color.Black

				e.Graphics.DrawRectangle(drawingPen, X + 3, Y + 3, Width - 6, Height - 6)
				e.Graphics.FillRectangle(drawingForegroundBrush, X + 3, Y + 3, Width - 6, 10)
				e.Graphics.FillRectangle(drawingForegroundBrush, X + 3, Y + Height - 13, Width - 6, 10)

				For fs = 0 To pCount
					e.Graphics.DrawLine(drawingPen, X + 3, Y + 13 + (fs * zi), X + Width - 3, Y + 13 + (fs * zi))


					If fs = pCount - 1 Then

						e.Graphics.DrawString("Leer", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					ElseIf fs = pCount Then

						e.Graphics.DrawString("Nicht erkannt", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					Else
						sl = CType(SlotList(fs), PEDSpracherkennerSlot)
						If Not sl Is Nothing Then

							e.Graphics.DrawString(sl.Command, _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
						End If
					End If
				Next
				'nicht highlighten - alles wie normal: kopie von i.f.
			Else
				' When the transition is not ready, only the frame, lines and bands use the
				' inactive colour. The row texts keep the normal foreground brush.
				drawingPen.Color = _inactiveForegroundColor

				e.Graphics.DrawRectangle(drawingPen, X + 3, Y + 3, Width - 6, Height - 6)
				e.Graphics.FillRectangle(_inactiveForegroundBrush, X + 3, Y + 3, Width - 6, 10)
				e.Graphics.FillRectangle(_inactiveForegroundBrush, X + 3, Y + Height - 13, Width - 6, 10)

				For fs = 0 To pCount
					e.Graphics.DrawLine(drawingPen, X + 3, Y + 13 + (fs * zi), X + Width - 3, Y + 13 + (fs * zi))

					If fs = pCount - 1 Then
						e.Graphics.DrawString("Leer", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					ElseIf fs = pCount Then
						e.Graphics.DrawString("Nicht erkannt", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					Else
						sl = CType(SlotList(fs), PEDSpracherkennerSlot)
						If Not sl Is Nothing Then
							e.Graphics.DrawString(sl.Command, _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
						End If
					End If
				Next
			End If
		Else

			' inhalt aller slots
			drawingPen.Color = Color.Black

			e.Graphics.DrawRectangle(drawingPen, X + 3, Y + 3, Width - 6, Height - 6)
			e.Graphics.FillRectangle(drawingForegroundBrush, X + 3, Y + 3, Width - 6, 10)
			e.Graphics.FillRectangle(drawingForegroundBrush, X + 3, Y + Height - 13, Width - 6, 10)

			Dim pCount As Integer = SlotList.Count + 1
			Dim fs As Integer
			Dim zi As Integer = _textFont.Height
			Dim sl As PEDSpracherkennerSlot

			For fs = 0 To pCount
				e.Graphics.DrawLine(drawingPen, X + 3, Y + 13 + (fs * zi), X + Width - 3, Y + 13 + (fs * zi))

				If fs = pCount - 1 Then
					e.Graphics.DrawString("Leer", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
				ElseIf fs = pCount Then
					e.Graphics.DrawString("Nicht erkannt", _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
				Else
					sl = CType(SlotList(fs), PEDSpracherkennerSlot)
					If Not sl Is Nothing Then
						e.Graphics.DrawString(sl.Command, _textFont, drawingForegroundBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					End If
				End If
			Next
		End If

		'BOX, wenn die komponente gerade feuert
		If isFiring Then
			drawingPen.Color = _firingColor
			e.Graphics.DrawRectangle(drawingPen, X + 3, Y + 3, Width - 6, Height - 6)
			e.Graphics.FillRectangle(_firingBrush, X + 3, Y + 3, Width - 6, 10)
			e.Graphics.FillRectangle(_firingBrush, X + 3, Y + Height - 13, Width - 6, 10)

			'slots
			Dim pCount As Integer = SlotList.Count + 1
			Dim fs As Integer
			Dim zi As Integer = _textFont.Height
			Dim sl As PEDSpracherkennerSlot

			For fs = 0 To pCount
				e.Graphics.DrawLine(drawingPen, X + 3, Y + 13 + (fs * zi), X + Width - 3, Y + 13 + (fs * zi))

				If fs = pCount - 1 Then
					e.Graphics.DrawString("Leer", _textFont, _firingBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
				ElseIf fs = pCount Then
					e.Graphics.DrawString("Nicht erkannt", _textFont, _firingBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
				Else
					sl = CType(SlotList(fs), PEDSpracherkennerSlot)
					If Not sl Is Nothing Then
						e.Graphics.DrawString(sl.Command, _textFont, _firingBrush, CType(X + 3, Single), CType(Y + 13 + (fs * zi), Single))
					End If
				End If
			Next

		End If

		'----------------------------------------------------------------------------------------
		' Es wird gezeichnet, wenn:
		' * die Komponente selektiert ist
		' * Die Maus über der Komponente ist, Hoverable == True und EditMode.Connect ist
		If Selected OrElse (Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Contains(Editor.PointToClient(Control.MousePosition))) Then
			Dim iCounter As Integer
			For iCounter = 0 To SelectionPointList.Count - 1
				e.Graphics.FillEllipse(selectionDrawingBrush, GetSelectionPoint(iCounter).X, GetSelectionPoint(iCounter).Y, SelectionPointSize, SelectionPointSize)
			Next
		End If

		' In CONNECT mode, the point under the mouse is filled again with the hover brush, so the
		' user can see which row a new path would start from.
		If Hoverable AndAlso Editor.EditorMode = EditorMode.CONNECT AndAlso Editor.Hovering AndAlso Contains(Editor.PointToClient(Control.MousePosition)) Then
			Dim iCounter As Integer
			Dim selectionRectangle As Rectangle
			Dim selectionPointLocation As Point = Editor.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
			Dim pointSize As Size = New Size(SelectionPointSize, SelectionPointSize)

			For iCounter = 0 To SelectionPointList.Count - 1
				selectionRectangle = New Rectangle(GetSelectionPoint(iCounter), pointSize)

				If selectionRectangle.Contains(selectionPointLocation) Then
					e.Graphics.FillEllipse(hoverDrawingBrush, selectionRectangle)
				End If
			Next
		End If
		'-----------------------------------------------------------------------------------------

		'-----------------------------------------------------------------------------------------
		' ID zeichnen, wenn die Eigenschaft showID = True ist.
		If CType(Editor, PEDGraphicEditorControl).showID Then
			' The ID is right-aligned 10 px to the left of the box and vertically centred on its
			' top edge.
			Dim textSize As SizeF = e.Graphics.MeasureString("" & ID, _idFont)
			Dim offsetX As Integer = CType(textSize.Width, Integer) + 10
			e.Graphics.DrawString("" & ID, _idFont, _idBrush, X - offsetX, CType(Y - textSize.Height / 2, Integer))
		End If

		' Text malen, wenn Eigenschaft showText = True ist.
		If CType(Editor, PEDGraphicEditorControl).showText Then
			' The label offset is recalculated only when the text has been marked dirty.
			If _textDirty Then calculateTextPosition(e)
			e.Graphics.DrawString("" & Text, _textFont, _textBrush, textPoint.X + _textPositionDelta.Width, textPoint.Y + _textPositionDelta.Height)
		End If
		'-----------------------------------------------------------------------------------------

	End Sub ' Paint

	Public Overrides Sub PaintShadow(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal delta As System.Drawing.Size)
		If Visible = False Then Exit Sub

		' Only the outer frame is drawn as a shadow, moved by delta. Bands and rows are left out.
		Dim newDelta As Size = New Size(delta.Width, delta.Height) : Dim delta2 As Size = newDelta

		e.Graphics.DrawRectangle(shadowDrawingPen, X + 3 + delta2.Width, Y + 3 + delta2.Height, Width - 6, Height - 6)
	End Sub ' PaintShadow

	Public Overrides Sub Print(ByVal doc As C1.C1PrintDocument.C1PrintDocument, ByVal scale As Double, Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0)

		' The frame is scaled and then inset by 5 units; the top and bottom bands are 10 and 5
		' units tall. offsetX and offsetY shift everything into the page area being printed.
		doc.RenderDirectRectangle(X * scale + 5 - offsetX, Y * scale + 5 - offsetY, (X + Width) * scale - 5 - offsetX, (Y + Height) * scale - 5 - offsetY, New C1.C1PrintDocument.LineDef(Color.Black, 2), Color.White)
		doc.RenderDirectRectangle(X * scale + 5 - offsetX, Y * scale + 5 - offsetY, (X + Width) * scale - 5 - offsetX, Y * scale + 15 - offsetY, Color.Black, 1, Color.Black)
		doc.RenderDirectRectangle(X * scale + 5 - offsetX, (Y + Height) * scale - 10 - offsetY, (X + Width) * scale - 5 - offsetX, (Y + Height) * scale - 5 - offsetY, Color.Black, 1, Color.Black)

		Dim pCount As Integer = SlotList.Count + 1
		Dim fs As Integer
		Dim zi As Integer = _textFont.Height
		Dim sl As PEDSpracherkennerSlot

		'slots
		For fs = 0 To pCount
			' The rows follow the same order as in Paint: slots first, then Leer, then "Nicht
			' erkannt". Texts start 8 units in and wrap within Width − 10.
			doc.RenderDirectLine(X * scale + 5 - offsetX, Y * scale + 15 + (fs * zi) - offsetY, (X + Width) * scale - 5 - offsetX, Y * scale + 15 + (fs * zi) - offsetY)

			If fs = pCount - 1 Then
				doc.RenderDirectText(X * scale + 8 - offsetX, Y * scale + 15 + (fs * zi) - offsetY, "Leer", Width - 10, _textFont, _textColor)
			ElseIf fs = pCount Then
				doc.RenderDirectText(X * scale + 8 - offsetX, Y * scale + 15 + (fs * zi) - offsetY, "Nicht erkannt", Width - 10, _textFont, _textColor)
			Else
				sl = CType(SlotList(fs), PEDSpracherkennerSlot)
				If Not sl Is Nothing Then
					doc.RenderDirectText(X * scale + 8 - offsetX, Y * scale + 15 + (fs * zi) - offsetY, sl.Command, Width - 10, _textFont, _textColor)
				End If
			End If

		Next

		'HIER DER PRINT-TEXT ....
		'text zeichnen
		If CType(Editor, PEDGraphicEditorControl).showText Then

			' The label is centred on the scaled box and shifted by the scaled text offset.
			Dim textPoint As Point = New Point(CType(X * scale + Width * scale / 2 - offsetX, Integer), CType(Y * scale + Height * scale / 2, Integer) - offsetY)
			doc.RenderDirectText(textPoint.X + CInt(_textPositionDelta.Width * scale), textPoint.Y + CInt(_textPositionDelta.Height * scale), "" & Text, 500, _textFont, _textColor)
		End If

	End Sub ' Print

	Public Overrides Sub EditorStart()
		' For non-editable components, starting the editor falls through to DoubleClickAction.
		' That call only goes back to EditorStart when Editable is True, so the two methods cannot
		' call each other endlessly.
		If Editable = False Then

			DoubleClickAction()

		Else
			Editing = True
			End If
	End Sub ' EditorStart

	Public Overrides Sub EditorCancel()
		Editing = False
	End Sub ' EditorCancel

	Public Overrides Sub EditorEnd()
		Editing = False
	End Sub ' EditorEnd

	''' <summary>
	''' Opens the command list as a modal dialog owned by the client window. The dialog result is
	''' not used, and the form is disposed once it closes.
	''' </summary>
	Public Sub showSprachbefehle()
		Dim result As DialogResult
		Dim f As New PEDCommandListForm()
		With f
			.PEDClient = CType(Editor, PEDGraphicEditorControl).pedClient
			.Spracherkenner = Me
			.createAll()

		End With
		result = f.ShowDialog(CType(Editor, PEDGraphicEditorControl).pedClient)

		If result = DialogResult.OK Then
		End If
		f.Dispose()
	End Sub ' showSprachbefehle

	Public Overrides Sub DoubleClickAction()

		' Editable components enter text editing. Otherwise, in SELECTION mode, a double click
		' opens the command list, and the editor is always repainted.
		If Editable = True Then
			EditorStart()
		Else

			With CType(Editor, PEDGraphicEditorControl)
				If .EditorMode = EditorMode.SELECTION Then

					showSprachbefehle()

				End If
			End With
			Editor.Refresh()
		End If

	End Sub ' DoubleClickAction

	''' <summary>
	''' Adds each path's Value to the Marken of its end place, for every Normal path that starts on
	''' this component at the points of row idx. idx = Count stands for Leer (points 6–7), Count + 1
	''' for "Nicht erkannt" (8–9), and 0..Count−1 for a slot. Any other idx does nothing. The end
	''' component must be a PEDStellenComponent, otherwise CType throws.
	''' </summary>
	Public Sub fireConnectionsOnSlot(ByVal idx As Integer)
		Dim c As Integer
		Dim i As PEDPathComponent
		Dim k, kE As PEDStellenComponent

		'fire on demand
		'es wurde auf eine Taste geklickt
		If idx = SlotList.Count Then

			For c = 0 To Connections.Count - 1
				i = CType(Connections(c), PEDPathComponent)
				If i.StartGraphicComponent Is Me AndAlso i.Type = PEDPathType.Normal Then
					If i.StartSelectionPointIndex >= 6 AndAlso i.StartSelectionPointIndex <= 7 Then
						k = CType(i.EndGraphicComponent, PEDStellenComponent)
						kE = k
						kE.Marken += i.Value
					End If
				End If
			Next
			'es wurde auf nicht erkannt geklickt
		ElseIf idx = SlotList.Count + 1 Then
			For c = 0 To Connections.Count - 1
				i = CType(Connections(c), PEDPathComponent)
				If i.StartGraphicComponent Is Me AndAlso i.Type = PEDPathType.Normal Then
					If i.StartSelectionPointIndex >= 8 AndAlso i.StartSelectionPointIndex <= 9 Then
						k = CType(i.EndGraphicComponent, PEDStellenComponent)
						kE = k
						kE.Marken += i.Value
					End If
				End If
			Next

			' Emptying the buffer here means text that was not recognised does not build up across
			' firings.
			If OnNotRecognizedClearRecognitionBuffer Then
				CType(Editor, PEDGraphicEditorControl).pedClient.Manager().RecognizeBuffer = ""
			End If

			'es wurde auf slots geklickt
		ElseIf idx >= 0 AndAlso idx <= SlotList.Count - 1 Then
			For c = 0 To Connections.Count - 1
				i = CType(Connections(c), PEDPathComponent)
				If i.StartGraphicComponent Is Me AndAlso i.Type = PEDPathType.Normal Then
					' Example: for idx = 2 the matching start points are 14 and 15.
					If i.StartSelectionPointIndex >= 10 + (2 * idx) AndAlso i.StartSelectionPointIndex <= 10 + (2 * idx) + 1 Then
						k = CType(i.EndGraphicComponent, PEDStellenComponent)
						kE = k
						kE.Marken += i.Value
					End If
				End If
			Next
		End If
	End Sub ' fireConnectionsOnSlot

	''' <summary>
	''' Returns True as soon as any slot matches the current buffer; later slots do not change the
	''' result. Case is ignored because both sides are upper-cased. The check mirrors the matching
	''' in doFire but fires nothing.
	''' </summary>
	Public Function canSlotFire(ByVal manager As PEDManager) As Boolean
		Dim canFire As Boolean = False
		Dim i As Integer
		Dim j As PEDSpracherkennerSlot

		For i = 0 To SlotList.Count - 1
			j = CType(SlotList(i), PEDSpracherkennerSlot)

			' Each slot uses a single mode. _startsWith wins over _contains, which wins over
			' _exact. A slot with none of the three flags never matches.
			If j._startsWith Then
				If manager.RecognizeBuffer.ToUpper().StartsWith(j.Command.ToUpper()) Then
					canFire = True
				End If
			ElseIf j._contains Then
				If manager.RecognizeBuffer.ToUpper().IndexOf(j.Command.ToUpper()) > -1 Then
					canFire = True
				End If
			ElseIf j._exact Then
				If manager.RecognizeBuffer.ToUpper().Equals(j.Command.ToUpper()) Then
					canFire = True
				End If
			End If
		Next
		Return canFire
	End Function ' canSlotFire

	''' <summary>
	''' Configures the shared recognizer for this transition. It pauses the context, turns off
	''' dictation on the current grammar, and installs a grammar from the file or from the slots. It
	''' then stores that grammar on theEar and resumes the context in Finally.
	''' </summary>
	Public Sub initSpracherkennung(ByVal manager As PEDManager)
		If manager Is Nothing Then Exit Sub

		' With the emulation preference on, the speech engine is left untouched.
		If manager.PEDClient.Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE") Then Exit Sub

		Dim theRecoContext As SpeechLib.SpSharedRecoContext = Nothing
		Dim paused As Boolean = False

		Try

			'hier schaltest du erst mal die Erkennung komplett ab, bis alles
			'konfiguriert ist
			theRecoContext = manager.PEDClient.mainApp.theEar.RecoContext
			Dim theGrammar As SpeechLib.ISpeechRecoGrammar = manager.PEDClient.mainApp.theEar.Grammar


			If Not theGrammar Is Nothing Then
				theGrammar.DictationSetState(SpeechLib.SpeechRuleState.SGDSInactive)
				theGrammar.DictationUnload()
			End If
			' Pausing keeps recognition events from arriving while the grammar is half built.
			theRecoContext.Pause()
			paused = True

			'check ob es eine gammerFile gibt
			If useGrammerFile Then
				' ... ja das gibt es!

				Dim fileName As String = CType(Editor, PEDGraphicEditorControl).pedClient.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
				' The grammar file is looked up in the folder of the preferences path: everything
				' after its last backslash (or slash) is replaced by GrammerFile.
				fileName = fileName.Substring(0, fileName.LastIndexOfAny("\/".ToCharArray()))
				' Example: a preferences path of C:\cfg\prefs.xml with GrammerFile cmd.xml gives
				' C:\cfg\cmd.xml. A path without any slash makes Substring throw, and the outer
				' Catch handles it.
				fileName = fileName & "\" & GrammerFile
				Try ' inaktives Grammer-File(Feld) mit Inhalt füllen + aktivieren
					Dim appendName As String = CType(Editor, PEDGraphicEditorControl).pedClient.Properties.getPropertyString("APP_WORKING_DIRECTORY") & GrammerFile

					theGrammar = theRecoContext.CreateGrammar(1)
					' The file is loaded statically and must define a rule named "TopLevelRule",
					' because that rule name is the one activated.
					theGrammar.CmdLoadFromFile(fileName, SpeechLib.SpeechLoadOption.SLOStatic)
					theGrammar.CmdSetRuleState("TopLevelRule", SpeechLib.SpeechRuleState.SGDSActive)

				Catch ex As Exception
					If _debug Then Console.Out.WriteLine(ex.ToString())
					MessageBox.Show("Fehler in der Grammatik-Datei:" & ControlChars.Cr & "Grammatik: " & fileName & ControlChars.Cr & "Fehler: " & ex.ToString(), "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
				End Try
			Else ' .. aha, es gibt keine Grammer-File .. # schade um die Mühe
				theGrammar = theRecoContext.CreateGrammar(1)


				' Exit Sub inside Try still runs Finally, so the paused context is resumed.
				If theGrammar Is Nothing Then Exit Sub

				With theGrammar
					Dim ruleTopLevel As SpeechLib.ISpeechGrammarRule
					Dim i As Integer
					Dim j As PEDSpracherkennerSlot
					Dim propInt As Object

					' A single dynamic top-level rule holds one word transition per command, so
					' any one command is enough for a match.
					ruleTopLevel = .Rules.Add("TopLevelRule", SpeechLib.SpeechRuleAttributes.SRATopLevel Or SpeechLib.SpeechRuleAttributes.SRADynamic, 1)

					'add all commands
					For i = 0 To SlotList.Count - 1
						j = CType(SlotList(i), PEDSpracherkennerSlot)

						' Slots with an empty command get no transition, but they keep their index
						' i. The property value therefore always equals the SlotList position.
						If Not j.Command Is Nothing AndAlso j.Command.Length > 0 Then
							propInt = i
							' The slot index is passed as the property id and the value, and
							' _weight becomes the transition weight.
							ruleTopLevel.InitialState.AddWordTransition(Nothing, j.Command, " ", SpeechLib.SpeechGrammarWordType.SGLexical, j.Command, i, propInt, CType(j._weight, Single))
						End If
					Next
					' Rules must be committed before the rule state can be set to active.
					.Rules.Commit()

					.CmdSetRuleState("TopLevelRule", SpeechLib.SpeechRuleState.SGDSActive)
				End With
			End If

			'reconfigure the recoginition context
			manager.PEDClient.mainApp.theEar.Grammar = theGrammar

			' The new grammar becomes the shared grammar, and dictation is switched on for it as
			' well as the command rule.
			theGrammar.DictationSetState(SpeechLib.SpeechRuleState.SGDSActive)
		Catch ex As Exception
			' Any failure here ends setup quietly; paused records whether Finally still has to
			' resume.
			If _debug Then Console.Out.WriteLine(ex.ToString())
		Finally
			'reactivate recognizer
			If paused Then
				' Resume runs only if Pause succeeded. A failure to resume is logged and never
				' passed on.
				Try
					theRecoContext.Resume()
				Catch resumeEx As Exception
					If _debug Then Console.Out.WriteLine(resumeEx.ToString())
				End Try
			End If
		End Try
	End Sub ' initSpracherkennung

	Public Sub resetSpracherkennung(ByVal manager As PEDManager)
		If manager Is Nothing Then Exit Sub

	End Sub ' resetSpracherkennung

	''' <summary>
	''' Removes the command from the buffer, ignoring case, and joins the remaining text with a
	''' single space. Example: "bitte Licht an" with "licht" gives idx 6, left part "bitte", right
	''' part "an", result "bitte an". When firstOccurence is True and the command is missing or
	''' empty, the whole buffer is cleared.
	''' </summary>
	Public Overridable Sub consumeRecognized(ByVal slot As PEDSpracherkennerSlot, ByVal manager As PEDManager, Optional ByVal firstOccurence As Boolean = True)
		If firstOccurence = True Then
			Dim idx As Integer
			idx = manager.RecognizeBuffer.ToLower().IndexOf(slot.Command.ToLower())
			If idx >= 0 AndAlso slot.Command.Length > 0 Then
				Dim newString As String = ""
				newString = manager.RecognizeBuffer.Substring(0, idx).Trim()
				If manager.RecognizeBuffer.Length > idx + slot.Command.Length Then
					newString &= " " & manager.RecognizeBuffer.Substring(idx + slot.Command.Length).Trim()
				End If
				newString = newString.Trim()
				manager.RecognizeBuffer = newString
			Else
				manager.RecognizeBuffer = ""
			End If
		Else
			' Removes every occurrence. Example: "ja ja nein" with "ja" becomes "ja nein" and then
			' "nein". In this mode a missing or empty command leaves the buffer unchanged.
			Dim idx As Integer = manager.RecognizeBuffer.ToLower().IndexOf(slot.Command.ToLower())
			Dim newBuffer As String = manager.RecognizeBuffer
			While idx >= 0 AndAlso slot.Command.Length > 0
				Dim newString As String = ""
				newString = newBuffer.Substring(0, idx).Trim()
				If newBuffer.Length > idx + slot.Command.Length Then
					newString &= " " & newBuffer.Substring(idx + slot.Command.Length).Trim()
				End If
				newString = newString.Trim()
				newBuffer = newString
				idx = newBuffer.ToLower().IndexOf(slot.Command.ToLower())
			End While
			manager.RecognizeBuffer = newBuffer
		End If
	End Sub ' consumeRecognized

	Public Overridable Sub clearRecognizedBuffer(ByVal manager As PEDManager)
		manager.RecognizeBuffer = ""
	End Sub


	''' <summary>
	''' Readiness comes only from the base transition. Slot matching is not checked here, so a
	''' transition with no matching slot can still fire and take the Leer or "Nicht erkannt" exit.
	''' </summary>
	Public Overrides Function canFire(ByVal manager As PEDManager) As Boolean
		Return MyBase.canFire(manager)
	End Function ' canFire

	Public Overrides Sub doFireStart(ByVal manager As PEDManager)
		fireSpracherkennerEventStart(Nothing)
	End Sub ' doFireStart

	''' <summary>
	''' Fires the transition in this order: take tokens from the input places, match every slot
	''' against the buffer, use the Leer or "Nicht erkannt" exit if nothing matched, give tokens to
	''' the frame outputs, then raise the final end event. It returns the index of the last matching
	''' slot, −1 for Leer or −2 for "Nicht erkannt".
	''' </summary>
	Public Overrides Function doFire(ByVal manager As PEDManager) As Object
		Dim c As Integer
		Dim i As PEDPathComponent
		Dim j As PEDStellenComponent
		Dim jE As PEDStellenComponent

		Dim feuerNr As Integer = -1

		'speicher abziehen
		For c = 0 To Connections.Count - 1
			i = CType(Connections(c), PEDPathComponent)
			If i.EndGraphicComponent Is Me AndAlso i.Type = PEDPathType.Normal Then
				j = CType(i.StartGraphicComponent, PEDStellenComponent)
				jE = j
				jE.Marken -= i.Value
			End If
		Next

		Dim matched As Boolean
		Dim theSlot As PEDSpracherkennerSlot
		Dim firingSlot As PEDSpracherkennerSlot
		Dim ii As Integer

		LastRecognized = manager.RecognizeBuffer

		matched = False
		' The loop does not stop at the first match, so several slots can fire in one call. A slot
		' that consumes or clears the buffer changes what later slots see. Example: with
		' _clearBuffer on slot 0, slot 1 then tests an empty buffer.
		For ii = 0 To SlotList.Count - 1
			theSlot = CType(SlotList(ii), PEDSpracherkennerSlot)

			If theSlot._startsWith Then
				If manager.RecognizeBuffer.ToUpper().StartsWith(theSlot.Command.ToUpper()) Then
					fireConnectionsOnSlot(ii)
					fireSpracherkennerEventEnd(theSlot)
					feuerNr = ii

					'echo the command?
					If Echo Then manager.PEDClient.doSpeak(theSlot.Command, True)
					If theSlot._consume Then consumeRecognized(theSlot, manager)
					If theSlot._clearBuffer Then clearRecognizedBuffer(manager)
					matched = True
				End If
			ElseIf theSlot._contains Then
				If manager.RecognizeBuffer.ToUpper().IndexOf(theSlot.Command.ToUpper()) > -1 Then
					fireConnectionsOnSlot(ii)
					fireSpracherkennerEventEnd(theSlot)
					feuerNr = ii

					'echo the command?
					If Echo Then manager.PEDClient.doSpeak(theSlot.Command, True)
					If theSlot._consume Then consumeRecognized(theSlot, manager)
					If theSlot._clearBuffer Then clearRecognizedBuffer(manager)
					matched = True
				End If
			ElseIf theSlot._exact Then
				If manager.RecognizeBuffer.ToUpper().Equals(theSlot.Command.ToUpper()) Then
					fireConnectionsOnSlot(ii)
					fireSpracherkennerEventEnd(theSlot)
					feuerNr = ii

					'echo the command?
					If Echo Then manager.PEDClient.doSpeak(theSlot.Command, True)
					If theSlot._consume Then consumeRecognized(theSlot, manager)
					If theSlot._clearBuffer Then clearRecognizedBuffer(manager)
					matched = True
				End If
			End If
		Next

		' An empty buffer with no match fires the Leer row. The buffer stays empty, so the "Nicht
		' erkannt" check below cannot also succeed.
		If matched = False AndAlso manager.RecognizeBuffer.Length = 0 Then
			fireConnectionsOnSlot(SlotList.Count) 'exitGate
			firingSlot = New PEDSpracherkennerSlot()
			With firingSlot
				._type = PEDSpracherkennerSlot.SlotType.Empty
				.Command = "Leer"
				._exact = True
				._clearBuffer = True
				._weight = 1
			End With
			fireSpracherkennerEventEnd(firingSlot)

			feuerNr = -1
		End If

		' Leftover text with no match fires the "Nicht erkannt" row. That call may empty the
		' buffer depending on OnNotRecognizedClearRecognitionBuffer.
		If matched = False AndAlso manager.RecognizeBuffer.Length > 0 Then
			fireConnectionsOnSlot(SlotList.Count + 1) 'exitGate
			firingSlot = New PEDSpracherkennerSlot()
			With firingSlot
				._type = PEDSpracherkennerSlot.SlotType.NotRecognized
				.Command = "Nicht erkannt"
				._exact = True
				._clearBuffer = True
				._weight = 1
			End With
			fireSpracherkennerEventEnd(firingSlot)

			feuerNr = -2
		End If

		' Paths that start at a frame point (index below 6) get tokens on every firing, whatever
		' the result of matching.
		For c = 0 To Connections.Count - 1
			i = CType(Connections(c), PEDPathComponent)
			If i.StartGraphicComponent Is Me AndAlso i.Type = PEDPathType.Normal AndAlso i.StartSelectionPointIndex < 6 Then
				j = CType(i.EndGraphicComponent, PEDStellenComponent)
				jE = j
				jE.Marken += i.Value
			End If
		Next

		fireSpracherkennerEventEnd(Nothing)


		Return feuerNr
	End Function ' doFire

	''' <summary>
	''' Builds a copy with the same settings and deep-cloned slots. With newID True, the old ID is
	''' kept if the editor still accepts it, otherwise a fresh one is requested. Group members are
	''' cloned recursively and attached as parts of the copy.
	''' </summary>
	Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent

		Dim p As PEDSpracherkennerComponent = New PEDSpracherkennerComponent(Editor)
		With p
			' Eigenschaften übertragen!
			If newID = True Then
				If CType(Editor, PEDGraphicEditorControl).testNewIDValidity(p, ID) Then
					.ID = ID
				Else
					.ID = CType(Editor, PEDGraphicEditorControl).getNewIDFor(p)
				End If
			Else
				.ID = ID
			End If

			' Folgende Eigenschaften sollen nicht übernommen werden:
			'---------
			' - Highlighted
			' - Hoverable,Editable,Selected,Deletable,Visible,Parts,
			'   Connections, Parent, MaxConnections, SelectionPointList sind in allen Bauklötzen
			'   eh gleich.
			' - SelectionPointList wird in GeometryChange() abgefackelt.

			.Text = Text
			.TextPosition = TextPosition

			.X = X
			.Y = Y
			.Width = Width
			.Height = Height


			' Daten dieses Bauklotzes.
			.ClearSpeakBuffer = ClearSpeakBuffer
			.AddToSpeakBuffer = AddToSpeakBuffer
			.SpeakAndWaitFor = SpeakAndWaitFor
			.Timeout = Timeout
			.ClearRecognitionBuffer = ClearRecognitionBuffer
			.OnNotRecognizedClearRecognitionBuffer = OnNotRecognizedClearRecognitionBuffer
			.Echo = Echo
			.GrammerFile = GrammerFile
			.AlwaysSpeakPrompt = AlwaysSpeakPrompt

		Dim ii As Integer
		Dim theSpeechSlot As PEDSpracherkennerSlot
		Dim nsp As PEDSpracherkennerSlot

			For ii = 0 To SlotList.Count - 1
				theSpeechSlot = CType(SlotList(ii), PEDSpracherkennerSlot)
				nsp = theSpeechSlot.Clone()
				.SlotList.Add(nsp)
			Next

			' updateSize resets the width to _minWidth and sets the height from the slot count,
			' replacing the copied size. Paint then widens the box again as needed.
			.updateSize()
			.geometryChange()

		End With

		Dim i As Integer
		Dim gc As GraphicComponent
		For i = 0 To groupMembers.Count - 1
			gc = CType(groupMembers(i), GraphicComponent).Clone(newID)
			gc.Parent = p
			p.Parts.Add(gc)
		Next

		' The source records its latest copy in pointerToClone.
		pointerToClone = p

		Return p
	End Function ' Clone

	''' <summary>
	''' Acts only when the reader is on a speechRecognizer element. id, x and y are required: a
	''' missing x or y makes Int32.Parse throw. Every other missing attribute keeps its current
	''' value. Slots are added to SlotList, which is not cleared first.
	''' </summary>
	Public Overrides Sub loadXML(ByVal reader As XmlTextReader)
		If reader.Name.Equals("speechRecognizer") = True Then

			ID = reader.GetAttribute("id")
			X = Int32.Parse(reader.GetAttribute("x"))
			Y = Int32.Parse(reader.GetAttribute("y"))

			Text = CType(reader.GetAttribute("text"), String)

			If reader.GetAttribute("textposition") IsNot Nothing Then
				TextPosition = CType(CInt(reader.GetAttribute("textposition")), SelectionPoint)
			End If

			If reader.GetAttribute("clearSpeakBuffer") IsNot Nothing Then
				ClearSpeakBuffer = Boolean.Parse(reader.GetAttribute("clearSpeakBuffer"))
			End If

			If reader.GetAttribute("addToSpeakBuffer") IsNot Nothing Then
				AddToSpeakBuffer = Boolean.Parse(reader.GetAttribute("addToSpeakBuffer"))
			End If

			If reader.GetAttribute("speakAndWaitFor") IsNot Nothing Then
				SpeakAndWaitFor = Boolean.Parse(reader.GetAttribute("speakAndWaitFor"))
			End If

			If reader.GetAttribute("timeout") IsNot Nothing Then
				Timeout = Int32.Parse(reader.GetAttribute("timeout"))
			End If

			If reader.GetAttribute("clearRecognitionBuffer") IsNot Nothing Then
				ClearRecognitionBuffer = Boolean.Parse(reader.GetAttribute("clearRecognitionBuffer"))
			End If

			If reader.GetAttribute("onNotRecognizedClearRecognitionBuffer") IsNot Nothing Then
				OnNotRecognizedClearRecognitionBuffer = Boolean.Parse(reader.GetAttribute("onNotRecognizedClearRecognitionBuffer"))
			End If

			If reader.GetAttribute("echo") IsNot Nothing Then
				Echo = Boolean.Parse(reader.GetAttribute("echo"))
			End If

			If reader.GetAttribute("grammer") IsNot Nothing Then
				GrammerFile = reader.GetAttribute("grammer")
			End If

			If reader.GetAttribute("promptAlways") IsNot Nothing Then
				AlwaysSpeakPrompt = Boolean.Parse(reader.GetAttribute("promptAlways"))
			End If

			If reader.IsEmptyElement = False Then

				reader.Read()

				' The end tag is the only speechRecognizer node without attributes, so the loop
				' stops there. Whitespace nodes have an empty name and are skipped.
				While reader.HasAttributes OrElse Not reader.Name.Equals("speechRecognizer")
					If reader.Name.Equals("speechRecognizerSlot") = True Then
						Dim loadedSlot As PEDSpracherkennerSlot

						loadedSlot = New PEDSpracherkennerSlot()

						' The slot reads its own element; afterwards reader.Read moves to the next
						' sibling.
						loadedSlot.loadXML(reader)

						SlotList.Add(loadedSlot)

					ElseIf reader.Name.Length > 0 Then
						If _debug Then Console.Out.WriteLine("Error loading: Wrong component in path! [" & ID & "], <" & reader.Name & ">")
					Else
					End If
					reader.Read()
				End While
			End If

			' Size and selection points are rebuilt from the loaded slots, so saved connection
			' indices line up with the rows again.
			updateSize()
			geometryChange()
		End If
	End Sub

	''' <summary>
	''' Writes the same attribute names loadXML reads, followed by one child element per slot in
	''' list order. The speak flags appear only when True, and "grammer" only when a real file name
	''' is set. Both fit loadXML, which keeps defaults for missing attributes.
	''' </summary>
	Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)
		writer.WriteStartElement("speechRecognizer")

		writer.WriteAttributeString("id", ID)
		writer.WriteAttributeString("x", "" & X)
		writer.WriteAttributeString("y", "" & Y)

		writer.WriteAttributeString("text", "" & Text)
		writer.WriteAttributeString("textposition", "" & CType(TextPosition, Integer))

		If ClearSpeakBuffer = True Then
			writer.WriteAttributeString("clearSpeakBuffer", "True")
		End If

		If AddToSpeakBuffer = True Then
			writer.WriteAttributeString("addToSpeakBuffer", "True")
		End If

		If SpeakAndWaitFor = True Then
			writer.WriteAttributeString("speakAndWaitFor", "True")
		End If
		writer.WriteAttributeString("timeout", "" & Timeout)
		writer.WriteAttributeString("clearRecognitionBuffer", ClearRecognitionBuffer.ToString)
		writer.WriteAttributeString("onNotRecognizedClearRecognitionBuffer", OnNotRecognizedClearRecognitionBuffer.ToString)
		writer.WriteAttributeString("echo", Echo.ToString)
		writer.WriteAttributeString("promptAlways", AlwaysSpeakPrompt.ToString)

		If useGrammerFile = True Then
			writer.WriteAttributeString("grammer", GrammerFile)

		End If


		Dim i As Integer
		Dim nextSlot As PEDSpracherkennerSlot
		' Slot order in the file fixes the row order after loading, and with it the
		' selection-point indices of saved connections.
		For i = 0 To SlotList.Count - 1
			nextSlot = CType(SlotList(i), PEDSpracherkennerSlot)
			nextSlot.saveXML(writer)
		Next

		writer.WriteEndElement()
	End Sub

End Class
