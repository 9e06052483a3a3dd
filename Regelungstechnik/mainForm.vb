Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Collections
Imports System.Drawing

Partial Public Class mainForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Every field here is WithEvents, so Handles clauses can bind to its events. Assigning a
	''' new instance moves those handlers from the old object to the new one, and assigning
	''' Nothing detaches them.
	''' </summary>
	Friend WithEvents ToolBar_Regelungstechnik As C1.Win.C1Command.C1ToolBar
	Friend WithEvents C1CommandLink_Datei_SpeichernUnter As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei_Einstellungen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei_Druckvorschau As C1.Win.C1Command.C1CommandLink
	Friend WithEvents ToolBar_Hilfe As C1.Win.C1Command.C1ToolBar
	Friend WithEvents C1CommandLink_Datei_Drucken As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' When a menu link and a toolbar link point at the same command, changing that command's
	''' Enabled or Checked state updates both entries together.
	''' </summary>
	Friend WithEvents C1CommandLinkTB_Datei_Neu As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_Datei_Öffnen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents ToolBar_Datei As C1.Win.C1Command.C1ToolBar
	Friend WithEvents C1CommandLinkTB_Datei_Speichern As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_Datei_Einstellungen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_Datei_Druckvorschau As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' A C1Command raises its Click event no matter which of its links the user activated, so one
	''' handler on the command serves its menu entry and its toolbar button alike.
	''' </summary>
	Friend WithEvents C1Command_Datei_Beenden As C1.Win.C1Command.C1Command
	''' <summary>
	''' Assigning a Value outside the Minimum to Maximum range throws ArgumentOutOfRangeException,
	''' so any progress figure must be clamped to that range before it is set.
	''' </summary>
	Friend WithEvents ProgressBarStatus As System.Windows.Forms.ProgressBar
	''' <summary>
	''' This is a separate instance from OpenFileDialog_PetriNetz, so each dialog keeps its own
	''' Filter and last FileName between uses.
	''' </summary>
	Friend WithEvents OpenFileDialog_Regelkreis As System.Windows.Forms.OpenFileDialog
	''' <summary>
	''' Windows Forms timers raise Tick on the UI thread, so handlers may touch controls
	''' directly, but a slow handler freezes the form while it runs.
	''' </summary>
	Friend WithEvents TimerRegelkreisÖffnen As System.Windows.Forms.Timer
	Friend WithEvents C1Command_Hile_Über As C1.Win.C1Command.C1Command
	''' <summary>
	''' A C1CommandMenu is itself a command whose own links form a drop-down list, so a nested
	''' submenu is built by linking one C1CommandMenu from inside another.
	''' </summary>
	Friend WithEvents C1CommandMenu_Regelungstechnik As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandLinkTB_Hilfe_Online As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandMenu_Datei_Neu As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandLink_Hilfe_Über As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' A Windows Forms Timer keeps raising Tick every Interval milliseconds for as long as it is
	''' Enabled, so a timer meant to fire once has to disable itself inside its handler.
	''' </summary>
	Friend WithEvents StartupShieldTimer As System.Windows.Forms.Timer
	Friend WithEvents C1Command_Datei_Neu_Regelkreis As C1.Win.C1Command.C1Command
	Friend WithEvents C1Command_Datei_Neu_PetriNetz As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandMenuTB_Neu As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandTB_Neu_Regelkreis As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandTB_Neu_PetriNetz As C1.Win.C1Command.C1Command
	''' <summary>
	''' Activating a link that targets a C1CommandMenu opens that menu's links as a submenu; the
	''' user then picks one of them.
	''' </summary>
	Friend WithEvents C1CommandMenu_Datei_Öffnen As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1Command_Datei_Öffnen_Regelkreis As C1.Win.C1Command.C1Command
	Friend WithEvents C1Command_Datei_Öffnen_PetriNetz As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandMenu1 As C1.Win.C1Command.C1CommandMenu
	''' <summary>
	''' A StatusBar draws its Panels collection only while ShowPanels is True; otherwise it shows
	''' just its Text property, and the StatusBarPanel fields stay out of sight.
	''' </summary>
	Friend WithEvents MainStatusBar As System.Windows.Forms.StatusBar
	Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
	Friend WithEvents C1Command_Hilfe_Online As C1.Win.C1Command.C1Command
	Friend WithEvents C1Command2 As C1.Win.C1Command.C1Command
	''' <summary>
	''' ShowDialog returns DialogResult.Cancel when the user dismisses the dialog, so FileName
	''' should be read only after ShowDialog has returned OK.
	''' </summary>
	Friend WithEvents OpenFileDialog_PetriNetz As System.Windows.Forms.OpenFileDialog
	''' <summary>
	''' Interval must be greater than zero, or assigning it throws ArgumentOutOfRangeException; the
	''' timer raises no Tick until Enabled is set to True or Start is called.
	''' </summary>
	Friend WithEvents TimerPetriNetzÖffnen As System.Windows.Forms.Timer
	Friend WithEvents C1CommandMenu_PetriNetz As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandLink_Regelungstechnik As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_PetriNetz As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_PetriNetz_Auswahl As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Auswahl As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Auswahl As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Stellen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Stellen As C1.Win.C1Command.C1Command
	''' <summary>
	''' Status bar panels are laid out from left to right in the order they sit in the Panels
	''' collection, not in the order their fields are declared.
	''' </summary>
	Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
	''' <summary>
	''' A C1CommandMdiList fills itself at run time with one entry for each open MDI child of the
	''' hosting form, so it shows nothing unless the form is an MDI container with children open.
	''' </summary>
	Friend WithEvents C1Command_Fenster_Liste As C1.Win.C1Command.C1CommandMdiList
	Friend WithEvents C1CommandLink_PetriNetz_Transitionen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Transitionen As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Verbindungen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Verbindungen As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Schritt As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Schritt As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Play As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Play As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Stop As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_PetriNetz_Stop As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_PetriNetz_Eigenschaften As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Hilfe_Online As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_Datei_Neu As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLinkTB_PetriNetz_Stellen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Transitionen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Verbindungen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Schritt As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Play As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_PetriNetz_Stop As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' Each toolbar holds its own CommandLinks collection, separate from the menu links, so hiding
	''' or rearranging this toolbar leaves the menu entries for the same commands unchanged.
	''' </summary>
	Friend WithEvents ToolBar_PetriNetz As C1.Win.C1Command.C1ToolBar
	Friend WithEvents C1CommandLink_RT_Antwortfunktion As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_RT_Antwortfunktion As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_RT_Ortskurve As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_RT_Ortskurve As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandMenu_Hilfe As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandLink1_RT_Bodediagramm As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_Datei_Öffnen As C1.Win.C1Command.C1Command
	Friend WithEvents C1Command_RT_Bodediagramm As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_RT_Wurzelortskurve As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_RT_Wurzelortskurve As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_RT_Formeln As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_RT_Formeln As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_Datei_Speichern As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_RT_Antwortfunktion As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_RT_Ortskurve As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_RT_Bodediagramm As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLinkTB_RT_Wurzelortskurve As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Hilfe As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_Datei_Schließen As C1.Win.C1Command.C1Command
	Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
	Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
	Friend WithEvents C1CommandLink_Fenster_Liste As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_Datei_Speichern As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandMenu_Fenster As C1.Win.C1Command.C1CommandMenu
	''' <summary>
	''' A C1MainMenu shows its CommandLinks as the form's top-level menu bar; each entry there links
	''' a C1CommandMenu, which supplies the drop-down beneath it.
	''' </summary>
	Friend WithEvents C1MainMenu1 As C1.Win.C1Command.C1MainMenu
	Friend WithEvents C1Command_Datei_SpeichernUnter As C1.Win.C1Command.C1Command
	''' <summary>
	''' A C1CommandDock arranges the toolbars placed inside it along one edge of the form, so a
	''' toolbar's position depends on its dock's settings as well as its own.
	''' </summary>
	Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
	Friend WithEvents C1CommandLink_Fenster As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei_Beenden As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandMenu_Datei As C1.Win.C1Command.C1CommandMenu
	Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' A C1CommandHolder keeps the commands for the form, and the commands shown on menus and
	''' toolbars are registered with it so that their links can find them.
	''' </summary>
	Friend WithEvents CommandHolder As C1.Win.C1Command.C1CommandHolder
	Friend WithEvents C1Command_Datei_Einstellungen As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1Command_Datei_Druckvorschau As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink_Datei_Schließen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei_Öffnen As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink_Datei_Neu As C1.Win.C1Command.C1CommandLink
	''' <summary>
	''' Because one command can back several links, setting Enabled on a command such as this one is
	''' the one place to switch a feature off for every menu entry and toolbar button that points to
	''' it.
	''' </summary>
	Friend WithEvents C1Command_Datei_Drucken As C1.Win.C1Command.C1Command

	''' <summary>
	''' This stays Nothing until a container is assigned, so any use must check for Nothing
	''' first.
	''' </summary>
	Private components As System.ComponentModel.IContainer

#End Region

#Region " Startup Behaviour (Splash-Window: StartupShieldForm) "

	''' <summary>
	''' This is Public and stays Nothing until assigned, so callers must check for Nothing
	''' before using it. Any code holding the form can replace it.
	''' </summary>
	Public startupShield As StartupShieldForm
	''' <summary>
	''' The same rules as theVoice apply: it is Nothing until assigned and replaceable from
	''' outside.
	''' </summary>
	Public theEar As Listener

#End Region

End Class
