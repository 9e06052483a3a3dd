''' <summary>
''' Holds the string keys under which settings are stored in and read from PropertiesManager
''' instances, and each key's value is spelled exactly like its constant name. The keys fall into
''' groups: application start and paths, system flags, Regelkreis preferences, geometry of the
''' Regelungstechnik panel, and the Petrinetz editor's preferences, layout, printing and speech
''' settings. DefaultValues uses these same keys to fill new managers with defaults, and the setter
''' it calls for a key fixes that key's value type.
''' </summary>
Public Class DefaultConstants

    ''' <summary>
    ''' These four startup flags are written as Booleans; the defaults show the startup shield and
    ''' turn sound on, while both module autostarts are off.
    ''' </summary>
    Public Const APP_SHOW_STARTUPSHIELD As String = "APP_SHOW_STARTUPSHIELD"
    Public Const APP_SOUND_ON As String = "APP_SOUND_ON"
    Public Const APP_START_REGELUNGSTECHNIK As String = "APP_START_REGELUNGSTECHNIK"
    Public Const APP_START_PETRINETZ As String = "APP_START_PETRINETZ"

    ''' <summary>
    ''' Location, size and bounds are kept under separate keys. The init defaults write all three
    ''' from the same x, y, width and height, so code that changes one should keep the others
    ''' matching.
    ''' </summary>
    Public Const APP_WINDOW_LOCATION As String = "APP_WINDOW_LOCATION"
    Public Const APP_WINDOW_SIZE As String = "APP_WINDOW_SIZE"
    Public Const APP_WINDOW_BOUNDS As String = "APP_WINDOW_BOUNDS"

    ''' <summary>
    ''' Holds the process's current directory. APP_WORKING_DIRECTORY holds that directory's "data"
    ''' subfolder, not the same path.
    ''' </summary>
    Public Const APP_DIRECTORY As String = "APP_DIRECTORY"

    Public Const APP_WORKING_DIRECTORY As String = "APP_WORKING_DIRECTORY"
    ''' <summary>
    ''' Its default is init.xml directly in the current directory, outside the data folder.
    ''' </summary>
    Public Const APP_WORKING_INIT_PATH As String = "APP_WORKING_INIT_PATH"
    ''' <summary>
    ''' Its default is data\Neu.lap below the current directory.
    ''' </summary>
    Public Const APP_WORKING_PREFERENCES_PATH As String = "APP_WORKING_PREFERENCES_PATH"
    Public Const APP_WORKING_GEOMPREFERENCES_PATH As String = "APP_WORKING_GEOMPREFERENCES_PATH"

    ''' <summary>
    ''' Its default is sounds\startup.wav below the current directory.
    ''' </summary>
    Public Const APP_SOUND_PATH_STARTUP As String = "APP_SOUND_PATH_STARTUP"
    Public Const APP_TTSENABLED As String = "APP_TTSENABLED"
    Public Const APP_SRENABLED As String = "APP_SRENABLED"


    '
    ' Systemkonstanten
    '
    Public Const SYSTEM_IS_NEW_FILE As String = "SYSTEM_IS_NEW_FILE"
    Public Const SYSTEM_IS_CLEAN As String = "SYSTEM_IS_CLEAN"

    ' --------------------------------------
    '
    ' Regelkreis
    '
    '
    ' Preferences
    '
    Public Const PREF_REGELKREIS_BEZEICHNUNG As String = "PREF_REGELKREIS_BEZEICHNUNG"

    ' --------------------------------------
    '
    ' Geometrie
    '
    '
    ' RegelungstechnikPanel (Panel)
    '
    Public Const RT_WINDOW_LOCATION As String = "RT_WINDOW_LOCATION"
    ''' <summary>
    ''' Location and size are stored as Point and Size. The state is an Integer cast from
    ''' FormWindowState, and its default is Maximized.
    ''' </summary>
    Public Const RT_WINDOW_SIZE As String = "RT_WINDOW_SIZE"
    Public Const RT_WINDOW_STATE As String = "RT_WINDOW_STATE"

    ' --------------------------------------
    '
    ' Petrinetz
    '
    '
    ' Preferences
    '
    Public Const PREF_PETRINETZ_BEZEICHNUNG As String = "PREF_PETRINETZ_BEZEICHNUNG"

    '
    ' Geometrie
    '
    '
    ' Window (Form)
    '
    Public Const PED_WINDOW_LOCATION As String = "PED_WINDOW_LOCATION"
    ''' <summary>
    ''' The editor window is stored the same way as the RT_ keys: Point, Size, then an Integer taken
    ''' from FormWindowState.
    ''' </summary>
    Public Const PED_WINDOW_SIZE As String = "PED_WINDOW_SIZE"
    Public Const PED_WINDOW_STATE As String = "PED_WINDOW_STATE"
    '
    ' Sidebar (Panel)
    '
    Public Const PREF_PETRINETZ_SIDEBAR_SIZE As String = "PREF_PETRINETZ_SIDEBAR_SIZE"
    '
    ' Sidebar -> Overviewer (C1CollapseItem)
    '
    Public Const PREF_PETRINETZ_SIDEBAR_OVERVIEW_SIZE As String = "PREF_PETRINETZ_SIDEBAR_OVERVIEW_SIZE"
    '
    ' Sidebar -> Petrinetzstruktur (C1CollapseItem)
    '
    Public Const PREF_PETRINETZ_SIDEBAR_STRUCTURE_SIZE As String = "PREF_PETRINETZ_SIDEBAR_STRUCTURE_SIZE"
    ''' <summary>
    ''' These two column widths are Integers, with defaults of 80 and 70.
    ''' </summary>
    Public Const PREF_PETRINETZ_SIDEBAR_STRUCTURE_ID_WIDTH As String = "PREF_PETRINETZ_SIDEBAR_STRUCTURE_ID_WIDTH"
    Public Const PREF_PETRINETZ_SIDEBAR_STRUCTURE_TEXT_WIDTH As String = "PREF_PETRINETZ_SIDEBAR_STRUCTURE_TEXT_WIDTH"
    '
    ' Sidebar -> Petrinetzobjekte (C1CollapseItem)
    '
    Public Const PREF_PETRINETZ_SIDEBAR_PROPERTIES_SIZE As String = "PREF_PETRINETZ_SIDEBAR_PROPERTIES_SIZE"
    '
    ' Bottombar (Panel)
    '
    Public Const PREF_PETRINETZ_BOTTOMBAR_SIZE As String = "PREF_PETRINETZ_BOTTOMBAR_SIZE"
    ''' <summary>
    ''' The step, ID and text column widths are Integers; their defaults are given with the
    ''' bottombar size in DefaultValues.
    ''' </summary>
    Public Const PREF_PETRINETZ_BOTTOMBAR_STEP_WIDTH As String = "PREF_PETRINETZ_BOTTOMBAR_STEP_WIDTH"
    Public Const PREF_PETRINETZ_BOTTOMBAR_ID_WIDTH As String = "PREF_PETRINETZ_BOTTOMBAR_ID_WIDTH"
    Public Const PREF_PETRINETZ_BOTTOMBAR_TEXT_WIDTH As String = "PREF_PETRINETZ_BOTTOMBAR_TEXT_WIDTH"
    '
    ' Lampspanel
    '
    Public Const PREF_PETRINETZ_LAMPSPANEL_SIZE As String = "PREF_PETRINETZ_LAMPSPANEL_SIZE"

    '
    ' Allgemeine Einstellungen
    '
    Public Const PREF_PETRINETZ_NEXTSTELLENNR As String = "PREF_PETRINETZ_NEXTSTELLENNR"
    ''' <summary>
    ''' These counters are Integers and all start at 1 by default.
    ''' </summary>
    Public Const PREF_PETRINETZ_NEXTTRANSITIONNR As String = "PREF_PETRINETZ_NEXTTRANSITIONNR"
    Public Const PREF_PETRINETZ_NEXTPATHNR As String = "PREF_PETRINETZ_NEXTPATHNR"
    Public Const PREF_PETRINETZ_NEXTPATHPOINTNR As String = "PREF_PETRINETZ_NEXTPATHPOINTNR"
    Public Const PREF_PETRINETZ_NEXTBESCHRIFTUNGNR As String = "PREF_PETRINETZ_NEXTBESCHRIFTUNGNR"
    ''' <summary>
    ''' This Integer limit defaults to 999.
    ''' </summary>
    Public Const PREF_PETRINETZ_MAXMARKSPERPLACE As String = "PREF_PETRINETZ_MAXMARKSPERPLACE"
    Public Const PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE As String = "PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE"
    Public Const PREF_PETRINETZ_VISITEDITMODES As String = "PREF_PETRINETZ_VISITEDITMODES"
    Public Const PREF_PETRINETZ_SHOWSTRUCTURE As String = "PREF_PETRINETZ_SHOWSTRUCTURE"
    Public Const PREF_PETRINETZ_ANIMATESIMULATION As String = "PREF_PETRINETZ_ANIMATESIMULATION"
    ''' <summary>
    ''' Stored as an Integer with a default of 250; ANIMATESIMULATION is a separate Boolean that
    ''' defaults to True.
    ''' </summary>
    Public Const PREF_PETRINETZ_ANIMATIONINTERVALL As String = "PREF_PETRINETZ_ANIMATIONINTERVALL"
    Public Const PREF_PETRINETZ_LOGTRACE As String = "PREF_PETRINETZ_LOGTRACE"

    '
    ' Druckeinstellungen
    '
    Public Const PREF_PETRINETZ_HORIZONTALPAGECOUNT As String = "PREF_PETRINETZ_HORIZONTALPAGECOUNT"
    ''' <summary>
    ''' The page counts default to 3 across and 2 down. The pixel-per-page defaults of 670 by 1000
    ''' equal the paper width and height defaults.
    ''' </summary>
    Public Const PREF_PETRINETZ_VERTICALPAGECOUNT As String = "PREF_PETRINETZ_VERTICALPAGECOUNT"
    Public Const PREF_PETRINETZ_PIXELXPERPAGE As String = "PREF_PETRINETZ_PIXELXPERPAGE"
    Public Const PREF_PETRINETZ_PIXELYPERPAGE As String = "PREF_PETRINETZ_PIXELYPERPAGE"
    Public Const PREF_PETRINETZ_PORTRAIT As String = "PREF_PETRINETZ_PORTRAIT"
    ''' <summary>
    ''' The graphic and log paths default to the data subfolder of the current directory.
    ''' </summary>
    Public Const PREF_PETRINETZ_WORKING_GRAPHIC_PATH As String = "PREF_PETRINETZ_WORKING_GRAPHIC_PATH"
    Public Const PREF_PETRINETZ_GRAPHICFORMAT As String = "PREF_PETRINETZ_GRAPHICFORMAT"
    Public Const PREF_PETRINETZ_WORKING_LOG_PATH As String = "PREF_PETRINETZ_WORKING_LOG_PATH"
    Public Const PREF_PETRINETZ_SHOWGRID As String = "PREF_PETRINETZ_SHOWGRID"
    Public Const PREF_PETRINETZ_SHOWPAGELINES As String = "PREF_PETRINETZ_SHOWPAGELINES"
	''' <summary>
	''' These display flags are Booleans, and all of them default to True.
	''' </summary>
	Public Const PREF_PETRINETZ_SHOWID As String = "PREF_PETRINETZ_SHOWID"
	Public Const PREF_PETRINETZ_SHOWTEXT As String = "PREF_PETRINETZ_SHOWTEXT"
	Public Const PREF_PETRINETZ_SHOWLAMPS As String = "PREF_PETRINETZ_SHOWLAMPS"

    '
    ' Text-to-Speech
    '
    Public Const PREF_PETRINETZ_TTSENABLED As String = "PREF_PETRINETZ_TTSENABLED"
    ''' <summary>
    ''' Enabled defaults to True and emulate defaults to False; the speech recognition pair below
    ''' uses the same pattern.
    ''' </summary>
    Public Const PREF_PETRINETZ_TTSEMULATE As String = "PREF_PETRINETZ_TTSEMULATE"

    '
    ' Speech Recognition
    '
    Public Const PREF_PETRINETZ_SRENABLED As String = "PREF_PETRINETZ_SRENABLED"
    Public Const PREF_PETRINETZ_SREMULATE As String = "PREF_PETRINETZ_SREMULATE"
    '
    ' Paper
    '
    Public Const PREF_PETRINETZ_PRINT_PAPERSIZE As String = "PREF_PETRINETZ_PRINT_PAPERSIZE"
    Public Const PREF_PETRINETZ_PRINT_PAPERWIDTH As String = "PREF_PETRINETZ_PRINT_PAPERWIDTH"
    Public Const PREF_PETRINETZ_PRINT_PAPERHEIGHT As String = "PREF_PETRINETZ_PRINT_PAPERHEIGHT"
    '
    ' Margins
    '
    Public Const PREF_PETRINETZ_PRINT_MARGIN_LEFT As String = "PREF_PETRINETZ_PRINT_MARGIN_LEFT"
    ''' <summary>
    ''' All four margins are Integers and each defaults to 20.
    ''' </summary>
    Public Const PREF_PETRINETZ_PRINT_MARGIN_RIGHT As String = "PREF_PETRINETZ_PRINT_MARGIN_RIGHT"
    Public Const PREF_PETRINETZ_PRINT_MARGIN_TOP As String = "PREF_PETRINETZ_PRINT_MARGIN_TOP"
    Public Const PREF_PETRINETZ_PRINT_MARGIN_BOTTOM As String = "PREF_PETRINETZ_PRINT_MARGIN_BOTTOM"
    '
    ' Drucke Kanten
    '
    Public Const PREF_PETRINETZ_PRINT_EDGES As String = "PREF_PETRINETZ_PRINT_EDGES"

End Class
