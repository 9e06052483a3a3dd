' Routes the MDI main window's menu commands and lifecycle events to two kinds of child editor
' windows, RegelungstechnikForm and PEDForm. The two starter functions build a child, load its
' preference and geometry files, attach it to this window and record it in the regelungstechnik or
' petrinetze list. On load, startupProps is read from the init file and each child listed there
' under numbered APP_START_ keys is reopened. On closing, ProgrammBeenden writes the open children
' back under the same numbered keys and saves the file. Open commands validate the chosen file,
' store its base name in a field and let a one-shot timer tick do the actual opening, while edit,
' Petri-net and print commands are forwarded to the active child.
Imports C1.Win.C1Command

Partial Public Class mainForm
	Inherits System.Windows.Forms.Form

#Region " Kindanwendungen (PEd, Regelungstechnik...) starten "
	''' <summary>
	''' Creates and shows a control-loop editor window. A preference path that is Nothing or has
	''' three characters or fewer is ignored. The geometry path is taken from geomPrefFilePath when
	''' usable, otherwise derived from the preference path, and nothing is loaded when neither is
	''' usable. Each loaded path is written into the window's properties; ProgrammBeenden and
	''' TimerRegelkreisÖffnen_Tick later read APP_WORKING_PREFERENCES_PATH back to identify the
	''' window's file.
	''' </summary>
	Public Function RegelungstechnikStarten(Optional ByVal prefFilePath As String = Nothing, Optional ByVal geomPrefFilePath As String = Nothing) As RegelungstechnikForm
		Dim rtApp As RegelungstechnikForm

		rtApp = New RegelungstechnikForm()
		' main application abbinden
		rtApp.mainApp = Me

		' Prefs laden
		If Not prefFilePath Is Nothing Then
			If prefFilePath.Length > 3 Then
				rtApp.loadProperties(prefFilePath)
				rtApp.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", prefFilePath)
			End If
		End If
		If Not geomPrefFilePath Is Nothing AndAlso geomPrefFilePath.Length > 3 Then
			rtApp.loadGeomProperties(geomPrefFilePath)
			rtApp.GeomProperties.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", geomPrefFilePath)
		Else
			If Not prefFilePath Is Nothing Then
				If prefFilePath.Length > 3 Then
					' Replaces the extension of the preference path, e.g. D:\daten\kreis.rtp
					' becomes D:\daten\kreis.rtg.
					Dim _geomPrefFilePath As String = prefFilePath.Substring(0, prefFilePath.LastIndexOf("."))
					_geomPrefFilePath &= ".rtg"
					rtApp.loadGeomProperties(_geomPrefFilePath)
					rtApp.GeomProperties.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", _geomPrefFilePath)
				End If
			End If
		End If

		' Runs only after both property sets are loaded, and before the form becomes an MDI child
		' of this window and is shown.
		rtApp.createAll()
		rtApp.MdiParent = Me
		rtApp.Show()
		' TimerRegelkreisÖffnen_Tick scans this list so that the same file is not opened twice.
		regelungstechnik.Add(rtApp)

		Return rtApp
	End Function

	''' <summary>
	''' Follows the same sequence as RegelungstechnikStarten for a Petri-net window, with .peg as
	''' the derived geometry extension. Before anything is loaded, the child is also given the main
	''' form's _clipboardListPetriNet.
	''' </summary>
	Public Function PEDStarten(Optional ByVal prefFilePath As String = Nothing, Optional ByVal geomPrefFilePath As String = Nothing) As PEDForm
		Dim pedApp As PEDForm

		pedApp = New PEDForm()
		' main application abbinden
		pedApp.mainApp = Me
		pedApp.ClipboardList = _clipboardListPetriNet

		' Prefs laden
		If Not prefFilePath Is Nothing Then
			If prefFilePath.Length > 3 Then
				pedApp.loadProperties(prefFilePath)
				pedApp.Properties.setPropertyString("APP_WORKING_PREFERENCES_PATH", prefFilePath)
			End If
		End If
		If Not geomPrefFilePath Is Nothing AndAlso geomPrefFilePath.Length > 3 Then
			pedApp.loadGeomProperties(geomPrefFilePath)
			pedApp.GeomProperties.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", geomPrefFilePath)
		Else
			If Not prefFilePath Is Nothing Then
				If prefFilePath.Length > 3 Then
					' E.g. D:\netze\netz.pep becomes D:\netze\netz.peg.
					Dim _geomPrefFilePath As String = prefFilePath.Substring(0, prefFilePath.LastIndexOf("."))
					_geomPrefFilePath &= ".peg"
					pedApp.loadGeomProperties(_geomPrefFilePath)
					pedApp.GeomProperties.setPropertyString("APP_WORKING_GEOMPREFERENCES_PATH", _geomPrefFilePath)
				End If
			End If
		End If

		pedApp.createAll()
		pedApp.MdiParent = Me
		pedApp.Show()
		' TimerPetriNetzÖffnen_Tick scans this list for an already open file.
		petrinetze.Add(pedApp)

		Return pedApp
	End Function

#End Region

#Region " Progress-Bar "
	Public ReadOnly Property progressBar() As ProgressBar
		Get
			Return ProgressBarStatus
		End Get
	End Property

	Public ReadOnly Property audioLevelBar() As ProgressBar
		Get
			Return AudioBar
		End Get
	End Property

	''' <summary>
	''' Shows idx out of count as a percentage on the audio bar, and leaving either argument at -1
	''' resets the bar to zero. E.g. idx 3 with count 12 gives 100.0 * 3 / 12 = 25.0, which is set
	''' as 25.
	''' </summary>
	Public Sub pushAudioProgress(Optional ByVal idx As Integer = -1, Optional ByVal count As Integer = -1)
		If idx = -1 OrElse count = -1 Then
			audioLevelBar.Value = 0
		Else
			Dim level As Double = 100.0 * idx / count
			audioLevelBar.Value = CInt(level)
			' Refresh repaints the bar at once instead of waiting for the next paint message, so
			' the level is visible while the caller keeps the UI thread busy.
			audioLevelBar.Refresh()
		End If
	End Sub
