''' <summary>
''' Keeps a step-by-step trace of fired transitions in LogGrid, whose row 0 is the header, so
''' entries start at row index 1. addEntry appends a row with a running step number, the transition
''' ID and its preprocessed text, and can attach a snapshot object to that row. addTextToLastRow and
''' addSnapshotToLastRow amend the newest entry. When the context menu opens, it records the row
''' under the mouse, and rollback uses that row to drop later entries and hand the remaining last
''' row's snapshot to the manager. The trace can also be saved as a padded text table or rendered
''' into a print document for preview and printing.
''' </summary>
Public Class PEDBottombarControl
    Inherits System.Windows.Forms.UserControl
    Implements PrintPreviewFormInterface

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#Region "deklarationen"
    'variablendeklaration
    Protected _pedClient As PEDForm
    ''' <summary>
    ''' Number given to the next added entry; reset sets it back to 1, and rollback lowers it by the
    ''' number of removed rows.
    ''' </summary>
    Protected _nextStepNr As Integer = 1
    ''' <summary>
    ''' Grid row under the mouse when the context menu opened; rollback acts only when this is 1 or
    ''' above, i.e. an entry rather than the header.
    ''' </summary>
    Protected _mouseRow As Integer = -1
#End Region
#Region "Interface PrintPreviewFormInterface"
    'Deklarationen:
    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    Public ReadOnly Property Content() As System.Windows.Forms.Panel
        Get
            Return ContentPanel
        End Get
    End Property
    Public Sub createAll()
    End Sub
#End Region
    Public Property NextStepNr() As Integer
        Get
            Return _nextStepNr
        End Get
        Set(ByVal Value As Integer)
            _nextStepNr = Value
        End Set
    End Property

    Public Sub reset()
        ' Row 0 is the header, so only rows from index 1 on are removed; with just the header
        ' nothing is removed.
        If (LogGrid.Rows.Count > 1) Then
            LogGrid.Rows.RemoveRange(1, LogGrid.Rows.Count - 1)
        End If
        _nextStepNr = 1
    End Sub
    Public Sub addEntry(ByVal t As PEDTransitionComponent, Optional ByVal snapshot As Object = Nothing)
        LogGrid.Rows.Add()
        Dim i As Integer = LogGrid.Rows.Count - 1
        LogGrid(i, 0) = "" & _nextStepNr
        _nextStepNr += 1
        LogGrid(i, 1) = t.ID
        ' Line breaks are flattened before the manager preprocesses the text: a hyphen at a line
        ' end joins the word, CRLF becomes a space, and a lone CR or LF becomes "|". Example:
        ' "Ven-" CRLF "til" CRLF "auf" becomes "Ventil auf".
        LogGrid(i, 2) = PEDClient.Manager.preProcessSpeakingText(t.Text.Replace("-" & vbCrLf, "").Replace(vbCrLf, " ").Replace(vbCr, "|").Replace(vbLf, "|"), t, t, 0)
        If (snapshot IsNot Nothing) Then
            LogGrid.Rows(i).UserData = snapshot
        End If
        LogGrid.Select(i, 0)
    End Sub
    Public Sub addTextToLastRow(ByVal text As String)
        Dim i As Integer = LogGrid.Rows.Count - 1
        ' An index below 1 means only the header exists, so there is no entry to extend.
        If i < 1 Then
            Exit Sub
        End If
        LogGrid(i, 2) = CStr(LogGrid(i, 2)) & text
    End Sub
    Public Sub addSnapshotToLastRow(ByVal snapshot As Object)
        Dim i As Integer = LogGrid.Rows.Count - 1
        If i < 1 Then
            Exit Sub
        End If
        ' Passing Nothing leaves any snapshot already on the row in place.
        If (snapshot IsNot Nothing) Then
            LogGrid.Rows(i).UserData = snapshot
        End If
    End Sub
    Private Sub MenuItem_Log_Löschen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Log_Löschen.Click
        reset()
    End Sub

    Private Sub MenuItem_Log_Rollback_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Log_Rollback.Click
        If _mouseRow >= 1 AndAlso _mouseRow < LogGrid.Rows.Count Then

            ' Counts the rows after the clicked one. Example: header plus 5 entries gives Count 6;
            ' clicking row 3 gives delta = 6 - 3 - 1 = 2, so rows 4 and 5 go and the counter drops
            ' by 2.
            Dim delta As Integer = LogGrid.Rows.Count - _mouseRow - 1
            LogGrid.Rows.RemoveRange(_mouseRow + 1, delta)
            ' After the removal the clicked row is the last one, so its stored snapshot is the
            ' state that gets restored.
            Dim snapshot As Object = LogGrid.Rows(LogGrid.Rows.Count - 1).UserData
            PEDClient.Manager.applySnapShot(snapshot)
            ' With consecutive numbering, the next entry continues right after the clicked step.
            _nextStepNr -= delta
        End If
    End Sub
    Public Sub SaveLogImplementation(ByVal fname As String)
        Dim fileStream As New System.IO.FileStream(fname, System.IO.FileMode.Create)
        Dim streamWriter As New System.IO.StreamWriter(fileStream)

        Dim zeile As String = ""
        Dim z As Integer
        Dim z_max As Integer = LogGrid.Rows.Count - 1

        zeile = " Schritt | Transition |                 Bezeichnung"
        streamWriter.WriteLine(zeile)
        zeile = "---------+------------+-------------------------------------------------"
        streamWriter.WriteLine(zeile)
        ' Starts at 1 to skip the header row; padding to 8 and 10 characters lines the columns up
        ' under the header written above.
        For z = 1 To z_max
            zeile = ""
            zeile &= CStr(LogGrid(z, 0)).PadLeft(8)
            zeile &= " | " & CStr(LogGrid(z, 1)).PadLeft(10)
            zeile &= " | " & CStr(LogGrid(z, 2))
            streamWriter.WriteLine(zeile)
        Next
        ' Closing the writer flushes the text and also closes the underlying file stream.
        streamWriter.Close()
    End Sub
    Private Sub MenuItem_Log_SpeichernUnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Log_SpeichernUnter.Click
        Me.SaveFileDialog_Log = New System.Windows.Forms.SaveFileDialog()
        With Me.SaveFileDialog_Log
            .Title = "Trace speichern"
            .DefaultExt = "txt"
            .AddExtension = True
            .Filter = "Textdatei (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = PEDClient.Properties.getPropertyString("PREF_PETRINETZ_WORKING_LOG_PATH")
            .OverwritePrompt = True
            .ValidateNames = True
        End With

        Dim fname As String = PEDClient.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
        ' Drops the extension from the preferences file path, so the suggested name becomes that
        ' base plus "_Trace.txt".
        fname = fname.Substring(0, fname.LastIndexOf("."))
        Me.SaveFileDialog_Log.FileName = fname & "_Trace.txt"

        Dim key As System.Windows.Forms.DialogResult = SaveFileDialog_Log.ShowDialog(Me.PEDClient.mainApp)
        If (key = System.Windows.Forms.DialogResult.OK) Then
            Dim filename As String = SaveFileDialog_Log.FileName
            Dim path As String = Me.SaveFileDialog_Log.FileName()
            ' Keeps the folder part of the chosen file (up to the last slash or backslash) and
            ' stores it, so the next save dialog opens there.
            path = path.Substring(0, path.LastIndexOfAny("\/".ToCharArray()))
            PEDClient.Properties.setPropertyString("PREF_PETRINETZ_WORKING_LOG_PATH", path)
            Me.SaveLogImplementation(filename)
        End If
    End Sub

    Private Sub MenuItem_Log_Druckvorschau_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Log_Druckvorschau.Click
        ' Renders in portrait with margins 60 top, 0 bottom, 60 left and 20 right; the print
        ' handler below uses the same values.
        Dim doc As C1.C1PrintDocument.C1PrintDocument = documentRenderer(False, 60, 0, 60, 20)
        Dim ppf As New PEDDruckVorschauForm()
        ppf.createAll()
        ppf.document = doc
        ppf.Properties = Me.PEDClient.Properties
        ppf.Client = Me
        ppf.ShowDialog(Me)
        ppf.Dispose()
    End Sub

    Private Sub MenuItem_Log_Drucken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem_Log_Drucken.Click
        Dim doc As C1.C1PrintDocument.C1PrintDocument = documentRenderer(False, 60, 0, 60, 20)
        Dim ppf As New PEDDruckVorschauForm()
        ppf.createAll()
        ppf.document = doc
        ppf.Properties = Me.PEDClient.Properties
        ppf.Client = Me
        ' Prints straight from the preview control without showing the form.
        ppf.C1PrintPreview1.Print()
        ppf.Dispose()
    End Sub
    Public Function documentRenderer(ByVal querformat As Boolean, ByVal oben As Integer, ByVal unten As Integer, ByVal links As Integer, ByVal rechts As Integer) As C1.C1PrintDocument.C1PrintDocument Implements PrintPreviewFormInterface.documentRenderer
        Dim document As New C1.C1PrintDocument.C1PrintDocument()
        document.PageSettings.Landscape = querformat
        document.PageSettings.Margins.Top = oben
        document.PageSettings.Margins.Bottom = unten
        document.PageSettings.Margins.Left = links
        document.PageSettings.Margins.Right = rechts

        document.StartDoc()
        ' Only renders the grid when it holds at least one entry; otherwise the document stays
        ' empty.
        If (LogGrid.Rows.Count > 1) Then
            Dim w As Integer = LogGrid.Cols(2).Width
            ' Widens the text column to 500 just for rendering, then restores the on-screen width.
            LogGrid.Cols(2).Width = 500
            document.RenderBlockC1Printable(LogGrid, document.BodyAreaSize.Width)
            LogGrid.Cols(2).Width = w
        End If
        document.EndDoc()
        Return document
    End Function

    Private Sub LogContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogContextMenu.Popup
        _mouseRow = LogGrid.MouseRow
        ' Every menu item depends on whether any entry exists; the rollback state is then refined
        ' by the mouse row below.
        If (LogGrid.Rows.Count > 1) Then
            MenuItem_Log_Rollback.Enabled = True
            MenuItem_Log_Löschen.Enabled = True
            MenuItem_Log_SpeichernUnter.Enabled = True
            MenuItem_Log_Druckvorschau.Enabled = True
            MenuItem_Log_Drucken.Enabled = True
        Else
            MenuItem_Log_Rollback.Enabled = False
            MenuItem_Log_Löschen.Enabled = False
            MenuItem_Log_SpeichernUnter.Enabled = False
            MenuItem_Log_Druckvorschau.Enabled = False
            MenuItem_Log_Drucken.Enabled = False
        End If

        If (_mouseRow >= 1 AndAlso _mouseRow < LogGrid.Rows.Count) Then
            ' Labels the item with the step number of the clicked row, which is the step the trace
            ' will end at.
            MenuItem_Log_Rollback.Text = "Rollback zu Schritt " & CStr(LogGrid(_mouseRow, 0))
            MenuItem_Log_Rollback.Enabled = True
        Else
            MenuItem_Log_Rollback.Text = "Rollback"
            MenuItem_Log_Rollback.Enabled = False
        End If
    End Sub
End Class
