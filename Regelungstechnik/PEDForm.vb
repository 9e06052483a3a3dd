' Hosts one Petri-net document and keeps the main application form's menus and toolbars in step
' with it. Two PropertiesManager stores carry the state: props holds preferences plus the runtime
' flags SYSTEM_IS_NEW_FILE and SYSTEM_IS_CLEAN, and geomProps holds window, panel and column
' sizes. createAll must run first, after mainApp is set. It seeds both stores with defaults,
' builds the docked controls, the editor and the PEDManager, and then calls readProperties to push
' stored values into them. writeProperties pulls them back before saving. Saving derives three
' sibling files from one base name: .pep for props, .peg for geometry and .ped for the drawing.
Imports System.ComponentModel

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Imports C1.C1PrintDocument


Partial Public Class PEDForm
    Inherits System.Windows.Forms.Form
    Implements PropertiesManagerListener

    ''' <summary>
    ''' Only the designer initialization runs here; the editor, manager, docking and stored settings
    ''' are set up later by createAll, so Editor and Manager are Nothing until that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Windows Form-Designer benötigt diesen Aufruf.
        InitializeComponent()

        'Fügen Sie Initialisierungscode nach dem Aufruf von InitializeComponent() ein

    End Sub

#Region " private "

    ''' <summary>
    ''' Geometry store, saved beside the document with the extension .peg; createAll gives it
    ''' defaults and registers this form as its listener, but propertyChanged ignores events coming
    ''' from it.
    ''' </summary>
    Private geomProps As New PropertiesManager
    ''' <summary>
    ''' Preference store, saved with the extension .pep; it also carries the SYSTEM_ runtime flags
    ''' that drive the window title and the Save command through propertyChanged.
    ''' </summary>
    Private props As New PropertiesManager

    ''' <summary>
    ''' Host application form. Most menu, toolbar and dialog code dereferences it without a Nothing
    ''' check, and createAll reads its startup properties through SREnabled, so it must be assigned
    ''' before createAll or any activation event.
    ''' </summary>
    Private main As mainForm = Nothing

    ''' <summary>
    ''' Created in createAll rather than here, so Editor returns Nothing before that call and every
    ''' method that touches Editor depends on createAll having run.
    ''' </summary>
    Private _editor As PEDGraphicEditorControl = Nothing
    ''' <summary>
    ''' Created with the form but only docked, linked back to this form and initialized inside
    ''' createAll.
    ''' </summary>
    Private _sideBar As PEDSidebarControl = New PEDSidebarControl
    ''' <summary>
    ''' Created with the form; createAll docks it at the bottom of the center panel, and ModeStop
    ''' calls its reset when a simulation ends.
    ''' </summary>
    Private _bottomBar As PEDBottombarControl = New PEDBottombarControl

    ''' <summary>
    ''' Fills the space left of the sidebar and holds the content panel, the lamps panel, the bottom
    ''' bar and the two splitters between them.
    ''' </summary>
    Private _centerPanel As System.Windows.Forms.Panel = New System.Windows.Forms.Panel
    ''' <summary>
    ''' One splitter per resizable edge; where each one is added in createAll decides which
    ''' neighbouring control it resizes.
    ''' </summary>
    Private _splitterRight As System.Windows.Forms.Splitter = New System.Windows.Forms.Splitter
    Private _splitterTop As System.Windows.Forms.Splitter = New System.Windows.Forms.Splitter
    Private _splitterBottom As System.Windows.Forms.Splitter = New System.Windows.Forms.Splitter


    ''' <summary>
    ''' Created in createAll after the editor and linked to it; the simulation mode methods check it
    ''' for Nothing before calling it.
    ''' </summary>
    Private _manager As PEDManager

#End Region

#Region " protected "

    ''' <summary>
    ''' Scrolling host for the editor, which createAll places at the origin with a fixed size that
    ''' can exceed the visible area.
    ''' </summary>
    Protected ContentPanel As PEDContentPanel = New PEDContentPanel
    ''' <summary>
    ''' Lamps panel docked at the top of the center panel; its visibility follows
    ''' PREF_PETRINETZ_SHOWLAMPS and ModeStop resets it.
    ''' </summary>
    Protected workbench As PEDLampenPanel = New PEDLampenPanel

    ''' <summary>
    ''' Grid visibility as it was in editing mode, captured when ModeSchritt or ModePlay is entered
    ''' from an editing mode and restored by ModeStop, because runs always hide the grid.
    ''' </summary>
    Protected _savedGridVisible As Boolean = True

    ''' <summary>
    ''' List that createAll hands to the editor through its ClipboardList property for cut, copy and
    ''' paste.
    ''' </summary>
    Protected _clipboardList As ArrayList = New ArrayList

#End Region

#Region " dims "

    ''' <summary>
    ''' When True, saveImplementation also writes the full exception text to the console before
    ''' showing its error box.
    ''' </summary>
    Private _debug As Boolean = True

#End Region

#Region " properties "

    ''' <summary>
    ''' Assigning a store also registers this form as its listener, so SYSTEM_ flag changes on the
    ''' new store retitle the window through propertyChanged.
    ''' </summary>
    Public Property Properties() As PropertiesManager
        Set(ByVal Value As PropertiesManager)
            props = Value
            props.addPropertiesManagerListener(Me)
        End Set
        Get
            Return props
        End Get
    End Property

    ''' <summary>
    ''' Assigning a geometry store registers this form as its listener as well, although
    ''' propertyChanged ignores every event that does not come from props.
    ''' </summary>
    Public Property GeomProperties() As PropertiesManager
        Set(ByVal Value As PropertiesManager)
            geomProps = Value
            geomProps.addPropertiesManagerListener(Me)
        End Set
        Get
            Return geomProps
        End Get
    End Property

    ''' <summary>
    ''' Gives access to the host form; the speech members and updateBearbeitungsOperatoren read it,
    ''' while other code uses the field main directly.
    ''' </summary>
    Public Property mainApp() As Regelungstechnik.mainForm
        Get
            Return main
        End Get
        Set(ByVal Value As Regelungstechnik.mainForm)
            main = Value
        End Set
    End Property

    Public ReadOnly Property Editor() As PEDGraphicEditorControl
        Get
            Return _editor
        End Get
    End Property

    ''' <summary>
    ''' PEDManager built in createAll; readProperties and writeProperties read and write its
    ''' simulation settings, so it must exist before either is called.
    ''' </summary>
    Public ReadOnly Property Manager() As PEDManager
        Get
            Return _manager
        End Get
    End Property


    ''' <summary>
    ''' Replacing the list through this setter does not by itself reach the editor, which receives
    ''' the list only once in createAll.
    ''' </summary>
    Public Property ClipboardList() As ArrayList
        Get
            Return _clipboardList
        End Get
        Set(ByVal Value As ArrayList)
            _clipboardList = Value
        End Set
    End Property


    Public ReadOnly Property LampsPanel() As PEDLampenPanel
        Get
            Return workbench
        End Get
    End Property

    Public ReadOnly Property SideBar() As PEDSidebarControl
        Get
            Return _sideBar
        End Get
    End Property

    Public ReadOnly Property BottomBar() As PEDBottombarControl
        Get
            Return _bottomBar
        End Get
    End Property

    Public ReadOnly Property Content() As PEDContentPanel
        Get
            Return ContentPanel
        End Get
    End Property

#End Region

#Region " sprach "
    ''' <summary>
    ''' True only when both the application-wide startup switch and this document's preference are
    ''' on; either one being False disables speech output.
    ''' </summary>
    Public ReadOnly Property TTSEnabled() As Boolean
        Get
            Return mainApp.startupProps.getPropertyBoolean("APP_TTSENABLED") AndAlso _
                Properties.getPropertyBoolean("PREF_PETRINETZ_TTSENABLED")
        End Get
    End Property

    ''' <summary>
    ''' Same two-level switch for speech recognition; createAll hides the host form's
    ''' speech-recognizer command when this reads False.
    ''' </summary>
    Public ReadOnly Property SREnabled() As Boolean
        Get
            Return mainApp.startupProps.getPropertyBoolean("APP_SRENABLED") AndAlso _
                Properties.getPropertyBoolean("PREF_PETRINETZ_SRENABLED")
        End Get
    End Property

    ''' <summary>
    ''' Only the document preference gates output here, and the startup switch read by TTSEnabled is
    ''' not consulted. With emulation on, the text appears in a message box instead of being spoken
    ''' and waitFor has no effect.
    ''' </summary>
    Public Overridable Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
        If Not Properties.getPropertyBoolean("PREF_PETRINETZ_TTSENABLED") Then
            Return
        End If
        If Properties.getPropertyBoolean("PREF_PETRINETZ_TTSEMULATE") Then
            ' DefaultDesktopOnly shows the box on the active desktop without an owner window, and
            ' the call blocks until the user clicks OK.
            MessageBox.Show(text, "Sprachausgabe", _
            MessageBoxButtons.OK, MessageBoxIcon.None, _
            MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        ' Without a host form or a voice object the text is silently dropped, so callers need no
        ' checks of their own.
        If mainApp Is Nothing Then Return
        If mainApp.theVoice Is Nothing Then Return

        mainApp.theVoice.doSpeak(text, waitFor)
    End Sub
#End Region

#Region "pril"
    ''' <summary>
    ''' Forwards to the editor so it can refresh its edit operators; it is a no-op before createAll
    ''' has built the editor or when no host form is attached.
    ''' </summary>
    Public Sub updateBearbeitungsOperatoren()
        If mainApp Is Nothing Then
            Return
        End If
        If Editor Is Nothing Then
            Return
        End If
        Editor.updateBearbeitungsOperatoren()
    End Sub
#End Region

#Region " sys methoden from props "

    ''' <summary>
    ''' A missing flag reads as True, so a store that has never received SYSTEM_IS_NEW_FILE, or
    ''' whose SYSTEM_ keys were just removed, counts as never saved.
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

    ''' <summary>
    ''' A missing flag reads as False, so after SYSTEM_ keys are stripped the document counts as
    ''' having unsaved changes until setDirty(False) runs.
    ''' </summary>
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
    ''' Returns True whatever the outcome; with no Try block, any exception from loadPropertiesXML
    ''' reaches the caller instead of a False result.
    ''' </summary>
    Public Function loadProperties(ByVal prefFilePath As String) As Boolean
        Dim bOK As Boolean = True
        props.loadPropertiesXML(prefFilePath)
        Return bOK
    End Function


    Public Function loadGeomProperties(ByVal prefFilePath As String) As Boolean
        Dim bOK As Boolean = True
        geomProps.loadPropertiesXML(prefFilePath)
        Return bOK
    End Function

    ''' <summary>
    ''' SYSTEM_ keys are removed before writing so the runtime flags never land in the file;
    ''' afterwards isNewFile and isClean report their missing-key defaults.
    ''' </summary>
    Public Function saveProperties(ByVal prefFilePath As String) As Boolean
        Dim bOK As Boolean = True
        props.removeAllStartingWith("SYSTEM_")
        props.savePropertiesXML(prefFilePath)
        Return bOK
    End Function

    ''' <summary>
    ''' Same as saveProperties for the geometry store: SYSTEM_ keys are stripped, then the store is
    ''' written to the given path.
    ''' </summary>
    Public Function saveGeomProperties(ByVal prefFilePath As String) As Boolean
        Dim bOK As Boolean = True
        geomProps.removeAllStartingWith("SYSTEM_")
        geomProps.savePropertiesXML(prefFilePath)
        Return bOK
    End Function
#End Region

#Region " sys methoden "
    '===========================================================================
    '
    ' Methode zum reinen Laden: Zeichnung
    '
    '===========================================================================
    Public Function loadPetriNetz(Optional ByVal prefFilePath As String = Nothing) As Boolean
        ' With a path, props is loaded from it and the path becomes the working path; without one,
        ' the working path already stored is reused. The base name is everything before the last
        ' dot: "C:\nets\a.pep" gives "C:\nets\a", then "C:\nets\a.peg" and "C:\nets\a.ped" are
        ' loaded. A path without a dot makes LastIndexOf return -1 and Substring throws.
        Dim propDocumentPath As String = prefFilePath
        If Not prefFilePath Is Nothing Then
            loadProperties(prefFilePath)
            Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", prefFilePath)
        End If

        Dim pedFilePath As String = Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
        propDocumentPath = pedFilePath.Substring(0, pedFilePath.LastIndexOf("."))
        pedFilePath = pedFilePath.Substring(0, pedFilePath.LastIndexOfAny("\/".ToCharArray()))

        ' Geometry is loaded before the drawing, but it reaches the controls only when
        ' readProperties runs, which this method does not call.
        loadGeomProperties(propDocumentPath + ".peg")
        Editor.LoadGraphic(propDocumentPath + ".ped")

        ' A loaded document counts as saved and unchanged; propertyChanged handles these two keys
        ' and sets the title from PREF_PETRINETZ_BEZEICHNUNG.
        setNewFile(False)
        setDirty(False)

        Return True
    End Function

    ''' <summary>
    ''' A document that has never been saved has no target paths yet, so it goes through the dialog;
    ''' otherwise it writes straight to the stored paths.
    ''' </summary>
    Public Function savePetriNetz() As Boolean
        If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            Return savePetriNetzAs()
        Else
            Return saveImplementation()
        End If
    End Function


    ''' <summary>
    ''' Returns False when the dialog is cancelled, and PEDBeenden then keeps the form open. Only
    ''' after OK are the working paths replaced and the actual save run.
    ''' </summary>
    Public Function savePetriNetzAs(Optional ByVal dirPath As String = Nothing) As Boolean
        SaveFileDialog_PED = New SaveFileDialog
        Dim result As DialogResult

        ' New documents are offered "Neu.ped"; for saved ones the dialog starts at dirPath or at
        ' the working path with its extension swapped to .ped, so "C:\nets\a.pep" is offered as
        ' "C:\nets\a.ped".
        If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            SaveFileDialog_PED.FileName = "Neu.ped"
        Else
            If (dirPath Is Nothing) Then
                Dim alternateActiveDirPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
                alternateActiveDirPath = alternateActiveDirPath.Substring(0, alternateActiveDirPath.LastIndexOf(".")) & ".ped"
                SaveFileDialog_PED.FileName = alternateActiveDirPath
            Else
                SaveFileDialog_PED.FileName = dirPath
            End If
        End If

        With SaveFileDialog_PED
            .Title = "Petri-Netz speichern"
            .Filter = "Petri-Netz (*.ped)|*.ped|Alle Dateien (*.*)|*.*"
            .FilterIndex = 1
            .OverwritePrompt = True
            .ValidateNames = True
        End With

        ' The dialog is owned by the host form, not by this document window.
        result = SaveFileDialog_PED.ShowDialog(main)

        If result = DialogResult.OK Then
            ' The chosen name is cut at its last dot, and all three files hang off that base:
            ' "D:\x\net.ped" yields "D:\x\net.pep", "D:\x\net.peg" and, in saveImplementation,
            ' "D:\x\net.ped".
            Dim propDocumentPath As String = SaveFileDialog_PED.FileName
            propDocumentPath = propDocumentPath.Substring(0, propDocumentPath.LastIndexOf("."))

            Dim pedFilePath As String = SaveFileDialog_PED.FileName
            pedFilePath = pedFilePath.Substring(0, pedFilePath.LastIndexOfAny("\/".ToCharArray()))

            ' The props path is stored with the .pep extension, and saveImplementation later
            ' derives the .peg and .ped names from it again.
            props.setPropertyString("APP_WORKING_PREFERENCES_PATH", propDocumentPath + ".pep")
            props.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", propDocumentPath + ".peg")

            Return saveImplementation()

        Else
            Return False
        End If
    End Function

    '===========================================================================
    '
    ' Implementiert das eigentliche Speichern: Eigenschaften, Zeichnung etc.
    '
    '===========================================================================
    Private Function saveImplementation() As Boolean
        ' Both flags are read before anything changes so the catch block can put them back if any
        ' write fails.
        Dim wasNewFile As Boolean = isNewFile
        Dim wasClean As Boolean = isClean
        Try
            ' Current window, panel and editor settings are copied into the stores first so the
            ' files reflect the layout at the moment of saving.
            writeProperties()

            ' SYSTEM_ keys are runtime state and are kept out of the file. Until setDirty and
            ' setNewFile below add them again, isNewFile reads True and isClean reads False.
            ' After an exception they are set back to their earlier values.
            props.removeAllStartingWith("SYSTEM_")
            ' The file order is props, then geometry, then drawing; if SaveGraphic throws, the
            ' .pep and .peg files are already written and only the in-memory flags are restored.
            props.savePropertiesXML(props.getPropertyString("APP_WORKING_PREFERENCES_PATH"))
            ' The base name is recomputed from the props path, e.g. "D:\x\net.pep" gives
            ' "D:\x\net" for the .peg and .ped files.
            Dim propDocumentPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            propDocumentPath = propDocumentPath.Substring(0, propDocumentPath.LastIndexOf("."))
            GeomProperties.savePropertiesXML(propDocumentPath + ".peg")

            Dim pedFilePath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            pedFilePath = pedFilePath.Substring(0, pedFilePath.LastIndexOfAny("\/".ToCharArray()))

            Editor.SaveGraphic(propDocumentPath + ".ped")

            ' Re-adding both flags marks the document saved and clean; propertyChanged then drops
            ' the trailing "*" from the title and disables Save.
            setDirty(False)
            setNewFile(False)

            Return True
        Catch ex As Exception
            If _debug Then
                Console.Out.WriteLine(ex.ToString)
            End If
            ' setDirty expects "is dirty", so the earlier clean state is passed inverted: wasClean
            ' True becomes setDirty(False), which stores SYSTEM_IS_CLEAN as True again.
            setNewFile(wasNewFile)
            setDirty(Not wasClean)
            ' The box is owned by this form and appends the exception message to a fixed German
            ' text; the method then reports False to its caller.
            MessageBox.Show(Me, "Das Petri-Netz konnte nicht gespeichert werden." + Environment.NewLine + ex.Message, _
                "Petri-Netz speichern", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    '===========================================================================
    '
    ' Update des Fortschrittsbalken, wobei +idx+ die Endzahl der Operation und
    ' +count+ die Schritzahl bedeuten.
    '
    '===========================================================================
    Public Sub pushProgress(Optional ByVal idx As Integer = -1, Optional ByVal count As Integer = -1)
        ' Sets the host progress bar to 100 * idx / count, rounded by CInt to the nearest integer
        ' with ties to even: idx 3 and count 8 give 37.5 and the bar shows 38. Passing -1 for
        ' either argument resets the bar to 0. A count of 0 with any other idx gives a non-finite
        ' Double, which CInt cannot convert.
        If Not mainApp Is Nothing Then
            If idx = -1 OrElse count = -1 Then
                mainApp.progressBar.Value = 0
            Else
                Dim q As Double = (100.0 * idx / count)
                mainApp.progressBar.Value = CInt(q)
            End If
        End If
    End Sub

    '===========================================================================
    '
    ' Kommt beim Laden final zum Einsatz, da alles zum weiteren Ablauf vorgelegt
    ' oder sogar initialisiert ist.
    '
    '===========================================================================
    Public Sub readProperties()
        ' Location and size are applied before the window is maximized, so the stored bounds act
        ' as the restore size. PED_WINDOW_STATE is written by writeProperties but not read here,
        ' so the form always opens maximized.
        Me.Location = geomProps.getPropertyPoint("PED_WINDOW_LOCATION")
        Me.Size = geomProps.getPropertySize("PED_WINDOW_SIZE")
        Me.WindowState = FormWindowState.Maximized

        ' The sidebar and its three sub-controls are sized one by one from geometry keys written
        ' by writeProperties.
        SideBar.Size = geomProps.getPropertySize("PREF_PETRINETZ_SIDEBAR_SIZE")
        SideBar.OverViewControl.Size = geomProps.getPropertySize("PREF_PETRINETZ_SIDEBAR_OVERVIEW_SIZE")
        SideBar.StructureControl.Size = geomProps.getPropertySize("PREF_PETRINETZ_SIDEBAR_STRUCTURE_SIZE")
        SideBar.PropertyControl.Size = geomProps.getPropertySize("PREF_PETRINETZ_SIDEBAR_PROPERTIES_SIZE")
        ' Grid columns 0 and 1 of the structure view take their stored widths in pixels.
        SideBar.StructureControl.grid.Cols(0).Width = geomProps.getPropertyInteger("PREF_PETRINETZ_SIDEBAR_STRUCTURE_ID_WIDTH")
        SideBar.StructureControl.grid.Cols(1).Width = geomProps.getPropertyInteger("PREF_PETRINETZ_SIDEBAR_STRUCTURE_TEXT_WIDTH")

        ' Structure visibility is a preference in props, not geometry, and writeProperties does
        ' not write it back.
        SideBar.StructureControl.Visible = props.getPropertyBoolean("PREF_PETRINETZ_SHOWSTRUCTURE")

        ' The bottom bar and its three log-grid columns (step, id, text) are restored in the same
        ' order in which writeProperties stores them.
        BottomBar.Size = geomProps.getPropertySize("PREF_PETRINETZ_BOTTOMBAR_SIZE")
        BottomBar.LogGrid.Cols(0).Width = geomProps.getPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_STEP_WIDTH")
        BottomBar.LogGrid.Cols(1).Width = geomProps.getPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_ID_WIDTH")
        BottomBar.LogGrid.Cols(2).Width = geomProps.getPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_TEXT_WIDTH")


        LampsPanel.Size = geomProps.getPropertySize("PREF_PETRINETZ_LAMPSPANEL_SIZE")

        ' Simulation settings go straight to the manager and editor, which is why this method can
        ' only run after createAll has created both.
        Manager.MaxMarkenProStelle = props.getPropertyInteger("PREF_PETRINETZ_MAXMARKSPERPLACE")
        Editor.clearSelectionOnRunningMode = props.getPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE")
        Manager.AnimationInterval = props.getPropertyInteger("PREF_PETRINETZ_ANIMATIONINTERVALL")
        Manager.animate = props.getPropertyBoolean("PREF_PETRINETZ_ANIMATESIMULATION")
        Manager.logTrace = props.getPropertyBoolean("PREF_PETRINETZ_LOGTRACE")

        ' The drawing area is pages times pixels per page: 3 horizontal pages of 800 px and 2
        ' vertical pages of 1100 px make the editor 2400 by 2200, and the content panel scrolls
        ' over it.
        With Editor
            ._horizontalPageCount = props.getPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT")
            ._verticalPageCount = props.getPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT")
            ._pixelProPageX = props.getPropertyInteger("PREF_PETRINETZ_PIXELXPERPAGE")
            ._pixelProPageY = props.getPropertyInteger("PREF_PETRINETZ_PIXELYPERPAGE")
            ._maxWidth = ._pixelProPageX * ._horizontalPageCount
            ._maxHeight = ._pixelProPageY * ._verticalPageCount
            Editor.Size = New Size(._maxWidth, ._maxHeight)
        End With


        ' The overview rescales only after the editor has received its new size in the block
        ' above.
        SideBar.OverViewControl.updateScaleFactor()

        With Editor
            ' View flags are set on the editor first, and the menu check marks below are then
            ' copied from the editor, so menu and editor cannot disagree.
            .GridVisible = props.getPropertyBoolean("PREF_PETRINETZ_SHOWGRID")
            .showPageLines = props.getPropertyBoolean("PREF_PETRINETZ_SHOWPAGELINES")
            .showID = props.getPropertyBoolean("PREF_PETRINETZ_SHOWID")
            .showText = props.getPropertyBoolean("PREF_PETRINETZ_SHOWTEXT")

            Editor.C1CommandShowGrid.Checked = .GridVisible
            Editor.C1CommandShowPageBorder.Checked = .showPageLines
            Editor.C1CommandShowID.Checked = .showID
            Editor.C1CommandShowText.Checked = .showText
            Editor.C1CommandShowLamps.Checked = props.getPropertyBoolean("PREF_PETRINETZ_SHOWLAMPS")
        End With

        ' The lamps panel and the ShowLamps check mark both come from PREF_PETRINETZ_SHOWLAMPS and
        ' therefore start out in step.
        LampsPanel.Visible = props.getPropertyBoolean("PREF_PETRINETZ_SHOWLAMPS")
    End Sub

    '===========================================================================
    '
    ' Kommt zum Speichern zum Einsatz
    '
    '===========================================================================
    Public Sub writeProperties()
        ' Counterpart of readProperties that copies the live layout into geomProps and editor and
        ' manager settings into props. It does not write the animate, log-trace or
        ' structure-visibility preferences, so those keys keep whatever value props already holds.
        geomProps.setPropertyPoint("PED_WINDOW_LOCATION", Me.Location)
        geomProps.setPropertySize("PED_WINDOW_SIZE", Me.Size)
        ' The window state is stored as the integer value of FormWindowState even though
        ' readProperties does not read it back.
        geomProps.setPropertyInteger("PED_WINDOW_STATE", CInt(Me.WindowState))

        geomProps.setPropertySize("PREF_PETRINETZ_SIDEBAR_SIZE", SideBar.Size)
        geomProps.setPropertySize("PREF_PETRINETZ_SIDEBAR_OVERVIEW_SIZE", SideBar.OverViewControl.Size)
        geomProps.setPropertySize("PREF_PETRINETZ_SIDEBAR_STRUCTURE_SIZE", SideBar.StructureControl.Size)
        geomProps.setPropertyInteger("PREF_PETRINETZ_SIDEBAR_STRUCTURE_ID_WIDTH", SideBar.StructureControl.grid.Cols(0).Width)
        geomProps.setPropertyInteger("PREF_PETRINETZ_SIDEBAR_STRUCTURE_TEXT_WIDTH", SideBar.StructureControl.grid.Cols(1).Width)

        geomProps.setPropertySize("PREF_PETRINETZ_LAMPSPANEL_SIZE", LampsPanel.Size)

        geomProps.setPropertySize("PREF_PETRINETZ_SIDEBAR_PROPERTIES_SIZE", SideBar.PropertyControl.Size)

        geomProps.setPropertySize("PREF_PETRINETZ_BOTTOMBAR_SIZE", BottomBar.Size)
        geomProps.setPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_STEP_WIDTH", BottomBar.LogGrid.Cols(0).Width)
        geomProps.setPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_ID_WIDTH", BottomBar.LogGrid.Cols(1).Width)
        geomProps.setPropertyInteger("PREF_PETRINETZ_BOTTOMBAR_TEXT_WIDTH", BottomBar.LogGrid.Cols(2).Width)

        ' Only the stores in memory change here; the callers write the files afterwards.
        props.setPropertyInteger("PREF_PETRINETZ_MAXMARKSPERPLACE", Manager.MaxMarkenProStelle)
        props.setPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE", Editor.clearSelectionOnRunningMode)
        props.setPropertyInteger("PREF_PETRINETZ_ANIMATIONINTERVALL", Manager.AnimationInterval)

        ' Page count and pixels per page are stored, not the derived maximum size, which
        ' readProperties multiplies out again.
        With Editor
            props.setPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT", ._horizontalPageCount)
            props.setPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT", ._verticalPageCount)
            props.setPropertyInteger("PREF_PETRINETZ_PIXELXPERPAGE", ._pixelProPageX)
            props.setPropertyInteger("PREF_PETRINETZ_PIXELYPERPAGE", ._pixelProPageY)
            props.setPropertyBoolean("PREF_PETRINETZ_SHOWGRID", Editor.GridVisible)
            props.setPropertyBoolean("PREF_PETRINETZ_SHOWPAGELINES", Editor.showPageLines)
            props.setPropertyBoolean("PREF_PETRINETZ_SHOWID", Editor.showID)
            props.setPropertyBoolean("PREF_PETRINETZ_SHOWTEXT", Editor.showText)
        End With
        ' Lamp visibility is taken from the panel itself, so hiding the panel by any route ends up
        ' in the preference.
        props.setPropertyBoolean("PREF_PETRINETZ_SHOWLAMPS", LampsPanel.Visible)


    End Sub

    ''' <summary>
    ''' Defaults from DefaultValues back both stores so readProperties finds a value for every key.
    ''' The new document is then flagged new and unclean, which gives the title "Neues Petri-Netz*".
    ''' Controls are built, the editor and manager created and wired, readProperties applied, and
    ''' finally the speech-recognizer command is hidden when SREnabled is False.
    ''' </summary>
    Public Sub createAll()
        Dim mgr As New DefaultValues
        props.DefaultProperties = mgr.writeDefaultPEDValues()
        props.addPropertiesManagerListener(Me)

        geomProps.DefaultProperties = mgr.writeDefaultPEDGeomPrefValues()
        geomProps.addPropertiesManagerListener(Me)

        setNewFile()    'new file
        setDirty()      'this is a new and unsaved file, so it isn't clean

        ' Layout is suspended while controls are docked so docking is worked out once, in
        ' ResumeLayout at the end.
        SuspendLayout()

        ' Controls added earlier are docked later: the fill panel added first takes whatever the
        ' right-docked sidebar and splitter leave, and inside it the content panel gets what
        ' remains after the top and bottom parts.
        _centerPanel.Size = New Size(100, 100)
        _centerPanel.Dock = DockStyle.Fill
        Controls.Add(_centerPanel)
        _centerPanel.Parent = Me

        ContentPanel.AutoScroll = True
        ContentPanel.Dock = DockStyle.Fill
        _centerPanel.Controls.Add(ContentPanel)
        ContentPanel.Parent = _centerPanel


        ' Added before the lamps panel, this splitter ends up just below it and resizes it.
        _splitterTop.Dock = DockStyle.Top
        _centerPanel.Controls.Add(_splitterTop)
        _splitterTop.Parent = _centerPanel


        'workbench
        workbench.AutoScroll = True
        workbench.Dock = DockStyle.Top
        workbench.PEDClient = Me
        workbench.createAll()
        _centerPanel.Controls.Add(workbench)
        workbench.Parent = _centerPanel

        ' Added before the bottom bar, so it sits just above that bar and resizes it.
        _splitterBottom.Dock = DockStyle.Bottom
        _centerPanel.Controls.Add(_splitterBottom)
        _splitterBottom.Parent = _centerPanel

        _bottomBar.Dock = DockStyle.Bottom
        _bottomBar.PEDClient = Me
        _centerPanel.Controls.Add(_bottomBar)
        _bottomBar.Parent = _centerPanel


        ' Added before the sidebar, so it sits on the sidebar's left edge and resizes its width.
        _splitterRight.Dock = DockStyle.Right
        Controls.Add(_splitterRight)
        _splitterRight.Parent = Me

        _sideBar.Dock = DockStyle.Right
        _sideBar.PEDClient = Me
        Controls.Add(_sideBar)
        _sideBar.Parent = Me


        '_Editor is located at contentPanel
        _editor = New PEDGraphicEditorControl
        ' The editor is not docked: it sits at the origin of the scrolling content panel with an
        ' explicit size. Here it takes its own initial _maxWidth and _maxHeight because
        ' readProperties has not run yet.
        _editor.Dock = DockStyle.None
        _editor.Location = New Point(0, 0)
        _editor.Size = New Size(Editor._maxWidth, Editor._maxHeight)
        _editor.pedClient = Me
        ' The editor receives the form's clipboard list, which the Bearbeiten wrappers rely on.
        _editor.ClipboardList = ClipboardList
        ContentPanel.Controls.Add(_editor)
        _editor.Parent = ContentPanel

        'now add manager
        _manager = New PEDManager
        ' The manager gets its editor and client before editor.createAll runs, so the editor's
        ' operators can reach the manager while it builds itself.
        _manager.Editor = _editor
        _manager.PEDClient = Me
        _editor.createAll() 'operator knows who manager is

        ' Sidebar and bottom bar are built only now, once the editor and manager they refer to
        ' exist.
        _sideBar.createAll()
        _bottomBar.createAll()

        ' Stored settings are applied after every control exists, since readProperties touches all
        ' of them.
        readProperties()
        Me.ResumeLayout(True)

        ' This dereferences mainApp, so createAll fails when no host form is assigned.
        If Not SREnabled Then
            mainApp.C1Command_PetriNetz_Spracherkenner.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Beim Beenden des PED soll gefragt werden, ob die Datei gespeichert werden soll oder nicht.
    ''' Antwortet der Benutzer mit "Abbrechen" so kann das Programm auch nicht beendet werden.
    ''' </summary>
    ''' <remarks>Je nach Antwort wird auch gespeichert...</remarks>
    Public Function PEDBeenden(Optional ByVal forceQuit As Boolean = False) As Boolean
        ' A running, stepping or paused simulation is stopped first, so the mode is back to
        ' Auswahl before any save or close. When the document is new or dirty, forceQuit skips the
        ' prompt: an existing file gets only its settings written, the form is removed from the
        ' host list and True is returned. Otherwise Yes saves, No discards, and Cancel or a failed
        ' save returns False so the close is cancelled.
        If (Editor.pedMode = PEDMode.Schritt Or Editor.pedMode = PEDMode.Play) OrElse (Editor.pedMode = PEDMode.Pause) Then
            ModeStop()
        End If
        If (props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") OrElse Not props.getPropertyBoolean("SYSTEM_IS_CLEAN")) Then
            Dim result As DialogResult
            If forceQuit Then
                ' On a forced quit the drawing is not saved; an existing file only gets its .peg
                ' and .pep settings written.
                If Not props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
                    writeProperties()
                    geomProps.removeAllStartingWith("SYSTEM_")
                    Dim propDocumentPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
                    ' The working path is cut at its last dot, e.g. "C:\nets\a.pep" gives
                    ' "C:\nets\a", and both settings files are named from that base.
                    propDocumentPath = propDocumentPath.Substring(0, propDocumentPath.LastIndexOf("."))
                    geomProps.savePropertiesXML(propDocumentPath + ".peg")
                    props.savePropertiesXML(propDocumentPath + ".pep")
                End If
                ' Returns early here, so the settings save at the end of the method does not run a
                ' second time on this path.
                main.petrinetze.Remove(Me)
                Return True
            Else
                'mehr außer aus Versehen draufklicken ...
                result = MessageBox.Show( _
                Me.Text.TrimEnd("*"c) + " speichern?", _
                "Petri-Netz speichern", _
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button1, _
                MessageBoxOptions.DefaultDesktopOnly)
            End If
            ' result holds the answer from the box above, whose question is the title with its
            ' trailing "*" dirty markers removed, e.g. "Petri-Netz - Ampel*" becomes "Petri-Netz -
            ' Ampel speichern?".
            Select Case result
                Case DialogResult.Yes
                    ' A new document goes straight to the save-as dialog; cancelling that dialog
                    ' or failing the save returns False and keeps the form open.
                    If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
                        If Not savePetriNetzAs() Then
                            Return False
                        End If
                    Else
                        If Not savePetriNetz() Then
                            Return False
                        End If
                    End If
                ' No discards the drawing changes but falls through, so an existing file still
                ' gets its settings written below.
                Case DialogResult.No

                ' Cancel, and any other answer, aborts the close.
                Case Else
                    Return False
            End Select
        End If
        ' For a document that has a file, layout and preferences are written back on every
        ' successful exit, even after No; a new document that was never saved has no paths, so
        ' nothing is written for it.
        If Not props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            writeProperties()
            geomProps.removeAllStartingWith("SYSTEM_")
            Dim propDocumentPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            propDocumentPath = propDocumentPath.Substring(0, propDocumentPath.LastIndexOf("."))

            geomProps.savePropertiesXML(propDocumentPath + ".peg")
            props.savePropertiesXML(propDocumentPath + ".pep")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs only after a close has gone through and takes this document out of the host's list of
    ''' open nets.
    ''' </summary>
    Private Sub PEDForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        main.petrinetze.Remove(Me)
    End Sub


#End Region

#Region " events "

    ''' <summary>
    ''' Any close request goes through PEDBeenden; a cancelled prompt or failed save sets Cancel and
    ''' the form stays open.
    ''' </summary>
    Private Sub PEDForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not PEDBeenden() Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region " doch wieder "
    ''' <summary>
    ''' Calls the deactivation handler with Nothing as event args, which takes its branch that
    ''' disables every Petri-net command but leaves the menu and toolbar visible.
    ''' </summary>
    Public Sub switchOff()
        PEDForm_Deactivate(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Re-runs the activation handler so the host's menus once more reflect this document's mode
    ''' and save state.
    ''' </summary>
    Public Sub switchOn()
        PEDForm_Activated(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Copies this document's state into the host form: file commands are enabled, with Save only
    ''' while there are unsaved changes, and the Regelungstechnik menu gives way to the Petri-net
    ''' menu and toolbar. The branches below set each tool and run command according to the editor's
    ''' current mode.
    ''' </summary>
    Private Sub PEDForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'was eingeblendet wird
        main.C1Command_Datei_Schließen.Enabled = True
        main.C1Command_Datei_Speichern.Enabled = Not isClean
        main.C1Command_Datei_SpeichernUnter.Enabled = True
        main.C1Command_Datei_Einstellungen.Enabled = True
        main.C1Command_Datei_Druckvorschau.Enabled = True
        main.C1Command_Datei_Drucken.Enabled = True

        main.C1CommandMenu_Regelungstechnik.Visible = False
        main.C1CommandMenu_PetriNetz.Visible = True
        main.ToolBar_PetriNetz.Visible = True

        ' In each of the seven editing modes every tool and run command is enabled, only the
        ' matching tool is checked, and the Play button is reset to image 21 with the text "Play".
        If Editor.pedMode = PEDMode.Auswahl Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = True
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Stellen Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = True
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Transitionen Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = True
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Spracherkenner Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = True
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Verbindungen Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = True
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.PositiveKLinie Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = True
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.NegativeKLinie Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = True
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Beschriftung Then
            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = True
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False

            'wenn im PAUSE/PLAY modus, ist das menues vom editor schon aktualisiert
            'im SCHRITT modus sind vom editor alle menueeintraege disabled (siehe PED..ModeSchritt())
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Schritt Then
            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False
            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = True
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False
        ElseIf Editor.pedMode = PEDMode.Pause Then
            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False
            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"
        ElseIf Editor.pedMode = PEDMode.Play Then
            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False
            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False
            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False
            main.C1Command_PetriNetz_Schritt.Enabled = False
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True
            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False
            main.C1Command_PetriNetz_Play.ImageIndex = 30
            main.C1Command_PetriNetz_Play.Text = "Pause"
        Else
            'tut mir leid, kann ich net kennen
        End If
        ' After the mode-specific states, the edit operators are refreshed and all five toolbars
        ' are redrawn so the new enabled and checked states appear.
        updateBearbeitungsOperatoren()

        main.ToolBar_Bearbeiten.Refresh()
        main.ToolBar_Datei.Refresh()
        main.ToolBar_PetriNetz.Refresh()
        main.ToolBar_Regelungstechnik.Refresh()
        main.ToolBar_Hilfe.Refresh()
    End Sub

    ''' <summary>
    ''' File and edit commands are disabled whenever this form loses focus. With real event args the
    ''' Petri-net menu and toolbar are hidden; with Nothing, as passed by switchOff and the
    ''' Bearbeiten wrappers, they stay visible but every Petri-net command is disabled until the
    ''' activation handler re-enables them.
    ''' </summary>
    Private Sub PEDForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        'was ausgeblendet wird

        main.C1Command_Datei_Schließen.Enabled = False
        main.C1Command_Datei_Speichern.Enabled = False
        main.C1Command_Datei_SpeichernUnter.Enabled = False
        main.C1Command_Datei_Einstellungen.Enabled = False
        main.C1Command_Datei_Druckvorschau.Enabled = False
        main.C1Command_Datei_Drucken.Enabled = False

        main.C1CommandMenu_Regelungstechnik.Visible = False

        ' Edit commands are switched off here; the activation handler later calls
        ' updateBearbeitungsOperatoren.
        main.C1Command_Bearbeiten_Ausschneiden.Enabled = False
        main.C1Command_Bearbeiten_Einfügen.Enabled = False
        main.C1Command_Bearbeiten_Kopieren.Enabled = False
        main.C1Command_Bearbeiten_Löschen.Enabled = False

        If Not e Is Nothing Then
            main.C1CommandMenu_PetriNetz.Visible = False
            main.ToolBar_PetriNetz.Visible = False
        Else
            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False
            main.C1Command_PetriNetz_Schritt.Enabled = False
            main.C1Command_PetriNetz_Play.Enabled = False
            main.C1Command_PetriNetz_Stop.Enabled = False
        End If


        ' Toolbars are redrawn so the disabled or hidden state shows at once.
        main.ToolBar_Bearbeiten.Refresh()
        main.ToolBar_Datei.Refresh()
        main.ToolBar_PetriNetz.Refresh()
        main.ToolBar_Regelungstechnik.Refresh()
        main.ToolBar_Hilfe.Refresh()

    End Sub


    ''' <summary>
    ''' The argument means "has unsaved changes" and is stored inverted: setDirty() stores
    ''' SYSTEM_IS_CLEAN as False, and setDirty(False) stores it as True.
    ''' </summary>
    Public Sub setDirty(Optional ByVal isIt As Boolean = True)
        props.setPropertyBoolean("SYSTEM_IS_CLEAN", Not isIt)
    End Sub

    ''' <summary>
    ''' setNewFile() marks the document as never saved, which makes savePetriNetz and PEDBeenden go
    ''' through the save-as dialog.
    ''' </summary>
    Public Sub setNewFile(Optional ByVal isIt As Boolean = True)
        props.setPropertyBoolean("SYSTEM_IS_NEW_FILE", isIt)
    End Sub


    ''' <summary>
    ''' Four titles are possible: "Neues Petri-Netz" or "Petri-Netz - &lt;name&gt;", each with a
    ''' trailing "*" while dirty, and Save is enabled exactly when the "*" is shown. A saved net
    ''' named "Ampel" with changes reads "Petri-Netz - Ampel*".
    ''' </summary>
    Public Sub setPEDTitle()
        If props.getPropertyBoolean("SYSTEM_IS_NEW_FILE") Then
            If props.getPropertyBoolean("SYSTEM_IS_CLEAN") Then
                Me.Text = "Neues Petri-Netz"
                main.C1Command_Datei_Speichern.Enabled = False
            Else
                Me.Text = "Neues Petri-Netz*"
                main.C1Command_Datei_Speichern.Enabled = True
            End If
        Else
            ' Prefixing "" turns a Nothing value into an empty string, and a blank or
            ' whitespace-only name shows as "Neu".
            Dim t As String = "" + props.getPropertyString("PREF_PETRINETZ_BEZEICHNUNG")
            If t.Trim().Length = 0 Then
                t = "Neu"
            End If
            If props.getPropertyBoolean("SYSTEM_IS_CLEAN") Then
                Me.Text = "Petri-Netz - " + t
                main.C1Command_Datei_Speichern.Enabled = False
            Else
                Me.Text = "Petri-Netz - " + t + "*"
                main.C1Command_Datei_Speichern.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only events from props count, and only its two SYSTEM_ keys retitle the window; geometry
    ''' events and other keys change nothing here.
    ''' </summary>
    Public Sub propertyChanged(ByVal e As PropertiesManagerEvent) Implements PropertiesManagerListener.propertyChanged
        If Not e.source Is props Then
            Return
        End If
        If e.key.Equals("SYSTEM_IS_CLEAN") Then
            setPEDTitle()
        ElseIf e.key.Equals("SYSTEM_IS_NEW_FILE") Then
            setPEDTitle()
        End If
    End Sub
#End Region

#Region " concrete bearbeiten handlers "

    ''' <summary>
    ''' The edit wrappers act only in Auswahl mode. Each one switches the host commands off, runs
    ''' the editor operation and switches them on again, so the activation handler rebuilds the
    ''' command states after the selection has changed.
    ''' </summary>
    Public Sub BearbeitenAusschneiden()
        If Editor.pedMode <> PEDMode.Auswahl Then Return
        PEDForm_Deactivate(Me, Nothing)
        Editor.BearbeitenAusschneiden()
        PEDForm_Activated(Me, Nothing)
    End Sub


    ''' <summary>
    ''' Copy follows the same disable, run and re-enable sequence, so the Paste command is
    ''' re-evaluated once the copy has finished.
    ''' </summary>
    Public Sub BearbeitenKopieren()
        If Editor.pedMode <> PEDMode.Auswahl Then Return

        PEDForm_Deactivate(Me, Nothing)

        Editor.BearbeitenKopieren()

        PEDForm_Activated(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Paste follows the same sequence, and updateBearbeitungsOperatoren runs afterwards through
    ''' the activation handler.
    ''' </summary>
    Public Sub BearbeitenEinfügen()
        If Editor.pedMode <> PEDMode.Auswahl Then Return

        PEDForm_Deactivate(Me, Nothing)

        Editor.BearbeitenEinfügen()

        PEDForm_Activated(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Delete uses the same sequence and is ignored outside Auswahl mode.
    ''' </summary>
    Public Sub BearbeitenLöschen()
        If Editor.pedMode <> PEDMode.Auswahl Then Return
        PEDForm_Deactivate(Me, Nothing)

        Editor.BearbeitenLöschen()

        PEDForm_Activated(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Select-all uses the same sequence, so the cut, copy and delete commands can reflect the new
    ''' selection.
    ''' </summary>
    Public Sub BearbeitenSelectAll()
        If Editor.pedMode <> PEDMode.Auswahl Then Return
        PEDForm_Deactivate(Me, Nothing)

        Editor.BearbeitenSelectAll()

        PEDForm_Activated(Me, Nothing)
    End Sub

#End Region

#Region " concrete datei handlers "


    ''' <summary>
    ''' Page margins come from preferences. The editor's renderer takes a landscape flag first,
    ''' which is the inverse of PREF_PETRINETZ_PORTRAIT: portrait True passes False. The document is
    ''' shown in a modal preview form that is disposed afterwards.
    ''' </summary>
    Public Sub DruckVorschau()
        Dim Margin_T As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_TOP")
        Dim Margin_B As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_BOTTOM")
        Dim Margin_L As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_LEFT")
        Dim Margin_R As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_RIGHT")
        Dim doc As C1PrintDocument
        If props.getPropertyBoolean("PREF_PETRINETZ_PORTRAIT") Then
            doc = Editor.documentRenderer(False, Margin_T, Margin_B, Margin_L, Margin_R)
        Else
            doc = Editor.documentRenderer(True, Margin_T, Margin_B, Margin_L, Margin_R)
        End If

        ' The preview form is built first and then receives the rendered document, the preference
        ' store and the editor before it is shown modally.
        Dim f As New PEDDruckVorschauForm
        f.createAll()

        f.document = doc
        f.Properties = Properties
        f.Client = Editor

        f.ShowDialog(Me)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The settings dialog gets this form as its client before it builds itself, and it is shown
    ''' modally over the document.
    ''' </summary>
    Public Sub EinstellungenDialog()
        Dim f As New PEDEinstellungenForm
        f.PEDClient = Me
        f.createAll()
        f.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' Renders exactly like DruckVorschau but prints through the preview form's print control
    ''' without ever showing that form, then disposes it.
    ''' </summary>
    Public Sub Drucken()
        Dim Margin_T As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_TOP")
        Dim Margin_B As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_BOTTOM")
        Dim Margin_L As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_LEFT")
        Dim Margin_R As Integer = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_RIGHT")
        Dim doc As C1PrintDocument
        If props.getPropertyBoolean("PREF_PETRINETZ_PORTRAIT") Then
            doc = Editor.documentRenderer(False, Margin_T, Margin_B, Margin_L, Margin_R)
        Else
            doc = Editor.documentRenderer(True, Margin_T, Margin_B, Margin_L, Margin_R)
        End If

        Dim f As New PEDDruckVorschauForm
        f.createAll()

        f.document = doc
        f.Properties = Properties
        f.Client = Editor

        'mitdruckt
        f.C1PrintPreview1.Print()
        f.Dispose()
    End Sub
#End Region

#Region " concrete petri-netz handlers "

#Region " mode "


    ''' <summary>
    ''' Switches only when the mode actually changes and updates check marks alone, not Enabled
    ''' states, so it assumes the tools are already enabled as they are in editing modes.
    ''' </summary>
    Public Sub ModeAuswahl()

        If Not (Editor.pedMode = PEDMode.Auswahl) Then

            Editor.pedMode = PEDMode.Auswahl

            main.C1Command_PetriNetz_Auswahl.Checked = True
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Same check-mark-only switch for placing Stellen; nothing happens when the mode is already
    ''' active.
    ''' </summary>
    Public Sub ModeStellen()
        If Not (Editor.pedMode = PEDMode.Stellen) Then

            Editor.pedMode = PEDMode.Stellen

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = True
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Same switch for the Transitionen tool.
    ''' </summary>
    Public Sub ModeTransitionen()

        If Not (Editor.pedMode = PEDMode.Transitionen) Then

            Editor.pedMode = PEDMode.Transitionen

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = True
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Same switch for the Spracherkenner tool.
    ''' </summary>
    Public Sub ModeSpracherkenner()
        If Not (Editor.pedMode = PEDMode.Spracherkenner) Then

            Editor.pedMode = PEDMode.Spracherkenner

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = True
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If


    End Sub


    ''' <summary>
    ''' Same switch for drawing Verbindungen.
    ''' </summary>
    Public Sub ModeVerbindungen()
        If Not (Editor.pedMode = PEDMode.Verbindungen) Then
            Editor.pedMode = PEDMode.Verbindungen

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = True
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Same switch for positive communication lines.
    ''' </summary>
    Public Sub ModePositiveKommunikationslinien()
        If Not (Editor.pedMode = PEDMode.PositiveKLinie) Then
            Editor.pedMode = PEDMode.PositiveKLinie

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = True
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Same switch for negative communication lines.
    ''' </summary>
    Public Sub ModeNegativeKommunikationslinien()
        If Not (Editor.pedMode = PEDMode.NegativeKLinie) Then
            Editor.pedMode = PEDMode.NegativeKLinie

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = True
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Same switch for the Beschriftung tool.
    ''' </summary>
    Public Sub ModeBeschriftung()
        If Not (Editor.pedMode = PEDMode.Beschriftung) Then
            Editor.pedMode = PEDMode.Beschriftung

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = True

            main.ToolBar_PetriNetz.Refresh()
        End If

    End Sub

#End Region

#Region " animation "


    ''' <summary>
    ''' The first call from an editing mode remembers grid visibility, enters step mode, disables
    ''' the editing tools, hides the grid and initializes the manager with doInit. Each later call
    ''' while already in step mode fires one step with doFire. Entering from Play or Pause keeps the
    ''' earlier saved grid value, because the grid is already hidden there.
    ''' </summary>
    Public Sub ModeSchritt()
        If Not (Editor.pedMode = PEDMode.Schritt) Then

            If (Not (Editor.pedMode = PEDMode.Play) AndAlso Not (Editor.pedMode = PEDMode.Pause) AndAlso Not (Editor.pedMode = PEDMode.Schritt)) Then
                _savedGridVisible = Editor.GridVisible
            End If

            Editor.pedMode = PEDMode.Schritt
            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False

            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True

            main.C1Command_PetriNetz_Schritt.Checked = True
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False


            Editor.GridVisible = False ' (nur) falls durch Toolbar vorher deaktiviert (muß aber gleich bleiben mit Menü)

            If Not Manager Is Nothing Then
                Manager.doInit()
            End If
        Else
            If Not Manager Is Nothing Then
                Manager.doFire()
            End If
        End If
        main.ToolBar_PetriNetz.Refresh()
    End Sub

    ''' <summary>
    ''' Entering from any mode except Play remembers grid visibility (editing modes only), switches
    ''' to Play, disables Step, turns the button into "Pause" and starts the animation. A second
    ''' call while playing goes to Pause and pauses the animation, and a call from Pause starts it
    ''' again, so the sequence Auswahl, Play, Pause, Play alternates on one button.
    ''' </summary>
    Public Sub ModePlay()
        If Not (Editor.pedMode = PEDMode.Play) Then

            If (Not (Editor.pedMode = PEDMode.Play) AndAlso (Not (Editor.pedMode = PEDMode.Pause)) AndAlso Not (Editor.pedMode = PEDMode.Schritt)) Then
                _savedGridVisible = Editor.GridVisible
            End If

            Editor.pedMode = PEDMode.Play

            main.C1Command_PetriNetz_Auswahl.Enabled = False
            main.C1Command_PetriNetz_Stellen.Enabled = False
            main.C1Command_PetriNetz_Transitionen.Enabled = False
            main.C1Command_PetriNetz_Spracherkenner.Enabled = False
            main.C1Command_PetriNetz_Verbindungen.Enabled = False
            main.C1Command_PetriNetz_Positiv.Enabled = False
            main.C1Command_PetriNetz_Negativ.Enabled = False
            main.C1Command_PetriNetz_Beschriftung.Enabled = False

            main.C1Command_PetriNetz_Auswahl.Checked = False
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.C1Command_PetriNetz_Schritt.Enabled = False
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = True


            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False
            main.C1Command_PetriNetz_Play.ImageIndex = 30
            main.C1Command_PetriNetz_Play.Text = "Pause"

            Editor.GridVisible = False

            If Not Manager Is Nothing Then
                Manager.StartAnimation()
            End If
        ElseIf Not (Editor.pedMode = PEDMode.Pause) Then
            ' Reached only when the current mode is Play; in the Pause state the first branch has
            ' already handled the call.
            If (Editor.pedMode = PEDMode.Play) Then
                'also vom play in den pause-modus
                Editor.pedMode = PEDMode.Pause

                main.C1Command_PetriNetz_Auswahl.Enabled = False
                main.C1Command_PetriNetz_Stellen.Enabled = False
                main.C1Command_PetriNetz_Transitionen.Enabled = False
                main.C1Command_PetriNetz_Spracherkenner.Enabled = False
                main.C1Command_PetriNetz_Verbindungen.Enabled = False
                main.C1Command_PetriNetz_Positiv.Enabled = False
                main.C1Command_PetriNetz_Negativ.Enabled = False
                main.C1Command_PetriNetz_Beschriftung.Enabled = False

                main.C1Command_PetriNetz_Auswahl.Checked = False
                main.C1Command_PetriNetz_Stellen.Checked = False
                main.C1Command_PetriNetz_Transitionen.Checked = False
                main.C1Command_PetriNetz_Spracherkenner.Checked = False
                main.C1Command_PetriNetz_Verbindungen.Checked = False
                main.C1Command_PetriNetz_Positiv.Checked = False
                main.C1Command_PetriNetz_Negativ.Checked = False
                main.C1Command_PetriNetz_Beschriftung.Checked = False

                main.C1Command_PetriNetz_Schritt.Enabled = True
                main.C1Command_PetriNetz_Play.Enabled = True
                main.C1Command_PetriNetz_Stop.Enabled = True


                main.C1Command_PetriNetz_Schritt.Checked = False
                main.C1Command_PetriNetz_Play.Checked = False
                main.C1Command_PetriNetz_Stop.Checked = False
                main.C1Command_PetriNetz_Play.ImageIndex = 21
                main.C1Command_PetriNetz_Play.Text = "Play"

                Editor.GridVisible = False

                If Not Manager Is Nothing Then
                    Manager.PauseAnimation()
                End If
            End If
        End If
        main.ToolBar_PetriNetz.Refresh()
    End Sub

    ''' <summary>
    ''' Leaves any mode other than Auswahl, including an editing tool, and returns to Auswahl. It
    ''' re-enables all tools, disables Stop, restores the grid value saved at run start, stops the
    ''' animation and clears the bottom-bar log and the lamps. Calling it in Auswahl does nothing.
    ''' </summary>
    Public Sub ModeStop()
        If Not (Editor.pedMode = PEDMode.Auswahl) Then

            Editor.pedMode = PEDMode.Auswahl

            main.C1Command_PetriNetz_Auswahl.Enabled = True
            main.C1Command_PetriNetz_Stellen.Enabled = True
            main.C1Command_PetriNetz_Transitionen.Enabled = True
            main.C1Command_PetriNetz_Spracherkenner.Enabled = True
            main.C1Command_PetriNetz_Verbindungen.Enabled = True
            main.C1Command_PetriNetz_Positiv.Enabled = True
            main.C1Command_PetriNetz_Negativ.Enabled = True
            main.C1Command_PetriNetz_Beschriftung.Enabled = True

            main.C1Command_PetriNetz_Auswahl.Checked = True
            main.C1Command_PetriNetz_Stellen.Checked = False
            main.C1Command_PetriNetz_Transitionen.Checked = False
            main.C1Command_PetriNetz_Spracherkenner.Checked = False
            main.C1Command_PetriNetz_Verbindungen.Checked = False
            main.C1Command_PetriNetz_Positiv.Checked = False
            main.C1Command_PetriNetz_Negativ.Checked = False
            main.C1Command_PetriNetz_Beschriftung.Checked = False

            main.C1Command_PetriNetz_Schritt.Enabled = True
            main.C1Command_PetriNetz_Play.Enabled = True
            main.C1Command_PetriNetz_Stop.Enabled = False


            main.C1Command_PetriNetz_Schritt.Checked = False
            main.C1Command_PetriNetz_Play.Checked = False
            main.C1Command_PetriNetz_Stop.Checked = False
            main.C1Command_PetriNetz_Play.ImageIndex = 21
            main.C1Command_PetriNetz_Play.Text = "Play"

            Editor.GridVisible = _savedGridVisible ' (nur) falls durch Toolbar vorher deaktiviert (muß aber gleich bleiben mit Menü)

            If Not Manager Is Nothing Then
                Manager.StopAnimation()
            End If

            If Not BottomBar Is Nothing Then
                BottomBar.reset()
            End If

            If Not LampsPanel Is Nothing Then
                LampsPanel.resetPanel()
            End If

            main.ToolBar_PetriNetz.Refresh()

        End If

    End Sub
#End Region

#End Region

#Region " cin "

    ''' <summary>
    ''' Shows the given component in the sidebar's property control; Nothing is ignored, and no
    ''' separate dialog opens.
    ''' </summary>
    Public Sub EigenschaftenDialog(Optional ByVal gc As GraphicComponent = Nothing)
        If gc Is Nothing Then
            Return
        End If

        SideBar.PropertyControl.GraphicComponent = gc
    End Sub



    ''' <summary>
    ''' Renders the editor's full area into a 32-bit ARGB bitmap of the editor's size through
    ''' SnapShot and saves it to fname in the given format; Using disposes both the graphics and the
    ''' bitmap even if saving throws.
    ''' </summary>
    Public Sub saveGraphicImplementation(ByVal fname As String, ByVal iformat As System.Drawing.Imaging.ImageFormat)
        Using img As Image = New Bitmap(Editor.Width, Editor.Height, Imaging.PixelFormat.Format32bppArgb), _
              dc As Graphics = Graphics.FromImage(img)
            Dim pRect As New Rectangle(0, 0, Editor.Width, Editor.Height)
            Dim pe As New PaintEventArgs(dc, pRect)

            Editor.SnapShot(pe)

            img.Save(fname, iformat)
        End Using
    End Sub

    ''' <summary>
    ''' The last chosen format index and directory are kept in preferences and preselected next
    ''' time. The suggested name is the working path with its extension replaced by .png, e.g.
    ''' "C:\nets\a.pep" becomes "C:\nets\a.png"; without a working path it is "Neu.png", and a path
    ''' without a dot just gets ".png" appended.
    ''' </summary>
    Public Sub GrafikSpeichern(Optional ByVal dirPath As String = Nothing)
        SaveFileDialog_PED = New SaveFileDialog
        Dim result As DialogResult

        With SaveFileDialog_PED
            .Title = "Grafik speichern"
            .DefaultExt = "png"
            .AddExtension = True
            .Filter = "Windows Bitmap (*.bmp)|*.bmp|Extended Metafile (*.emf)|*.emf|Exchangeable Image File (*.exif)|*.exif|Graphics Interchange Format (*.gif)|*.gif|Joint Photographic Experts Group (*.jpg)|*.jpg|Speicherabbild (*.raw)|*.raw|Portable Network Graphics (*.png)|*.png|Tag Image File Format (*.tiff)|*.tiff|Windows Metafile (*.wmf)|*.wmf|Alle Dateien (*.*)|*.*"
            .FilterIndex = props.getPropertyInteger("PREF_PETRINETZ_GRAPHICFORMAT")
            .InitialDirectory = props.getPropertyString("PREF_PETRINETZ_WORKING_GRAPHIC_PATH")
            .OverwritePrompt = True
            .ValidateNames = True
        End With

        If dirPath Is Nothing Then
            Dim alternateActiveDirPath As String = props.getPropertyString("APP_WORKING_PREFERENCES_PATH")

            If alternateActiveDirPath Is Nothing Then
                alternateActiveDirPath = "Neu.png"
            End If

            If alternateActiveDirPath.LastIndexOf(".") >= 0 Then
                alternateActiveDirPath = alternateActiveDirPath.Substring(0, alternateActiveDirPath.LastIndexOf(".")) + ".png"
            Else
                alternateActiveDirPath += ".png"
            End If

            SaveFileDialog_PED.FileName = alternateActiveDirPath
        Else
            SaveFileDialog_PED.FileName = dirPath
        End If

        result = SaveFileDialog_PED.ShowDialog(main)

        If result = DialogResult.OK Then
            ' The chosen name is cut at its last dot and the extension is re-added from the
            ' selected filter, so "x.png" saved with the bmp filter is written as "x.bmp" in BMP
            ' format.
            Dim propDocumentPath As String = SaveFileDialog_PED.FileName
            propDocumentPath = propDocumentPath.Substring(0, propDocumentPath.LastIndexOf("."))
            Dim pedPropPath As String = SaveFileDialog_PED.FileName

            pedPropPath = pedPropPath.Substring(0, pedPropPath.LastIndexOfAny("\/".ToCharArray()))
            props.setPropertyString("PREF_PETRINETZ_WORKING_GRAPHIC_PATH", pedPropPath)

            ' FilterIndex is 1-based and follows the Filter string: 1 is bmp, 5 jpg, 7 png, 9 wmf,
            ' and 10 ("Alle Dateien") falls to the PNG default below.
            Dim selectedFormat As Integer = SaveFileDialog_PED.FilterIndex
            'defaulting PNG...
            props.setPropertyInteger("PREF_PETRINETZ_GRAPHICFORMAT", selectedFormat)
            Dim iformat As System.Drawing.Imaging.ImageFormat
            Dim iext As String = ".png"

            Select Case selectedFormat
                Case 1
                    iformat = System.Drawing.Imaging.ImageFormat.Bmp
                    iext = ".bmp"
                Case 2
                    iformat = System.Drawing.Imaging.ImageFormat.Emf
                    iext = ".emf"
                Case 3
                    iformat = System.Drawing.Imaging.ImageFormat.Exif
                    iext = ".exif"
                Case 4
                    iformat = System.Drawing.Imaging.ImageFormat.Gif
                    iext = ".gif"
                Case 5
                    iformat = System.Drawing.Imaging.ImageFormat.Jpeg
                    iext = ".jpg"
                Case 6
                    iformat = System.Drawing.Imaging.ImageFormat.MemoryBmp
                    iext = ".raw"
                Case 7
                    iformat = System.Drawing.Imaging.ImageFormat.Png
                    iext = ".png"
                Case 8
                    iformat = System.Drawing.Imaging.ImageFormat.Tiff
                    iext = ".tiff"
                Case 9
                    iformat = System.Drawing.Imaging.ImageFormat.Wmf
                    iext = ".wmf"
                Case Else
                    iformat = System.Drawing.Imaging.ImageFormat.Png
                    iext = ".png"
            End Select


            saveGraphicImplementation(propDocumentPath + iext, iformat)
        End If
    End Sub


#End Region


End Class
