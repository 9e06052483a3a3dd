' A Windows form that edits one control loop and keeps its data in two PropertiesManager stores:
' props holds the loop settings and the flags for new and clean state, and geomProps holds the
' window geometry. createAll fills both stores from defaults, and loadRegelkreis reads a .rtp file
' together with the .rtg file beside it. The save methods write both files back, and keys that
' start with "SYSTEM_" are left out of the saved files. The form listens to both stores, and
' changes to the two flags in props refresh the window title and the main window's Save command.
' Closing goes through RegelungstechnikBeenden, which may ask to save first.
Imports System.ComponentModel

Public Class RegelungstechnikForm
    Implements PropertiesManagerListener

#Region "Fields"
    ''' <summary>
    ''' Window geometry of this form. It is saved to a .rtg file whose path is taken from the props
    ''' file path.
    ''' </summary>
    Dim geomProps As New PropertiesManager
    Dim props As New PropertiesManager
    ''' <summary>
    ''' The owning main window. The Activated, Deactivate, Closed and title code uses it without a
    ''' Nothing check, so it must be set before the form is shown. Only pushProgress tolerates
    ''' Nothing.
    ''' </summary>
    Dim main As mainForm = Nothing
    ''' <summary>
    ''' When True, saveImplementation prints any caught exception to the console.
    ''' </summary>
    Dim _debug As Boolean = True
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
#End Region

    Public Property Properties() As PropertiesManager
        Get
            Return props
        End Get
        Set(ByVal Value As PropertiesManager)
            ' Registers this form on the new store so that propertyChanged receives its flag
            ' changes.
            Me.props = Value
            props.addPropertiesManagerListener(Me)
        End Set
    End Property

    Public Property GeomProperties() As PropertiesManager
        Get
            Return geomProps
        End Get
        Set(ByVal Value As PropertiesManager)
            Me.geomProps = Value
            geomProps.addPropertiesManagerListener(Me)
        End Set
    End Property

    Public Property mainApp() As mainForm
        Get
            Return main
        End Get
        Set(ByVal Value As mainForm)
            Me.main = Value
        End Set
    End Property

    ''' <summary>
    ''' If the flag key is missing, the document counts as new. isClean falls back to False, so a
    ''' store without the flags reads as new and dirty.
    ''' </summary>
    Public ReadOnly Property isNewFile() As Boolean
        Get
            If (props.containsKey("SYSTEM_IS_NEW_FILE")) Then
                Return props.getPropertyBoolean("SYSTEM_IS_NEW_FILE")
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property isClean() As Boolean
        Get
            If (props.containsKey("SYSTEM_IS_CLEAN")) Then
                Return props.getPropertyBoolean("SYSTEM_IS_CLEAN")
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Always returns True. Any error handling is left to loadPropertiesXML.
    ''' </summary>
    Public Function loadProperties(ByVal prefFilePath As String) As Boolean
        Dim success As Boolean = True
        props.loadPropertiesXML(prefFilePath)
        Return success
    End Function

    Public Function loadGeomProperties(ByVal prefFilePath As String) As Boolean
        Dim success As Boolean = True
        geomProps.loadPropertiesXML(prefFilePath)
        Return success
    End Function

    Public Function saveProperties(ByVal prefFilePath As String) As Boolean
        Dim success As Boolean = True
        ' "SYSTEM_" keys are runtime state. Removing them also removes them from the live store,
        ' so isNewFile and isClean return their fallbacks until the flags are set again.
        props.removeAllStartingWith("SYSTEM_")
        props.savePropertiesXML(prefFilePath)
        Return success
    End Function

    Public Function saveGeomProperties(ByVal prefFilePath As String) As Boolean
        Dim success As Boolean = True
        geomProps.removeAllStartingWith("SYSTEM_")
        geomProps.savePropertiesXML(prefFilePath)
        Return success
    End Function

    ''' <summary>
    ''' With a path, props is loaded from it and the path is recorded as the working path. Without
    ''' one, the working path already in props is used. The geometry file is the same path with its
    ''' last extension replaced, so C:\x\kreis.rtp gives C:\x\kreis.rtg. A path without "." makes
    ''' Substring throw.
    ''' </summary>
    Public Function loadRegelkreis(Optional ByVal prefFilePath As String = Nothing) As Boolean
        Dim geomPrefFilePath As String = prefFilePath

        If Not prefFilePath Is Nothing Then
            loadProperties(prefFilePath)
            Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", prefFilePath)
        End If

        Dim wPath As String = Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
        geomPrefFilePath = wPath.Substring(0, wPath.LastIndexOf("."))
        wPath = wPath.Substring(0, wPath.LastIndexOfAny("\/".ToCharArray()))

        loadGeomProperties(geomPrefFilePath + ".rtg")
        ' The flags are set after both loads. Going through props fires propertyChanged, which
        ' updates the title.
        setNewFile(False)
        setDirty(False)

        Return True
    End Function

    Public Function saveRegelkreis() As Boolean
        ' A new document has no file path yet, so it goes through the save dialog.
        If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            Return saveRegelkreisAs()
        Else
            Return saveImplementation()
        End If
    End Function

    ''' <summary>
    ''' dirPath, if given, becomes the dialog's proposed file name; otherwise "Neu.rtp" is proposed.
    ''' </summary>
    Public Function saveRegelkreisAs(Optional ByVal dirPath As String = Nothing) As Boolean
        SaveFileDialog_Regelkreis = New SaveFileDialog
        SaveFileDialog_Regelkreis.Title = "Regelkreis speichern"
        If dirPath Is Nothing Then
            SaveFileDialog_Regelkreis.FileName = "Neu.rtp"
        Else
            SaveFileDialog_Regelkreis.FileName = dirPath
        End If

        Dim result As DialogResult = SaveFileDialog_Regelkreis.ShowDialog(main)
        If result = Windows.Forms.DialogResult.OK Then
            Dim filePath As String = SaveFileDialog_Regelkreis.FileName
            ' ChangeExtension with Nothing strips the extension, so a chosen name "a.txt" is
            ' stored as a.rtp and a.rtg.
            Dim geomPrefFilePath As String = System.IO.Path.ChangeExtension(filePath, Nothing)
            Dim wPath As String = SaveFileDialog_Regelkreis.FileName
            wPath = wPath.Substring(0, wPath.LastIndexOfAny("\/".ToCharArray()))
            props.setPropertyString("APP_WORKING_PREFERENCES_PATH", geomPrefFilePath + ".rtp")
            ' The .rtg path is recorded here, but saveImplementation derives it again from the
            ' .rtp path.
            props.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", geomPrefFilePath + ".rtg")
            Return saveImplementation()
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Saves in this order: window geometry into geomProps, props to the working path, then
    ''' geomProps to the derived .rtg path. Any exception returns False and leaves the flags as they
    ''' were.
    ''' </summary>
    Private Function saveImplementation() As Boolean
        Dim success As Boolean
        Try

            ' The geometry is captured first so that the .rtg file matches the current window.
            writeProperties()

            'Regelkreis-Props
            props.removeAllStartingWith("SYSTEM_")
            ' The "SYSTEM_" keys removed just before are absent from this file. geomProps is
            ' written below without that removal.
            props.savePropertiesXML(props.getPropertyString("APP_WORKING_PREFERENCES_PATH"))

            Dim geomPrefFilePath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            geomPrefFilePath = geomPrefFilePath.Substring(0, geomPrefFilePath.LastIndexOf("."))
            GeomProperties.savePropertiesXML(geomPrefFilePath + ".rtg")

            Dim wPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            wPath = wPath.Substring(0, wPath.LastIndexOfAny("\/".ToCharArray()))
            ' Setting the flags restores the removed "SYSTEM_" keys and triggers the title update
            ' through propertyChanged.
            setDirty(False)
            setNewFile(False)
            success = True
        Catch ex As Exception
            If (_debug) Then Console.Out.WriteLine(ex.ToString())
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' If either argument is -1, the bar resets to 0. Otherwise it shows a percentage; for example,
    ''' idx 3 and count 12 give 100*3/12 = 25.
    ''' </summary>
    Public Sub pushProgress(Optional ByVal idx As Integer = -1, Optional ByVal count As Integer = -1)

        If Not mainApp Is Nothing Then
            If idx = -1 OrElse count = -1 Then
                mainApp.progressBar.Value = 0
            Else
                Dim percent As Double = 100 * idx / count
                mainApp.progressBar.Value = CInt(percent)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form is always maximized; the RT_WINDOW_STATE value written by writeProperties is not
    ''' read back here.
    ''' </summary>
    Public Sub readProperties()
        'Geometrie-Props
        Me.Location = geomProps.getPropertyPoint("RT_WINDOW_LOCATION")
        Me.Size = geomProps.getPropertySize("RT_WINDOW_SIZE")
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Public Sub writeProperties()
        geomProps.setPropertyPoint("RT_WINDOW_LOCATION", Me.Location)
        geomProps.setPropertySize("RT_WINDOW_SIZE", Me.Size)
        ' The window state is stored as its integer enum value.
        geomProps.setPropertyInteger("RT_WINDOW_STATE", Me.WindowState)
    End Sub

    ''' <summary>
    ''' Sets up a new, unsaved document. The listeners are registered before the flags are set, so
    ''' the title becomes "Neuer Regelkreis*".
    ''' </summary>
    Public Sub createAll()
        Dim defValues As New DefaultValues
        props.DefaultProperties = defValues.writeDefaultValues()
        props.addPropertiesManagerListener(Me)

        geomProps.DefaultProperties = defValues.writeDefaultGeomPrefValues()
        geomProps.addPropertiesManagerListener(Me)
        setNewFile(True)
        setDirty(True)
        readProperties()
    End Sub

    ''' <summary>
    ''' Returns True if the form may close and False if it must stay open. The user is asked only if
    ''' the document is new or dirty. forceQuit skips the question and discards changes, still saves
    ''' the geometry of an existing file, and removes the form from the main window's list.
    ''' </summary>
    Public Function RegelungstechnikBeenden(Optional ByVal forceQuit As Boolean = False) As Boolean
        If (props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") OrElse Not props.getPropertyBoolean("SYSTEM_IS_CLEAN")) Then
            If forceQuit Then
                If Not props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
                    writeProperties()

                    geomProps.removeAllStartingWith("SYSTEM_")
                    Dim geomPrefFilePath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
                    geomPrefFilePath = geomPrefFilePath.Substring(0, geomPrefFilePath.LastIndexOf("."))
                    geomProps.savePropertiesXML(geomPrefFilePath + ".rtg")
                End If
                main.regelungstechnik.Remove(Me)
                Return True
            End If

            ' Dropping the last title character removes the "*" marker, so "Regelkreis - Neu*"
            ' becomes "Regelkreis - Neu speichern?".
            Dim result As DialogResult = MessageBox.Show(Me.Text.Substring(0, Me.Text.Length - 1) & " speichern?", _
            "Regelkreis speichern", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button1, CType(MessageBoxOptions.DefaultDesktopOnly, MessageBoxOptions))
            If (result = Windows.Forms.DialogResult.Yes) Then
                If (props.getPropertyBoolean("SYSTEM_IS_NEW_FILE")) Then
                    ' If the save dialog is cancelled or the save fails, closing is aborted.
                    If Not saveRegelkreisAs() Then
                        Return False
                    End If
                Else
                    If Not saveRegelkreis() Then
                        Return False
                    End If
                End If
            ElseIf (result = Windows.Forms.DialogResult.No) Then
            Else
                ' Cancel keeps the form open.
                Return False
            End If
        End If
        ' For an existing file the window geometry is saved on every close, even after the answer
        ' No. The layout is kept while the content changes are not saved.
        If Not props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            Me.writeProperties()

            geomProps.removeAllStartingWith("SYSTEM_")
            Dim geomPrefFilePath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            geomPrefFilePath = geomPrefFilePath.Substring(0, geomPrefFilePath.LastIndexOf("."))
            geomProps.savePropertiesXML(geomPrefFilePath + ".rtg")
        End If
        Return True
    End Function

    Private Sub RegelungstechnikForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        main.regelungstechnik.Remove(Me)
    End Sub

    Private Sub RegelungstechnikForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancels the close whenever RegelungstechnikBeenden refuses it, such as on Cancel or a
        ' failed save.
        If Not RegelungstechnikBeenden() Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Enables the file commands, shows this form's menu and toolbar, and hides the Petri net menu.
    ''' Save is enabled only while the document is dirty. The toolbar is moved to the top row, y =
    ''' 0.
    ''' </summary>
    Private Sub RegelungstechnikForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        main.C1Command_Datei_Schließen.Enabled = True
        main.C1Command_Datei_Speichern.Enabled = Not isClean
        main.C1Command_Datei_SpeichernUnter.Enabled = True
        main.C1Command_Datei_Einstellungen.Enabled = True
        main.C1Command_Datei_Druckvorschau.Enabled = True
        main.C1Command_Datei_Drucken.Enabled = True
        main.C1CommandMenu_Regelungstechnik.Visible = True
        main.C1CommandMenu_PetriNetz.Visible = False
        main.ToolBar_Regelungstechnik.Visible = True
        main.ToolBar_Regelungstechnik.Location = New System.Drawing.Point(main.ToolBar_Regelungstechnik.Location.X, 0)
    End Sub

    ''' <summary>
    ''' Undoes Activated: the file commands are disabled and both menus and the toolbar are hidden.
    ''' </summary>
    Private Sub BuchungsForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        main.C1Command_Datei_Schließen.Enabled = False
        main.C1Command_Datei_Speichern.Enabled = False
        main.C1Command_Datei_SpeichernUnter.Enabled = False
        main.C1Command_Datei_Einstellungen.Enabled = False
        main.C1Command_Datei_Druckvorschau.Enabled = False
        main.C1Command_Datei_Drucken.Enabled = False
        main.C1CommandMenu_Regelungstechnik.Visible = False
        main.C1CommandMenu_PetriNetz.Visible = False
        main.ToolBar_Regelungstechnik.Visible = False
    End Sub

    ''' <summary>
    ''' Stores the inverse as SYSTEM_IS_CLEAN, so setDirty(False) marks the document clean.
    ''' </summary>
    Public Sub setDirty(Optional ByVal isIt As Boolean = True)
        props.setPropertyBoolean("SYSTEM_IS_CLEAN", Not isIt)
    End Sub

    Public Sub setNewFile(Optional ByVal isIt As Boolean = True)
        props.setPropertyBoolean("SYSTEM_IS_NEW_FILE", isIt)
    End Sub

    ''' <summary>
    ''' Handles four cases from the new and clean flags. A trailing "*" marks unsaved changes, and
    ''' only then is Save enabled. A stored file is named by PREF_REGELKREIS_BEZEICHNUNG, and a
    ''' blank name shows as "Neu".
    ''' </summary>
    Public Sub setRegelungstechnikTitle()
        If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            If (props.getPropertyBoolean("SYSTEM_IS_CLEAN")) Then
                Me.Text = "Neuer Regelkreis"
                main.C1Command_Datei_Speichern.Enabled = False
            Else
                Me.Text = "Neuer Regelkreis*"
                main.C1Command_Datei_Speichern.Enabled = True
            End If
        Else
            ' Concatenating with "" turns Nothing into an empty string, so Trim does not fail.
            Dim regkreisBez As String = "" & props.getPropertyString("PREF_REGELKREIS_BEZEICHNUNG")
            If regkreisBez.Trim().Length = 0 Then regkreisBez = "Neu"
            If (props.getPropertyBoolean("SYSTEM_IS_CLEAN")) Then
                Me.Text = "Regelkreis - " & regkreisBez
                main.C1Command_Datei_Speichern.Enabled = False
            Else
                Me.Text = "Regelkreis - " & regkreisBez & "*"
                main.C1Command_Datei_Speichern.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only events from props count; events from geomProps are ignored. The title is refreshed only
    ''' for the two flag keys.
    ''' </summary>
    Public Sub propertyChanged(ByVal e As PropertiesManagerEvent) Implements PropertiesManagerListener.propertyChanged


        If (Not e.source Is props) Then Exit Sub

        If (e.key.Equals("SYSTEM_IS_CLEAN")) Then
            setRegelungstechnikTitle()
        ElseIf (e.key.Equals("SYSTEM_IS_NEW_FILE")) Then
            setRegelungstechnikTitle()
        End If
    End Sub

End Class

''' <summary>
''' Carries one change to a listener: the store that raised it, the key, and the old and new values.
''' </summary>
Public Class PropertiesManagerEvent
    Public source As PropertiesManager = Nothing
    Public key As String = Nothing
    Public oldValue As Object = Nothing
    Public newValue As Object = Nothing
End Class
