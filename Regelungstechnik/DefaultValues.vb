''' <summary>
''' Builds new PropertiesManager instances filled with default settings, with one method for each
''' settings group: application init values, Regelungstechnik panel geometry, Petrinetz editor
''' geometry, Regelkreis preferences and Petrinetz editor preferences. Each method creates its own
''' manager, writes a fixed set of DefaultConstants keys, and returns it. No state is shared between
''' the methods, so they can be called in any order and more than once. The path defaults come from
''' Environment.CurrentDirectory at the time of the call, so they depend on the process's current
''' directory at that moment.
''' </summary>
Public Class DefaultValues
    ''' <summary>
    ''' Sizes the main window to 1024 by 768, shrinking each side to fit the primary screen's
    ''' working area, and then centres it. For example, a 1280 by 1024 working area at (0,0) gives a
    ''' 1024 by 768 window at (128,128).
    ''' </summary>
    Public Function writeDefaultInitValues() As PropertiesManager
        Dim manager As New PropertiesManager
        ' The working area leaves out the taskbar and docked bars, so centring is done within the
        ' space that is actually usable.
        Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Dim windowSize As Size
        windowSize = screen.Size
        Dim desiredWindowSizeX As Integer = 1024
        Dim desiredWindowSizeY As Integer = 768
        ' Each side is clamped on its own. On a 1024 by 600 working area the window becomes 1024
        ' by 600, and both offsets come out as 0.
        If windowSize.Width < desiredWindowSizeX Then
            desiredWindowSizeX = windowSize.Width
        End If
        If windowSize.Height < desiredWindowSizeY Then
            desiredWindowSizeY = windowSize.Height
        End If

        manager.setPropertyBoolean(DefaultConstants.APP_SHOW_STARTUPSHIELD, True)
        manager.setPropertyBoolean(DefaultConstants.APP_SOUND_ON, True)
        manager.setPropertyBoolean(DefaultConstants.APP_START_REGELUNGSTECHNIK, False)
        manager.setPropertyBoolean(DefaultConstants.APP_START_PETRINETZ, False)

        ' "/" yields a Double, which is rounded to Integer with halves going to even: (1280 -
        ' 1024) / 2 = 128, but a gap of 1 gives 0. Offsets are never negative because the size was
        ' clamped first. They are added to the working area's own origin.
        Dim x As Integer = screen.X + CInt((windowSize.Width - desiredWindowSizeX) / 2)
        Dim y As Integer = screen.Y + CInt((windowSize.Height - desiredWindowSizeY) / 2)
        manager.setPropertySize(DefaultConstants.APP_WINDOW_SIZE, New Size(desiredWindowSizeX, desiredWindowSizeY))
        manager.setPropertyPoint(DefaultConstants.APP_WINDOW_LOCATION, New Point(x, y))
        manager.setPropertyRectangle(DefaultConstants.APP_WINDOW_BOUNDS, New Rectangle(x, y, desiredWindowSizeX, desiredWindowSizeY))

        ' Paths are built from the current directory, not from the executable's folder, so
        ' starting the process from another directory moves every default path.
        Dim workingDirectory As String = System.Environment.CurrentDirectory
        Dim initPath As String = workingDirectory + "\init.xml"
        Dim dataDirectory As String = workingDirectory + "\data"

        Dim preferencesPath As String = dataDirectory + "\Neu.lap"

        manager.setPropertyString(DefaultConstants.APP_DIRECTORY, workingDirectory)
        manager.setPropertyString(DefaultConstants.APP_WORKING_DIRECTORY, dataDirectory)
        manager.setPropertyString(DefaultConstants.APP_WORKING_INIT_PATH, initPath)
        manager.setPropertyString(DefaultConstants.APP_WORKING_PREFERENCES_PATH, preferencesPath)
        manager.setPropertyString(DefaultConstants.APP_SOUND_PATH_STARTUP, workingDirectory + "\sounds\startup.wav")
        manager.setPropertyBoolean(DefaultConstants.APP_TTSENABLED, True)
        manager.setPropertyBoolean(DefaultConstants.APP_SRENABLED, True)


        Return manager

    End Function

    ''' <summary>
    ''' Places the Regelungstechnik panel at the origin with a size of 800 by 600, and stores its
    ''' window state as the Integer value of FormWindowState.Maximized.
    ''' </summary>
    Public Function writeDefaultGeomPrefValues() As PropertiesManager
        Dim manager As New PropertiesManager

        manager.setPropertyPoint(DefaultConstants.RT_WINDOW_LOCATION, New Point(0, 0))
        manager.setPropertySize(DefaultConstants.RT_WINDOW_SIZE, New Size(800, 600))
        ' The enum is widened to Integer here, so readers must convert the Integer back to
        ' FormWindowState.
        manager.setPropertyInteger(DefaultConstants.RT_WINDOW_STATE, FormWindowState.Maximized)

        Return manager
    End Function

    ''' <summary>
    ''' Sets the default layout of the Petrinetz editor: the window geometry, a sidebar 200 pixels
    ''' wide with three sections, the bottombar with its column widths, and the lamps panel.
    ''' </summary>
    Public Function writeDefaultPEDGeomPrefValues() As PropertiesManager
        Dim manager As New PropertiesManager

        manager.setPropertyPoint(DefaultConstants.PED_WINDOW_LOCATION, New Point(0, 0))
        manager.setPropertySize(DefaultConstants.PED_WINDOW_SIZE, New Size(800, 600))
        manager.setPropertyInteger(DefaultConstants.PED_WINDOW_STATE, FormWindowState.Maximized)
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_SIDEBAR_SIZE, New Size(200, 600))
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_SIDEBAR_OVERVIEW_SIZE, New Size(200, 220))
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_SIDEBAR_STRUCTURE_SIZE, New Size(200, 300))
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_SIDEBAR_STRUCTURE_ID_WIDTH, 80)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_SIDEBAR_STRUCTURE_TEXT_WIDTH, 70)
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_SIDEBAR_PROPERTIES_SIZE, New Size(200, 200))
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_BOTTOMBAR_SIZE, New Size(650, 150))
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_BOTTOMBAR_STEP_WIDTH, 80)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_BOTTOMBAR_ID_WIDTH, 80)
        ' The three bottombar columns add up to the bar's width: 80 + 80 + 490 = 650. Changing one
        ' column or the bar width upsets this sum.
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_BOTTOMBAR_TEXT_WIDTH, 490)
        manager.setPropertySize(DefaultConstants.PREF_PETRINETZ_LAMPSPANEL_SIZE, New Size(100, 70))

        Return manager
    End Function

    ''' <summary>
    ''' Only the Regelkreis name is set, and it is set to "Neu".
    ''' </summary>
    Public Function writeDefaultValues() As PropertiesManager
        Dim manager As New PropertiesManager

        manager.setPropertyString(DefaultConstants.PREF_REGELKREIS_BEZEICHNUNG, "Neu")

        Return manager
    End Function

    ''' <summary>
    ''' Fills every Petrinetz editor preference: the numbering counters, the simulation and display
    ''' flags, print and paper settings, output paths and speech options.
    ''' </summary>
    Public Function writeDefaultPEDValues() As PropertiesManager
        Dim manager As New PropertiesManager

        Dim workingDirectory As String = System.Environment.CurrentDirectory
        Dim dataDirectory As String = workingDirectory + "\data"

        manager.setPropertyString(DefaultConstants.PREF_PETRINETZ_BEZEICHNUNG, "Neu")
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_NEXTSTELLENNR, 1)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_NEXTTRANSITIONNR, 1)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_NEXTPATHNR, 1)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_NEXTPATHPOINTNR, 1)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_NEXTBESCHRIFTUNGNR, 1)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_MAXMARKSPERPLACE, 999)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_ANIMATESIMULATION, True)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_ANIMATIONINTERVALL, 250)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_HORIZONTALPAGECOUNT, 3)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_VERTICALPAGECOUNT, 2)
        ' These page pixel values match the paper width and height of 670 and 1000 set below, so
        ' changing either pair alone makes them differ.
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PIXELXPERPAGE, 670)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PIXELYPERPAGE, 1000)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_PORTRAIT, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_VISITEDITMODES, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWGRID, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWPAGELINES, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWID, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWTEXT, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWLAMPS, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SHOWSTRUCTURE, True)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_GRAPHICFORMAT, 7)

        ' The data folder path is recomputed here in the same way as APP_WORKING_DIRECTORY in
        ' writeDefaultInitValues, so both point to the same folder.
        manager.setPropertyString(DefaultConstants.PREF_PETRINETZ_WORKING_GRAPHIC_PATH, dataDirectory)
        manager.setPropertyString(DefaultConstants.PREF_PETRINETZ_WORKING_LOG_PATH, dataDirectory)

        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_TTSENABLED, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_TTSEMULATE, False)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SRENABLED, True)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_SREMULATE, False)
        manager.setPropertyString(DefaultConstants.PREF_PETRINETZ_PRINT_PAPERSIZE, "A4")
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_PAPERWIDTH, 670)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_PAPERHEIGHT, 1000)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_MARGIN_LEFT, 20)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_MARGIN_RIGHT, 20)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_MARGIN_TOP, 20)
        manager.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_PRINT_MARGIN_BOTTOM, 20)
        manager.setPropertyBoolean(DefaultConstants.PREF_PETRINETZ_PRINT_EDGES, True)

        Return manager
    End Function

End Class
