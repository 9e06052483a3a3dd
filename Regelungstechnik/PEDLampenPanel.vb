''' <summary>
''' A user control that keeps an ordered list of lamp controls and shows them, each with its own
''' splitter and left-docked, inside a content panel. The commands change only the list, and
''' rebuildPanel then clears the content panel and re-adds every lamp and splitter from the list, so
''' the display matches the list only after a rebuild. updateSize widens the content panel to fit
''' the lamps. loadXML and saveXML read and write the list as a "lamps" element. The menu handlers
''' pair list edits with a rebuild and mark the client form dirty.
''' </summary>
Public Class PEDLampenPanel
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ' --- PEDClient ---
    Protected _pedClient As PEDForm
    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    ' --- Properties ---
    Public ReadOnly Property Properties() As PropertiesManager
        Get
            ' Returns Nothing while no client form is assigned, instead of reading from it.
            If PEDClient Is Nothing Then Return Nothing
            Return PEDClient.Properties
        End Get
    End Property

    ' --- Editor ---
    Public ReadOnly Property Editor() As PEDGraphicEditorControl
        Get
            Return Me.PEDClient.Editor
        End Get
    End Property

    ' --- LampArray ---
    Protected _lampenArray As New ArrayList
    ''' <summary>
    ''' The order of this list decides the order in which rebuildPanel adds lamps to the panel.
    ''' </summary>
    Public ReadOnly Property LampArray() As ArrayList
        Get
            Return _lampenArray
        End Get
    End Property

#Region " Content "

    ' --- Content ---
    Public ReadOnly Property Content() As Panel
        Get
            Return PanelContent
        End Get
    End Property

#End Region

#Region " Commands "

    ' --- The following commands work on the LampArray not on the Controls collection ---

    '
    ' resetPanel
    '
    Public Sub resetPanel()
        ' Has the same effect as switchOffAllLamps: every lamp in the list is switched off,
        ' whether or not it is currently shown.
        Dim i As Integer
        Dim lampCtrl As PEDLampenControl
        For i = 0 To LampArray.Count - 1
            lampCtrl = CType(LampArray(i), PEDLampenControl)
            lampCtrl.switchOff()
        Next i
    End Sub

    '
    ' switchOnAllLamps
    '
    Public Sub switchOnAllLamps()
        Dim i As Integer
        Dim lampCtrl As PEDLampenControl
        For i = 0 To LampArray.Count - 1
            lampCtrl = CType(LampArray(i), PEDLampenControl)
            lampCtrl.switchOn()
        Next i
    End Sub

    '
    ' switchOffAllLamps
    '
    Public Sub switchOffAllLamps()
        Dim i As Integer
        Dim lampCtrl As PEDLampenControl
        For i = 0 To LampArray.Count - 1
            lampCtrl = CType(LampArray(i), PEDLampenControl)
            lampCtrl.switchOff()
        Next i
    End Sub

    '
    ' createAll
    '
    Public Sub createAll()
        ' Creates no lamps; it only recalculates the content width.
        updateSize()
    End Sub

    '
    ' lampIndexOf
    '
    Function lampIndexOf(ByVal lamp As PEDLampenControl) As Integer
        ' Returns -1 when the lamp is not in the list.
        Return _lampenArray.IndexOf(lamp)
    End Function

    '
    ' createNewLampInsertBefore
    '
    Function createNewLampInsertBefore(ByVal idx As Integer) As PEDLampenControl
        ' The lamp and its splitter are only added to the list, not to the panel, until
        ' rebuildPanel runs. idx is clamped: with 3 lamps, -5 inserts at 0, 7 appends, and 1
        ' inserts before the lamp now at index 1.
        Dim sp As New System.Windows.Forms.Splitter
        Dim lamp As New PEDLampenControl
        With lamp
            .PEDClient = Me.PEDClient
            .Splitter = sp
            .LampenText = "?"
            .Dock = DockStyle.Left
            .createAll()
        End With
        ' add instance to LampArray 
        If idx <= 0 Then
            _lampenArray.Insert(0, lamp)
        ElseIf idx >= _lampenArray.Count Then
            _lampenArray.Add(lamp)
        Else
            _lampenArray.Insert(idx, lamp)
        End If
        Return lamp
    End Function

    '
    ' createNewLampInsertAfter
    '
    Function createNewLampInsertAfter(ByVal idx As Integer) As PEDLampenControl
        Dim sp As New System.Windows.Forms.Splitter
        Dim lamp As New PEDLampenControl
        With lamp
            .PEDClient = Me.PEDClient
            .Splitter = sp
            .LampenText = "?"
            .Dock = DockStyle.Left
            .createAll()
        End With
        ' The position is idx + 1. With 3 lamps, idx 0 inserts at 1, idx -1 inserts at 0, and idx
        ' 2 or larger (such as 10000) appends.
        Dim i As Integer = idx + 1
        ' add instance to LampArray 
        If i <= 0 Then
            _lampenArray.Insert(0, lamp)
        ElseIf i >= _lampenArray.Count Then
            _lampenArray.Add(lamp)
        Else
            _lampenArray.Insert(i, lamp)
        End If
        Return lamp
    End Function

    '
    ' removeLampAt
    '
    Public Sub removeLampAt(ByVal idx As Integer)
        ' Out-of-range indices are ignored. The removed lamp stays on screen until rebuildPanel,
        ' and its listeners are not cleared here.
        If idx >= 0 AndAlso idx < _lampenArray.Count Then
            _lampenArray.RemoveAt(idx)
        End If
    End Sub

#End Region

#Region " Controls Collection "

    ' --- This command works on the UserControl: Removes all controls from this collection and redraws according to the lamparray info ---

    '
    ' rebuildPanel
    '
    Public Sub rebuildPanel()
        ' remove all controls
        Content.Controls.Clear()
        ' rebuild starting in the back
        Dim count As Integer = _lampenArray.Count - 1
        Dim i As Integer
        Dim lamp As PEDLampenControl
        For i = 0 To count
            ' Walks the list from last to first and adds each lamp's splitter just before the
            ' lamp, so docking lays them out according to this add order.
            lamp = CType(_lampenArray.Item(count - i), PEDLampenControl)
            Content.Controls.Add(lamp.Splitter)
            Content.Controls.Add(lamp)
        Next
        updateSize()
    End Sub

    Public Sub updateSize()
        Dim w As Integer = 0
        Dim i As Integer
        For i = 0 To _lampenArray.Count - 1
            ' Example: two lamps of width 100, each with a splitter of width 3, give 206, plus 50
            ' margin gives 256. This is raised to Me.Width if smaller. An empty list uses Me.Width
            ' directly.
            w += CType(_lampenArray.Item(i), PEDLampenControl).Width + CType(_lampenArray.Item(i), PEDLampenControl).Splitter.Width
        Next i
        If _lampenArray.Count = 0 Then
            w = Me.Width
        Else
            w += 50
        End If
        If w < Me.Width Then
            w = Me.Width
        End If

        Content.Width = w
        Refresh()
    End Sub

    Public Sub flipLamps()
        Dim i As Integer
        Dim lampArrayNew As New ArrayList
        Dim m As Integer = _lampenArray.Count - 1
        For i = 0 To m
            lampArrayNew.Add(_lampenArray.Item(m - i))
        Next i
        ' Replaces the field with a new reversed list, so a LampArray reference taken earlier
        ' keeps the old order. The display changes only after rebuildPanel.
        _lampenArray = lampArrayNew
    End Sub

    Public Sub cleanLampListener(ByVal lamp As PEDLampenControl)
        ' Clears both switch listeners of one lamp. cleanLampsListener does this for every lamp in
        ' the list.
        lamp.cleanSwitchOnListener()
        lamp.cleanSwitchOffListener()
    End Sub

    Public Sub cleanLampsListener()
        Dim i As Integer
        For i = 0 To _lampenArray.Count - 1
            cleanLampListener(CType(_lampenArray.Item(i), PEDLampenControl))
        Next
    End Sub

#End Region

#Region " Eventhandler "

    Private Sub MenuItemAddLamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAddLamp.Click
        ' 10000 is past any expected count, so the new lamp is appended at the end.
        createNewLampInsertAfter(10000)
        rebuildPanel()
        PEDClient.setDirty(True)
    End Sub

    Private Sub MenuItemAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAktualisieren.Click
        ' Only redraws from the list, so the form is not marked dirty.
        rebuildPanel()
    End Sub

    Private Sub MenuItemFlipLamps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFlipLamps.Click
        flipLamps()
        rebuildPanel()
        PEDClient.setDirty(True)
    End Sub

    Private Sub MenuItemAllLampsOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAllLampsOn.Click
        switchOnAllLamps()
    End Sub

    Private Sub MenuItemAllLampsOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAllLampsOff.Click
        switchOffAllLamps()
    End Sub

#End Region

#Region " Persistence "

    '
    ' loadXML
    '
    Public Overridable Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        ' The reader must stand on the "lamps" element. Otherwise the method returns without
        ' rebuilding.
        If reader.Name.Equals("lamps") = False Then
            Return
        End If
        If reader.IsEmptyElement = False Then
            reader.Read()
            ' Reads until it meets a node named "lamps" without attributes, which is the end tag.
            ' Each "lamp" element appends a new lamp and hands the reader to it. Existing lamps
            ' are kept, because the list is not cleared first.
            Do While reader.HasAttributes OrElse Not reader.Name.Equals("lamps")
                If reader.Name.Equals("lamp") Then
                    Dim lamp As PEDLampenControl = createNewLampInsertAfter(10000)
                    lamp.loadXML(reader)
                End If
                reader.Read()
            Loop
        End If
        ' rebuild panel
        rebuildPanel()
    End Sub

    '
    ' saveXML
    '
    Public Overridable Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("lamps")
        ' Writes the lamp count as an attribute. loadXML does not read it and instead counts the
        ' "lamp" elements.
        writer.WriteAttributeString("count", "" & _lampenArray.Count)
        Dim i As Integer
        Dim lamp As PEDLampenControl
        For i = 0 To _lampenArray.Count - 1
            lamp = CType(_lampenArray.Item(i), PEDLampenControl)
            lamp.saveXML(writer)
        Next
        writer.WriteEndElement()
    End Sub

#End Region

    Private Sub PEDLampenPanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Keeps the content panel at least as wide as the control after every resize.
        Me.updateSize()
    End Sub
End Class
