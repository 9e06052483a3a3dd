' A path point in the graphic editor that is editable from the start, hands its editor actions to
' the path that owns it, and is stored as a "pathpoint" XML element. Start, cancel and end of
' editing all go to the first entry of ParentList, cast to PEDPathComponent. Clone records its
' copy in pointerToClone. When the point is a start or end point, the copy reads the attached
' component's pointerToClone, so that component should be cloned earlier in the same pass if the
' link is to reach its copy.
Imports System
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing
Public Class PEDPathPointComponent
	Inherits GraphicPathPointComponent

#Region " Konstruktoren "
	Public Sub New(ByVal ed As GraphicEditorControl, Optional ByVal startPt As Boolean = False, Optional ByVal endPt As Boolean = False)
		MyBase.New(ed, startPt, endPt)

		Editable = True
		ForegroundColor = ShadowColor
		SelectionForegroundColor = Color.Blue
	End Sub
#End Region

#Region " Editoraktionen "
	Public Overrides Sub EditorStart()
		' DoubleClickAction calls back here only when Editable, so the two methods cannot recurse
		' into each other.
		If Not Editable Then
			Call Me.DoubleClickAction()
		Else
			' With no parent, nothing happens. A first parent that is not a PEDPathComponent makes
			' CType throw InvalidCastException.
			If Me.ParentList.Count > 0 Then
				Dim p As PEDPathComponent = CType(Me.ParentList.Item(0), PEDPathComponent)
				p.EditorStart()
			End If
		End If
	End Sub

	Public Overrides Sub EditorCancel()
		If Me.ParentList.Count > 0 Then
			Dim p As PEDPathComponent = CType(Me.ParentList.Item(0), PEDPathComponent)
			p.EditorCancel()
		End If
	End Sub

	Public Overrides Sub EditorEnd()
		If Me.ParentList.Count > 0 Then
			Dim p As PEDPathComponent = CType(Me.ParentList.Item(0), PEDPathComponent)
			p.EditorEnd()
		End If
	End Sub

	Public Overrides Sub DoubleClickAction()
		If Me.Editable Then
			Me.EditorStart()
		Else
		End If
	End Sub
#End Region

	Public Overrides Function Clone(ByVal newID As Boolean) As GraphicComponent
		Dim r As New PEDPathPointComponent(Me.Editor, Me.StartPoint, Me.EndPoint)
		With r
			If newID Then
				' The old ID is kept if the editor accepts it for the copy, otherwise a fresh one
				' is requested. The editor must be a PEDGraphicEditorControl.
				If CType(Me.Editor, PEDGraphicEditorControl).testNewIDValidity(r, Me.ID) Then
					.ID = Me.ID
				Else
					.ID = CType(Me.Editor, PEDGraphicEditorControl).getNewIDFor(r)
				End If
			Else
				.ID = Me.ID
			End If

			.Text = Me.Text
			.X = Me.X
			.Y = Me.Y
			If Me.StartPoint Then
				.StartPointGraphicComponent = Me.StartPointGraphicComponent.pointerToClone
				.StartPointSelectionPointIndex = Me.StartPointSelectionPointIndex
				.StartPoint = True
			End If
			If Me.EndPoint Then
				.EndPointGraphicComponent = Me.EndPointGraphicComponent.pointerToClone
				.EndPointSelectionPointIndex = Me.EndPointSelectionPointIndex
				.EndPoint = True
			End If
		End With
		Dim i As Integer
		' Child parts are cloned with the same newID flag and re-parented to the copy.
		For i = 0 To Me.groupMembers.Count - 1
			Dim c As GraphicComponent = CType(Me.groupMembers.Item(i), GraphicComponent).Clone(newID)
			c.Parent = r
			r.Parts.Add(c)
		Next
		Me.pointerToClone = r
		Return r
	End Function

#Region " XML lesen/speichern "
	Public Overrides Sub loadXML(ByVal reader As XmlTextReader)
		' Elements with any other name leave the point unchanged. A missing or non-numeric x or y
		' makes Integer.Parse throw.
		If reader.Name.Equals("pathpoint") Then
			Me.ID = reader.GetAttribute("id")
			Me.X = Integer.Parse(reader.GetAttribute("x"))
			Me.Y = Integer.Parse(reader.GetAttribute("y"))
			Me.Text = reader.GetAttribute("text")
		End If
	End Sub
	Public Overrides Sub saveXML(ByVal writer As XmlTextWriter)
		writer.WriteStartElement("pathpoint")
		writer.WriteAttributeString("id", Me.ID)
		writer.WriteAttributeString("x", "" & CStr(Me.X))
		writer.WriteAttributeString("y", "" & CStr(Me.Y))
		' Concatenating with "" turns a Nothing Text into an empty attribute.
		writer.WriteAttributeString("text", "" & Me.Text)
		writer.WriteEndElement()
	End Sub
#End Region
End Class