#End Region

#Region " Handle Properties "
	''' <summary>
	''' Records the window placement and the set of open children into startupProps, then writes it
	''' to the init file named by APP_WORKING_INIT_PATH, which MainForm_Load reads at the next
	''' start. It is called from the Closing handler and from the Exit command.
	''' </summary>
	Public Sub ProgrammBeenden()
		Dim rtForm As Regelungstechnik.RegelungstechnikForm
		Dim cont As Integer
		Dim pedApp As Regelungstechnik.PEDForm
		Dim strPath As String

		' The placement is stored as a point, as a size and as one rectangle; MainForm_Load
		' restores the window from the point and the size.
		startupProps.setPropertyPoint("APP_WINDOW_LOCATION", Me.Location)
		startupProps.setPropertySize("APP_WINDOW_SIZE", Me.Size)

		startupProps.setPropertyRectangle("APP_WINDOW_BOUNDS", New System.Drawing.Rectangle(Me.Location.X, Me.Location.Y, Me.Size.Width, Me.Size.Height))

		startupProps.setPropertyString("APP_DIRECTORY", startupProps.getPropertyString("APP_DIRECTORY"))
		startupProps.setPropertyString("APP_WORKING_DIRECTORY", startupProps.getPropertyString("APP_WORKING_DIRECTORY"))

		startupProps.setPropertyBoolean("APP_SHOW_STARTUPSHIELD", startupProps.getPropertyBoolean("APP_SHOW_STARTUPSHIELD"))

		startupProps.setPropertyBoolean("APP_SOUND_ON", startupProps.getPropertyBoolean("APP_SOUND_ON"))

		Dim children As System.Windows.Forms.Form()
		Dim elem As Integer

		' The prefix also matches the numbered keys APP_START_REGELUNGSTECHNIK1, 2 and so on, so
		' the list from the previous save is dropped before the flag is written again as False.
		' The loop below sets the flag True only if a window qualifies.
		startupProps.removeAllStartingWith("APP_START_REGELUNGSTECHNIK")
		startupProps.setPropertyBoolean("APP_START_REGELUNGSTECHNIK", False)

		startupProps.removeAllStartingWith("APP_START_PETRINETZ")
		startupProps.setPropertyBoolean("APP_START_PETRINETZ", False)

		' One counter numbers both kinds together, in MDI child order. E.g. the children RT, PED,
		' RT, each with a file, give APP_START_REGELUNGSTECHNIK1, APP_START_PETRINETZ2 and
		' APP_START_REGELUNGSTECHNIK3. MainForm_Load walks these numbers in turn and stops at the
		' first number with neither key, which is why the numbering must stay without gaps.
		cont = 1
		children = MdiChildren
		For elem = 0 To children.Length - 1
			If TypeOf children(elem) Is Regelungstechnik.RegelungstechnikForm Then
				rtForm = children(elem)
				strPath = rtForm.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
				' A window without a usable path (Nothing, or three characters or fewer) is not
				' recorded and does not use up a number.
				If Not (strPath Is Nothing OrElse strPath.Length <= 3) Then
					startupProps.setPropertyString("APP_START_REGELUNGSTECHNIK" & cont, strPath)
					startupProps.setPropertyBoolean("APP_START_REGELUNGSTECHNIK", True)

					cont = cont + 1
				End If
			ElseIf TypeOf children(elem) Is Regelungstechnik.PEDForm Then
				pedApp = children(elem)
				strPath = pedApp.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
				If Not (strPath Is Nothing OrElse strPath.Length <= 3) Then
					startupProps.setPropertyString("APP_START_PETRINETZ" & cont, strPath)
					startupProps.setPropertyBoolean("APP_START_PETRINETZ", True)

					cont = cont + 1
				End If
			End If
		Next

		startupProps.setPropertyString("APP_SOUND_PATH_STARTUP", startupProps.getPropertyString("APP_SOUND_PATH_STARTUP"))

		' The file is written to the same path it was loaded from in MainForm_Load.
		startupProps.savePropertiesXML(startupProps.getPropertyString("APP_WORKING_INIT_PATH"))
	End Sub
#End Region

#Region " mainForm Load & Exit "
	''' <summary>
	''' Restores the session: it loads startupProps, optionally shows the splash and plays the
	''' startup sound, restores the window position, creates the speech objects and reopens the
	''' child windows listed by ProgrammBeenden.
	''' </summary>
	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim barProgress As StatusProgressBar
		Dim barAudio As StatusProgressBar
		Dim defaultProps As DefaultValues
		Dim windowRect As Rectangle
		Dim soundObj As Sound


		barProgress = New StatusProgressBar(ProgressBarStatus, MainStatusBar, 0, 0)
		barAudio = New StatusProgressBar(AudioBar, MainStatusBar, 2, 0)

		defaultProps = New DefaultValues()
		' The defaults are assigned before the init file is loaded, so they are in place before
		' any value is read from it.
		startupProps.DefaultProperties = defaultProps.writeDefaultInitValues()
		startupProps.loadPropertiesXML(startupProps.getPropertyString("APP_WORKING_INIT_PATH"))

		If (startupProps.getPropertyBoolean("APP_SHOW_STARTUPSHIELD")) Then
			' startup shield starten
			startupShield = New StartupShieldForm()
			startupShield.Show()
			' The timer's tick disposes the splash later, independently of how long the reopening
			' of the children below takes.
			StartupShieldTimer.Start()
		End If

		If (startupProps.getPropertyBoolean("APP_SOUND_ON")) Then
			soundObj = New Sound()
			' False selects asynchronous playback, so loading continues while the sound plays.
			soundObj.Play(startupProps.getPropertyString("APP_SOUND_PATH_STARTUP"), False)
		End If

		windowRect = startupProps.getPropertyRectangle("APP_WINDOW_BOUNDS")
		Me.Location = startupProps.getPropertyPoint("APP_WINDOW_LOCATION")
		' Location and Size come from the point and size keys that ProgrammBeenden wrote.
		Me.Size = startupProps.getPropertySize("APP_WINDOW_SIZE")

		' alle toolstrips & Menus verstecken
		C1CommandMenu_Regelungstechnik.Visible = False
		C1CommandMenu_PetriNetz.Visible = False
		ToolBar_PetriNetz.Visible = False
		ToolBar_Regelungstechnik.Visible = False

		If (startupProps.getPropertyBoolean("APP_TTSENABLED")) Then
			' If creating the speaker throws, the flag is switched off in startupProps, so later
			' reads of APP_TTSENABLED in this session see the feature as disabled and theVoice
			' stays unset.
			Try
				theVoice = New Speaker()
			Catch ex As Exception
				startupProps.setPropertyBoolean("APP_TTSENABLED", False)
			End Try
		End If

		If (startupProps.getPropertyBoolean("APP_SRENABLED")) Then
			' Uses the same fallback for speech recognition; the listener is given this form.
			Try
				theEar = New Listener(Me)
			Catch ex As Exception
				startupProps.setPropertyBoolean("APP_SRENABLED", False)
			End Try
		End If

		If (startupProps.getPropertyBoolean("APP_START_REGELUNGSTECHNIK") OrElse startupProps.getPropertyBoolean("APP_START_PETRINETZ")) Then
			Dim path As String
			Dim rtform As RegelungstechnikForm
			Dim pedform As PEDForm
			Dim cont As Integer

			cont = 1
			' Walks cont = 1, 2, ... while either numbered key exists. The two kinds share the
			' numbering written by ProgrammBeenden, and an entry is opened only when the matching
			' APP_START_ flag is True.
			While (startupProps.containsKey("APP_START_REGELUNGSTECHNIK" & cont) OrElse _
				startupProps.containsKey("APP_START_PETRINETZ" & cont))

				If (startupProps.containsKey("APP_START_REGELUNGSTECHNIK" & cont)) Then
					' Regelungstechnik 
					If (startupProps.getPropertyBoolean("APP_START_REGELUNGSTECHNIK")) Then
						path = startupProps.getPropertyString("APP_START_REGELUNGSTECHNIK" & cont)
						Try
							' FileLen throws for a missing file, which lands in the Catch below,
							' and a zero-length file takes the Else branch. Both cases show the
							' same warning, and the loop goes on with the next number.
							If (FileLen(path) > 0) Then
								rtform = RegelungstechnikStarten(path)
								' The window is created with the stored preference path, and its
								' geometry path is derived from it; loadRegelkreis(Nothing) then
								' loads the control loop itself.
								rtform.loadRegelkreis(Nothing)
							Else
								MessageBox.Show("Folgende Regelkreis-Datei ist entweder fehlerhaft, oder wurde nicht gefunden:" & vbCr _
									& path, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
							End If
						Catch exp As Exception
							If (_debug) Then Console.Out.WriteLine(exp.ToString())
							MessageBox.Show("Folgende Regelkreis-Datei ist entweder fehlerhaft, oder wurde nicht gefunden:" & vbCr _
								& path, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
						End Try
					End If
				ElseIf (startupProps.containsKey("APP_START_PETRINETZ" & cont)) Then
					' Petri-Netz
					If (startupProps.getPropertyBoolean("APP_START_PETRINETZ")) Then
						path = startupProps.getPropertyString("APP_START_PETRINETZ" & cont)
						Try
							If (FileLen(path) > 0) Then
								pedform = PEDStarten(path)
								' Opens the Petri net the same way; the geometry path is derived
								' as .peg from the stored .pep path.
								pedform.loadPetriNetz(Nothing)
							Else
								MessageBox.Show("Folgende Petri-Netz-Datei ist entweder fehlerhaft, oder wurde nicht gefunden:" & vbCr _
									& path, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
							End If
						Catch exp As Exception
							If (_debug) Then Console.Out.WriteLine(exp.ToString())
							MessageBox.Show("Folgende Petri-Netz-Datei ist entweder fehlerhaft, oder wurde nicht gefunden:" & vbCr _
								& path, "Warnung", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
						End Try
					End If
				End If
				cont = cont + 1
			End While
		End If
	End Sub
#End Region

#Region " StartupShield Management "
	Private Sub StartupShieldTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartupShieldTimer.Tick
		' Stopping the timer first makes it fire only once.
		Me.StartupShieldTimer.Stop()
		' Dispose, not Close: the tick may come while a warning box of MainForm_Load is open,
		' and Mono ignores Close on the splash that the box has disabled.
		Me.startupShield.Dispose()
		' Clearing the field drops the reference to the disposed splash.
		Me.startupShield = Nothing
	End Sub
#End Region

#Region " mainform Closing "
	Private Sub mainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		' Saves the session each time the main window closes, whether the close comes from the
		' window frame or from the Exit command.
		ProgrammBeenden()
	End Sub

	''' <summary>
	''' Under Mono a child that Activate() brings to the front, or that is left when the active
	''' child closes, gets no Activated event; its handler sets the menus and toolbars for it.
	''' </summary>
	Private Sub mainForm_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
		If Not Me.ActiveMdiChild Is Nothing Then
			' Form.OnActivated is protected, so it is found by reflection and invoked on the
			' active child with empty event args, which raises that child's Activated event by
			' hand.
			GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Me.ActiveMdiChild, New Object() {EventArgs.Empty})
		End If
	End Sub
#End Region

#Region " Datei-Menü "
#Region " Neu "
#Region " Regelkreis "
	Private Sub C1Command_Datei_Neu_Regelkreis_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Neu_Regelkreis.Click
		Dim rtForm As Regelungstechnik.RegelungstechnikForm

		' Without paths no property files are loaded, so the window starts empty.
		rtForm = Me.RegelungstechnikStarten()
	End Sub
#End Region

#Region " Petri-Netz "
	Private Sub C1Command_Datei_Neu_PetriNetz_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Neu_PetriNetz.Click
		Dim pedApp As Regelungstechnik.PEDForm

		' Starts an empty Petri-net window in the same way.
		pedApp = Me.PEDStarten()
	End Sub
#End Region
#End Region

#Region " Öffnen "
#Region " Regelkreis "
	''' <summary>
	''' Lets the user pick a control-loop file, strips its extension and checks that base &amp; .rtp
	''' is a valid properties file. The actual opening is left to TimerRegelkreisÖffnen_Tick, which
	''' receives the base name through RegelungstechnikÖffnenFName.
	''' </summary>
	Private Sub C1Command_Datei_Öffnen_Regelkreis_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Öffnen_Regelkreis.Click
		Dim res As DialogResult
		Dim isValid As Boolean
		Dim slashPos As Integer
		Dim fileName As String

		' create dialog
		OpenFileDialog_Regelkreis = New OpenFileDialog()

		OpenFileDialog_Regelkreis.Title = "Regelkreis öffnen"
		OpenFileDialog_Regelkreis.FileName = startupProps.getPropertyString("APP_WORKING_DIRECTORY") & "\Neu.rtp"

		res = OpenFileDialog_Regelkreis.ShowDialog(Me)
		isValid = True

		If (res = DialogResult.OK) Then
			fileName = OpenFileDialog_Regelkreis.FileName
			slashPos = fileName.LastIndexOf(".")
			' E.g. picking D:\daten\kreis.rtg leaves D:\daten\kreis, so choosing either file of
			' the pair validates the .rtp file. A name without a dot is kept whole.
			If slashPos >= 0 Then fileName = fileName.Substring(0, slashPos)


			isValid = startupProps.testPropertiesXML(fileName & ".rtp")
			RegelungstechnikÖffnenFName = fileName
			If (isValid) Then
				' The window is opened in a later tick, after this click handler and the dialog
				' have returned.
				TimerRegelkreisÖffnen.Start()
			Else
				MessageBox.Show("Keine gültige Regelkreis-Datei:" & vbCr & OpenFileDialog_Regelkreis.FileName, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
			End If
		End If
	End Sub

	Private Sub TimerRegelkreisÖffnen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRegelkreisÖffnen.Tick
		Dim fName As String
		Dim i As Integer
		Dim res As Boolean
		Dim Path As String
		Dim fullPathRT As String
		Dim fullPathRTP As String
		Dim tmpApp As RegelungstechnikForm

		' Stopping the timer first makes the open run once for each Start.
		TimerRegelkreisÖffnen.Stop()


		fName = RegelungstechnikÖffnenFName
		res = True
		' A window whose APP_WORKING_PREFERENCES_PATH equals the chosen base & .rtp is brought to
		' the front instead of being opened again. The comparison is an exact, case-sensitive
		' string match.
		For i = 0 To Me.regelungstechnik.Count - 1
			Path = CType(regelungstechnik.Item(i), RegelungstechnikForm).Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
			If (Path IsNot Nothing AndAlso Path.Equals(fName & ".rtp")) Then
				CType(regelungstechnik.Item(i), RegelungstechnikForm).BringToFront()
				CType(regelungstechnik.Item(i), RegelungstechnikForm).Activate()
				res = False
			End If
		Next
		If (res) Then
			fullPathRT = fName & ".rtg"
			fullPathRTP = fName & ".rtp"
			' Both paths are passed explicitly, so the geometry-path derivation in
			' RegelungstechnikStarten is not used here.
			tmpApp = RegelungstechnikStarten(fullPathRTP, fullPathRT)
			' now load Regelkreis  !!
			tmpApp.loadRegelkreis(Nothing)
		End If
	End Sub
#End Region

#Region " Petri-Netz "
	''' <summary>
	''' Works like the control-loop counterpart: it shows the dialog, strips the extension,
	''' validates base &amp; .pep and leaves the opening to TimerPetriNetzÖffnen_Tick.
	''' </summary>
	Private Sub C1Command_Datei_Öffnen_PetriNetz_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Öffnen_PetriNetz.Click
		Dim res As DialogResult
		Dim isValid As Boolean
		Dim slashPos As Integer
		Dim fileName As String

		' create dialog
		OpenFileDialog_PetriNetz = New OpenFileDialog()

		With OpenFileDialog_PetriNetz
			.Title = "Petri-Netz öffnen"
			.FileName = startupProps.getPropertyString("APP_WORKING_DIRECTORY") & "\Neu.ped"
			.Filter = "Petri-Netz (*.ped)|*.ped|Alle Dateien (*.*)|*.*"
			.FilterIndex = 1
			.ValidateNames = True
		End With

		res = OpenFileDialog_PetriNetz.ShowDialog(Me)
		isValid = True

		If (res = DialogResult.OK) Then
			fileName = OpenFileDialog_PetriNetz.FileName
			slashPos = fileName.LastIndexOf(".")
			' E.g. picking D:\netze\netz.ped, the file type the filter offers, leaves
			' D:\netze\netz, and the validity check below runs on D:\netze\netz.pep.
			fileName = fileName.Substring(0, slashPos)


			isValid = startupProps.testPropertiesXML(fileName & ".pep")
			PetriNetzÖffnenFName = fileName
			If (isValid) Then
				TimerPetriNetzÖffnen.Start()
			Else
				MessageBox.Show("Kein gültiges Petri-Netz:" & vbCr & OpenFileDialog_PetriNetz.FileName, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
			End If
		End If
	End Sub

	Private Sub TimerPetriNetzÖffnen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPetriNetzÖffnen.Tick
		Dim fName As String
		Dim i As Integer
		Dim res As Boolean
		Dim Path As String
		Dim fullPathPED As String
		Dim fullPathPEP As String
		Dim tmpApp As PEDForm

		TimerPetriNetzÖffnen.Stop()


		fName = PetriNetzÖffnenFName
		res = True
		' An open window whose preference path is exactly base & .pep is activated instead of
		' loading the net a second time.
		For i = 0 To Me.petrinetze.Count - 1
			Path = CType(petrinetze.Item(i), PEDForm).Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
			If (Path IsNot Nothing AndAlso Path.Equals(fName & ".pep")) Then
				CType(petrinetze.Item(i), PEDForm).BringToFront()
				CType(petrinetze.Item(i), PEDForm).Activate()
				res = False
			End If
		Next
		If (res) Then
			fullPathPED = fName & ".peg"
			fullPathPEP = fName & ".pep"
			' Opens with netz.pep as preferences and netz.peg as geometry, then loads the net.
			tmpApp = PEDStarten(fullPathPEP, fullPathPED)
			' now load Petri-Netz  !!
			tmpApp.loadPetriNetz(Nothing)
		End If
	End Sub
#End Region
#End Region

	''' <summary>
	''' Close, Save and Save As dispatch by the type of the active child. With no active child,
	''' TypeOf on Nothing is False and nothing happens.
	''' </summary>
	Private Sub C1Command_Datei_Schließen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Schließen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
			appForm.Close()
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As Regelungstechnik.PEDForm = aForm
			appForm.Close()
		End If
	End Sub

	Private Sub C1Command_Datei_Speichern_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Speichern.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
			appForm.saveRegelkreis()
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As Regelungstechnik.PEDForm = aForm
			appForm.savePetriNetz()
		End If
	End Sub

	Private Sub C1Command_Datei_SpeichernUnter_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_SpeichernUnter.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
			appForm.saveRegelkreisAs(Nothing)
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As Regelungstechnik.PEDForm = aForm
			appForm.savePetriNetzAs(Nothing)
		End If
	End Sub

	''' <summary>
	''' Close raises Closing, whose handler calls ProgrammBeenden again, so the session is written
	''' twice from the same state.
	''' </summary>
	Private Sub C1Command_Datei_Beenden_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Beenden.Click
		Me.ProgrammBeenden()
		Me.Close()
	End Sub
#End Region

#Region " Hilfe "

#Region " Info "
	Private Sub C1Command_Hilfe_Info_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Hile_Über.Click
		Dim info As AboutForm

		info = New AboutForm()
		' The about box is shown modally over the main window.
		info.ShowDialog(Me)
	End Sub
#End Region
#End Region

#Region " Bearbeiten "

#Region " Ausschneiden, Kopieren, Einfügen, Löschen "
	''' <summary>
	''' Edit commands are forwarded only when the active child is a PEDForm.
	''' </summary>
	Private Sub C1Command_Bearbeiten_Ausschneiden_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Bearbeiten_Ausschneiden.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.BearbeitenAusschneiden()
		End If
	End Sub
	Private Sub C1Command_Bearbeiten_Kopieren_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Bearbeiten_Kopieren.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.BearbeitenKopieren()
		End If
	End Sub
	Private Sub C1Command_Bearbeiten_Einfügen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Bearbeiten_Einfügen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.BearbeitenEinfügen()
		End If
	End Sub
	Private Sub C1Command_Bearbeiten_Löschen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Bearbeiten_Löschen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.BearbeitenLöschen()
		End If

	End Sub
#End Region

#Region " Alles Auswählen "
	''' <summary>
	''' Select All is forwarded in the same way, only to a PEDForm.
	''' </summary>
	Private Sub C1CommandSelectAll_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1CommandSelectAll.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
		ElseIf TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.BearbeitenSelectAll()
		End If
	End Sub
#End Region

#End Region

#Region " Petri-Netz "
	''' <summary>
	''' Each Petri-net mode command is forwarded only if the active child is a PEDForm; otherwise
	''' the click has no effect.
	''' </summary>
	Private Sub C1Command_PetriNetz_Auswahl_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Auswahl.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeAuswahl()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Stellen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Stellen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeStellen()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Transitionen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Transitionen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeTransitionen()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Spracherkenner_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Spracherkenner.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeSpracherkenner()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Verbindungen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Verbindungen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeVerbindungen()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Positiv_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Positiv.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModePositiveKommunikationslinien()
		End If
	End Sub
	Private Sub C1Command_PetriNetz_Negativ_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Negativ.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeNegativeKommunikationslinien()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Beschriftung_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Beschriftung.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeBeschriftung()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Schritt_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Schritt.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeSchritt()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Play_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Play.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModePlay()
		End If
	End Sub

	Private Sub C1Command_PetriNetz_Stop_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_Stop.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.ModeStop()
		End If
	End Sub

	''' <summary>
	''' Saving graphics, print preview, printing and settings likewise reach only a PEDForm child.
	''' </summary>
	Private Sub C1Command_PetriNetz_SaveGraphic_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_PetriNetz_SaveGraphic.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.GrafikSpeichern(Nothing)
		End If
	End Sub

	Private Sub C1Command_Datei_Druckvorschau_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Druckvorschau.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.DruckVorschau()
		End If
	End Sub

	Private Sub C1Command_Datei_Drucken_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Drucken.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.Drucken()
		End If
	End Sub

	Private Sub C1Command_Datei_Einstellungen_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Datei_Einstellungen.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			appForm.EinstellungenDialog()
		End If
	End Sub
#End Region

#Region " Hilfe "

	''' <summary>
	''' Opens a help file in the docs folder next to the init file. E.g. with APP_WORKING_INIT_PATH
	''' C:\prog\init.xml, a PED window gets C:\prog\docs\ped.chm, a control-loop window gets rt.chm,
	''' and any other case gets ped.chm.
	''' </summary>
	Private Sub C1Command_Hilfe_Online_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles C1Command_Hilfe_Online.Click
		Dim aForm As System.Windows.Forms.Form

		aForm = Me.ActiveMdiChild

		If TypeOf aForm Is PEDForm Then
			Dim appForm As PEDForm = aForm
			Dim appPath As String = Me.startupProps.getPropertyString("APP_WORKING_INIT_PATH")
			appPath = appPath.Substring(0, appPath.LastIndexOf("\"))
			Help.ShowHelp(Me, appPath & "\docs\ped.chm", HelpNavigator.TableOfContents)
		ElseIf TypeOf aForm Is RegelungstechnikForm Then
			Dim appForm As RegelungstechnikForm = aForm
			Dim appPath As String = Me.startupProps.getPropertyString("APP_WORKING_INIT_PATH")
			appPath = appPath.Substring(0, appPath.LastIndexOf("\"))
			Help.ShowHelp(Me, appPath & "\docs\rt.chm", HelpNavigator.TableOfContents)
		Else
			Dim appPath As String = Me.startupProps.getPropertyString("APP_WORKING_INIT_PATH")
			appPath = appPath.Substring(0, appPath.LastIndexOf("\"))
			Help.ShowHelp(Me, appPath & "\docs\ped.chm", HelpNavigator.TableOfContents)
		End If

	End Sub
#End Region

End Class

#Region " Helpers "
''' <summary>
''' Declares the winmm PlaySound entry point and its flag bits for use by Sound.
''' </summary>
Public Class Helpers
	<System.Runtime.InteropServices.DllImport("winmm.dll", EntryPoint:="PlaySound", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
	Public Shared Function PlaySound(ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As PlaySoundFlags) As Integer
	End Function

	''' <summary>
	''' The Flags attribute lets the values be combined with Or, as Sound.Play does.
	''' </summary>
	<Flags()> _
	Public Enum PlaySoundFlags As Integer
		SND_SYNC = &H0
		SND_ASYNC = &H1
		SND_NODEFAULT = &H2
		SND_MEMORY = &H4
		SND_LOOP = &H8
		SND_NOSTOP = &H10
		SND_NOWAIT = &H2000
		SND_ALIAS = &H10000
		SND_ALIAS_ID = &H110000
		SND_FILENAME = &H20000
		SND_RESOURCE = &H40004
	End Enum
End Class
#End Region

''' <summary>
''' Plays a sound file through Helpers.PlaySound, either blocking or in the background.
''' </summary>
Public Class Sound
	Inherits Helpers

	Public Sub Play(ByVal strFileName As String, Optional ByVal synchron As Boolean = False)
		If synchron Then
			' SND_FILENAME makes the string a file path, and without SND_ASYNC the call returns
			' only when playback ends.
			Helpers.PlaySound(strFileName, IntPtr.Zero, PlaySoundFlags.SND_FILENAME)
		Else
			' With SND_ASYNC the call returns at once while the sound plays; MainForm_Load uses
			' this mode.
			Helpers.PlaySound(strFileName, IntPtr.Zero, _
			PlaySoundFlags.SND_ASYNC Or _
			PlaySoundFlags.SND_FILENAME)
		End If
	End Sub
End Class
