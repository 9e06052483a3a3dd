' Lets the user edit the command slots of a speech recognizer component in a grid where row 0 is
' never treated as data and each later row holds one slot: command text, five flags stored as
' "True"/"False" text, and a weight with two decimals. The caller sets PEDClient and
' Spracherkenner, then calls createAll to fill the grid. The add, change and click handlers move
' values between the input controls and the grid. OK and delete both rebuild SlotList from the
' grid, re-lay out and refresh the component and mark the client dirty; delete also drops and
' renumbers the connections of the removed slot.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections
Imports System.Drawing

''' <summary>
''' Dialogfeld zur Erstellung von Sprachbefehlen.
''' </summary>
Partial Public Class PEDCommandListForm
    Inherits System.Windows.Forms.Form

#Region "Wiederherzustellender Designer Code"


    Public Sub New()
        MyBase.New()

        'Diese Methode ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

   
#End Region

    ''' <summary>
    ''' Must be set before OK or delete is clicked, since both call its Editor and setDirty without
    ''' a null check.
    ''' </summary>
    Protected _pedClient As PEDForm
    ''' <summary>
    ''' Must be set before createAll, OK or delete, since each reads SlotList without a null check.
    ''' </summary>
    Protected _Spracherkenner As PEDSpracherkennerComponent
    Protected _ignoreChange As Boolean = False

    ''' <summary>
    ''' Der momentan verwendete pedClient
    ''' </summary>
    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    ''' <summary>
    ''' Die momentanen Benutzer-speziefischen Einstellungen
    ''' </summary>
    Public ReadOnly Property Properties() As PropertiesManager
        Get
            ' Without a client there are no settings, so callers get Nothing instead of an
            ' exception.
            If PEDClient Is Nothing Then
                Return Nothing
            End If
            Return PEDClient.Properties
        End Get
    End Property

    ''' <summary>
    ''' Der zu verarbeitende Sprachspeicher.
    ''' </summary>
    Public Property Spracherkenner() As PEDSpracherkennerComponent
        Get
            Return _Spracherkenner
        End Get
        Set(ByVal Value As PEDSpracherkennerComponent)
            _Spracherkenner = Value
        End Set
    End Property


    ''' <summary>
    ''' Erstellt eine Ansicht der Sprachdateninformationen auf Basis der im momentan ausgewählten
    ''' Sprachspeicher gespeicherten Informationen.
    ''' </summary>
    Public Sub createAll()
        ' Rows are appended after any already in the grid; nothing is cleared first.
        Dim i As Integer

        Dim list As ArrayList
        list = Spracherkenner.SlotList

        For i = 0 To list.Count - 1
            Dim Slot As PEDSpracherkennerSlot
            Slot = DirectCast(list(i), PEDSpracherkennerSlot)
            CommandGrid.Rows.Add()
            Dim row As Integer
            row = CommandGrid.Rows.Count - 1

            CommandGrid(row, 0) = Slot.Command
            ' Boolean.ToString writes "True" or "False", the exact text Boolean.Parse reads back
            ' in the OK, delete and click handlers.
            CommandGrid(row, 1) = Slot._startsWith.ToString
            CommandGrid(row, 2) = Slot._contains.ToString
            CommandGrid(row, 3) = Slot._exact.ToString
            CommandGrid(row, 4) = Slot._consume.ToString
            CommandGrid(row, 5) = Slot._clearBuffer.ToString
            ' The weight is kept as text rounded to two decimals, so 0.756 becomes "0.76", and
            ' that rounded value is what OK writes back.
            CommandGrid(row, 6) = FormatNumber(Slot._weight, 2)
        Next
        CheckBoxNotRecognizedClearBuffer.Checked = Spracherkenner.OnNotRecognizedClearRecognitionBuffer
    End Sub

    ''' <summary>
    ''' Überträgt die neuen Kommandozuordnungen in den Sprachspeicher, wodurch dieser neu berechnet wird.
    ''' </summary>
    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Dim list As ArrayList
        list = Spracherkenner.SlotList
        ' The old slots are discarded and one new slot is made per grid row, so grid order becomes
        ' slot order.
        list.Clear()

        Dim rowCount As Integer = CommandGrid.Rows.Count - 1
        Dim i As Integer
        ' Starting at 1 skips row 0; with Rows.Count 4, rows 1 to 3 become three slots.
        For i = 1 To rowCount
            Dim Slot As New PEDSpracherkennerSlot
            With Slot
                ' Concatenating with "" turns an empty cell (Nothing) into an empty string.
                .Command = "" & CStr(CommandGrid(i, 0))
                ._startsWith = Boolean.Parse(CStr(CommandGrid(i, 1)))
                ._contains = Boolean.Parse(CStr(CommandGrid(i, 2)))
                ._exact = Boolean.Parse(CStr(CommandGrid(i, 3)))
                ._consume = Boolean.Parse(CStr(CommandGrid(i, 4)))
                ._clearBuffer = Boolean.Parse(CStr(CommandGrid(i, 5)))
                ' Parse throws on text other than "True"/"False" or a number in the current
                ' culture's format, leaving SlotList only partly rebuilt because it was already
                ' cleared.
                ._weight = Double.Parse(CStr(CommandGrid(i, 6)))
            End With
            list.Add(Slot)
        Next
        Spracherkenner.OnNotRecognizedClearRecognitionBuffer = CheckBoxNotRecognizedClearBuffer.Checked
        Spracherkenner.updateSize()
        ' Assigning the property to itself calls its setter with the unchanged value.
        Spracherkenner.TextPosition = Spracherkenner.TextPosition
        Spracherkenner.geometryChange()
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
        ' Setting DialogResult closes a modally shown dialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonHinzufügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHinzufügen.Click
        CommandGrid.Rows.Add()
        Dim row As Integer
        row = CommandGrid.Rows.Count - 1

        CommandGrid(row, 0) = TextBoxBefehl.Text
        CommandGrid(row, 1) = CheckBoxStartsWith.Checked.ToString
        CommandGrid(row, 2) = CheckBoxContains.Checked.ToString
        CommandGrid(row, 3) = CheckBoxExact.Checked.ToString
        CommandGrid(row, 4) = CheckBoxConsume.Checked.ToString
        CommandGrid(row, 5) = CheckBoxClearBuffer.Checked.ToString
        ' TBWeight's Value is scaled to hundredths, so 75 becomes 0.75.
        CommandGrid(row, 6) = FormatNumber(0.01 * TBWeight.Value, 2)
        CommandGrid.Select(row, 0, True)
    End Sub

    Private Sub ButtonÄndern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonÄndern.Click
        Dim row As Integer = CommandGrid.RowSel
        ' Row 0 and out-of-range selections are ignored, so nothing changes unless a slot row is
        ' selected.
        If row > 0 AndAlso row < CommandGrid.Rows.Count Then
            CommandGrid(row, 0) = TextBoxBefehl.Text
            CommandGrid(row, 1) = CheckBoxStartsWith.Checked.ToString
            CommandGrid(row, 2) = CheckBoxContains.Checked.ToString
            CommandGrid(row, 3) = CheckBoxExact.Checked.ToString
            CommandGrid(row, 4) = CheckBoxConsume.Checked.ToString
            CommandGrid(row, 5) = CheckBoxClearBuffer.Checked.ToString
            CommandGrid(row, 6) = FormatNumber(0.01 * TBWeight.Value, 2)
        End If
    End Sub

    Private Sub ButtonLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLöschen.Click
        Dim row As Integer = CommandGrid.RowSel
        If row > 0 AndAlso row < CommandGrid.Rows.Count Then
            ' Slot rows own pairs of selection points starting at index 10, two per row: row 1
            ' uses 10 and 11, row 3 uses 14 and 15.
            Dim connectionIndex As Integer = (row - 1) * 2 + 10
            CommandGrid.Rows.Remove(row)

            ' Alle verbindungen löschen, welche die Zeile als weiteren Punkt besitzen
            Dim killList As New ArrayList
            Dim j As Integer
            ' Connections is walked by index, and paths to delete are only collected here.
            For j = 0 To Spracherkenner.Connections.Count - 1
                Dim path As PEDPathComponent
                path = Spracherkenner.Connections(j)
                If path.StartGraphicComponent Is Spracherkenner Then
                    ' Only indices from 6 up are examined, and odd indices are rounded down so
                    ' both points of a pair map to one slot. With connectionIndex 12, index 13
                    ' becomes 12 and the path is removed, while index 15 becomes 14 and is lowered
                    ' by 2 to 13, following its slot up one row.
                    If path.StartSelectionPointIndex >= 6 Then
                        Dim checkIndex As Integer = path.StartSelectionPointIndex
                        If ((checkIndex Mod 2) = 1) Then
                            checkIndex -= 1
                        End If
                        If checkIndex = connectionIndex Then
                            killList.Add(path)
                        ElseIf checkIndex > connectionIndex Then
                            path.StartSelectionPointIndex -= 2
                        End If
                    End If
                ElseIf path.EndGraphicComponent Is Spracherkenner Then
                    ' The end point gets the same rule, but only when the start point is not
                    ' attached to the recognizer.
                    If path.EndSelectionPointIndex >= 6 Then
                        Dim checkIndex As Integer = path.EndSelectionPointIndex
                        If ((checkIndex Mod 2) = 1) Then
                            checkIndex -= 1
                        End If
                        If checkIndex = connectionIndex Then
                            killList.Add(path)
                        ElseIf checkIndex > connectionIndex Then
                            path.EndSelectionPointIndex -= 2
                        End If
                    End If
                End If
            Next
            ' The deleted slot's paths are removed in one call after the scan.
            PEDClient.Editor.Remove(killList)

            ' Liste erzeugen
            Dim list As ArrayList
            list = Spracherkenner.SlotList
            ' The deletion is written to SlotList at once instead of waiting for OK.
            list.Clear()

            Dim rowCount As Integer = CommandGrid.Rows.Count - 1
            Dim i As Integer
            For i = 1 To rowCount
                Dim Slot As New PEDSpracherkennerSlot
                With Slot
                    .Command = "" & CStr(CommandGrid(i, 0))
                    ._startsWith = Boolean.Parse(CStr(CommandGrid(i, 1)))
                    ._contains = Boolean.Parse(CStr(CommandGrid(i, 2)))
                    ._exact = Boolean.Parse(CStr(CommandGrid(i, 3)))
                    ._consume = Boolean.Parse(CStr(CommandGrid(i, 4)))
                    ._clearBuffer = Boolean.Parse(CStr(CommandGrid(i, 5)))
                    ._weight = Double.Parse(CStr(CommandGrid(i, 6)))
                End With
                list.Add(Slot)
            Next

            Spracherkenner.updateSize()
            Spracherkenner.TextPosition = Spracherkenner.TextPosition
            Spracherkenner.geometryChange()
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
        End If
    End Sub

    Private Sub CommandGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandGrid.Click
        ' MouseRow is the row under the pointer, so a click loads that row into the input
        ' controls, and row 0 is skipped.
        Dim row As Integer = CommandGrid.MouseRow

        If row > 0 AndAlso row < CommandGrid.Rows.Count Then
            TextBoxBefehl.Text = "" & CStr(CommandGrid(row, 0))
            CheckBoxStartsWith.Checked = Boolean.Parse(CStr(CommandGrid(row, 1)))
            CheckBoxContains.Checked = Boolean.Parse(CStr(CommandGrid(row, 2)))
            CheckBoxExact.Checked = Boolean.Parse(CStr(CommandGrid(row, 3)))
            CheckBoxConsume.Checked = Boolean.Parse(CStr(CommandGrid(row, 4)))
            CheckBoxClearBuffer.Checked = Boolean.Parse(CStr(CommandGrid(row, 5)))
            ' The weight is turned back into hundredths; CInt rounds to the nearest integer, so
            ' "0.29" gives 28.999... and still yields 29.
            TBWeight.Value = CInt(Double.Parse(CStr(CommandGrid(row, 6))) * 100)
        End If
    End Sub
End Class
