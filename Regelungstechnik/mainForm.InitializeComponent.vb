Imports C1.Win.C1Command
Imports System.ComponentModel


Partial Public Class mainForm
    Inherits System.Windows.Forms.Form


#Region " Vom Windows Form Designer generierter Code "

    'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Sie kann mit dem Windows Form Designer modifiziert werden.
    'Die Verwendung des Code-Editors zur Bearbeitung ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(mainForm))
        Me.C1MainMenu1 = New C1.Win.C1Command.C1MainMenu
        Me.CommandHolder = New C1.Win.C1Command.C1CommandHolder
        Me.C1CommandMenu_Datei = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_Datei_Neu = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandMenu_Datei_Neu = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Neu_Regelkreis = New C1.Win.C1Command.C1Command
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Neu_PetriNetz = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Öffnen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandMenu_Datei_Öffnen = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Öffnen_Regelkreis = New C1.Win.C1Command.C1Command
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Öffnen_PetriNetz = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Schließen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Schließen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Speichern = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Speichern = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_SpeichernUnter = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_SpeichernUnter = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Einstellungen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Einstellungen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Druckvorschau = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Druckvorschau = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Drucken = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Drucken = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Datei_Beenden = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Datei_Beenden = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu_Fenster = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_Fenster_Liste = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Fenster_Liste = New C1.Win.C1Command.C1CommandMdiList
        Me.C1CommandMenu_Hilfe = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_Hilfe_Online = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Hilfe_Online = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Hilfe_Über = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Hile_Über = New C1.Win.C1Command.C1Command
        Me.C1Command_Datei_Neu = New C1.Win.C1Command.C1Command
        Me.C1Command_Datei_Öffnen = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu_Regelungstechnik = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_RT_Antwortfunktion = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_RT_Antwortfunktion = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_RT_Ortskurve = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_RT_Ortskurve = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1_RT_Bodediagramm = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_RT_Bodediagramm = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_RT_Wurzelortskurve = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_RT_Wurzelortskurve = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_RT_Formeln = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_RT_Formeln = New C1.Win.C1Command.C1Command
        Me.C1CommandMenuTB_Neu = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandTB_Neu_Regelkreis = New C1.Win.C1Command.C1Command
        Me.C1CommandTB_Neu_PetriNetz = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu1 = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink
        Me.C1Command1 = New C1.Win.C1Command.C1Command
        Me.C1Command2 = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu_PetriNetz = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_PetriNetz_Auswahl = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Auswahl = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Stellen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Stellen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Transitionen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Transitionen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Spracherkenner = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Spracherkenner = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Verbindungen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Verbindungen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Positiv = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Positiv = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Negativ = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Negativ = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Beschriftung = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Beschriftung = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Schritt = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Schritt = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Play = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Play = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Stop = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_Stop = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_PetriNetz_Eigenschaften = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_PetriNetz_SaveGraphic = New C1.Win.C1Command.C1Command
        Me.C1CommandMenu_Bearbeiten = New C1.Win.C1Command.C1CommandMenu
        Me.C1CommandLink_Bearbeiten_Ausschneiden = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Bearbeiten_Ausschneiden = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Bearbeiten_Kopieren = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Bearbeiten_Kopieren = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Bearbeiten_Einfügen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Bearbeiten_Einfügen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Bearbeiten_Löschen = New C1.Win.C1Command.C1CommandLink
        Me.C1Command_Bearbeiten_Löschen = New C1.Win.C1Command.C1Command
        Me.C1CommandLink_Bearbeiten_SelectAll = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandSelectAll = New C1.Win.C1Command.C1Command
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl
        Me.ImageList_Main = New System.Windows.Forms.ImageList(Me.components)
        Me.C1CommandLink_Datei = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink_Regelungstechnik = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink_PetriNetz = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink_Fenster = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink_Hilfe = New C1.Win.C1Command.C1CommandLink
        Me.ToolBar_Datei = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLinkTB_Datei_Neu = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Datei_Öffnen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Datei_Speichern = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Datei_Einstellungen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Datei_Druckvorschau = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock
        Me.ToolBar_Bearbeiten = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLinkTB_Bearbeiten_Ausschneiden = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Bearbeiten_Kopieren = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Bearbeiten_Einfügen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_Bearbeiten_Löschen = New C1.Win.C1Command.C1CommandLink
        Me.ToolBar_Regelungstechnik = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLinkTB_RT_Antwortfunktion = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_RT_Ortskurve = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_RT_Bodediagramm = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_RT_Wurzelortskurve = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_RT_Formeln = New C1.Win.C1Command.C1CommandLink
        Me.ToolBar_PetriNetz = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLinkTB_PetriNetz_Auswahl = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Stellen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Transitionen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Spracherkenner = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Verbindungen = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Positiv = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Negativ = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Beschriftung = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Schritt = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Play = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_Stop = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLinkTB_PetriNetz_SaveGraphic = New C1.Win.C1Command.C1CommandLink
        Me.ToolBar_Hilfe = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLinkTB_Hilfe_Online = New C1.Win.C1Command.C1CommandLink
        Me.MainStatusBar = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.ProgressBarStatus = New System.Windows.Forms.ProgressBar
        Me.StartupShieldTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog_Regelkreis = New System.Windows.Forms.OpenFileDialog
        Me.TimerRegelkreisÖffnen = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog_PetriNetz = New System.Windows.Forms.OpenFileDialog
        Me.TimerPetriNetzÖffnen = New System.Windows.Forms.Timer(Me.components)
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink11 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink12 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink13 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink14 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink15 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink16 = New C1.Win.C1Command.C1CommandLink
        Me.HelpProviderMain = New System.Windows.Forms.HelpProvider
        Me.AudioBar = New System.Windows.Forms.ProgressBar
        CType(Me.CommandHolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1MainMenu1
        '
        Me.C1MainMenu1.CommandHolder = Me.CommandHolder
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink_Datei)
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink1)
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink_Regelungstechnik)
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink_PetriNetz)
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink_Fenster)
        Me.C1MainMenu1.CommandLinks.Add(Me.C1CommandLink_Hilfe)
        Me.C1MainMenu1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.C1MainMenu1.Name = "C1MainMenu1"
        Me.C1MainMenu1.Size = New System.Drawing.Size(1016, 23)
        Me.C1MainMenu1.Text = "MainMenu"
        '
        'CommandHolder
        '
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Datei)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Fenster)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Hilfe)
        Me.CommandHolder.Commands.Add(Me.C1Command_Fenster_Liste)
        Me.CommandHolder.Commands.Add(Me.C1Command_Hilfe_Online)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Neu)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Öffnen)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Schließen)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Speichern)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_SpeichernUnter)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Einstellungen)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Druckvorschau)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Drucken)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Beenden)
        Me.CommandHolder.Commands.Add(Me.C1Command_Hile_Über)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Regelungstechnik)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Datei_Neu)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Neu_Regelkreis)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Neu_PetriNetz)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenuTB_Neu)
        Me.CommandHolder.Commands.Add(Me.C1CommandTB_Neu_Regelkreis)
        Me.CommandHolder.Commands.Add(Me.C1CommandTB_Neu_PetriNetz)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Datei_Öffnen)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Öffnen_Regelkreis)
        Me.CommandHolder.Commands.Add(Me.C1Command_Datei_Öffnen_PetriNetz)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu1)
        Me.CommandHolder.Commands.Add(Me.C1Command1)
        Me.CommandHolder.Commands.Add(Me.C1Command2)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_PetriNetz)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Auswahl)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Stellen)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Transitionen)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Verbindungen)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Schritt)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Play)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Stop)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_SaveGraphic)
        Me.CommandHolder.Commands.Add(Me.C1Command_RT_Antwortfunktion)
        Me.CommandHolder.Commands.Add(Me.C1Command_RT_Ortskurve)
        Me.CommandHolder.Commands.Add(Me.C1Command_RT_Bodediagramm)
        Me.CommandHolder.Commands.Add(Me.C1Command_RT_Wurzelortskurve)
        Me.CommandHolder.Commands.Add(Me.C1Command_RT_Formeln)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Beschriftung)
        Me.CommandHolder.Commands.Add(Me.C1CommandMenu_Bearbeiten)
        Me.CommandHolder.Commands.Add(Me.C1Command_Bearbeiten_Ausschneiden)
        Me.CommandHolder.Commands.Add(Me.C1Command_Bearbeiten_Kopieren)
        Me.CommandHolder.Commands.Add(Me.C1Command_Bearbeiten_Einfügen)
        Me.CommandHolder.Commands.Add(Me.C1Command_Bearbeiten_Löschen)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Positiv)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Negativ)
        Me.CommandHolder.Commands.Add(Me.C1CommandControl1)
        Me.CommandHolder.Commands.Add(Me.C1Command_PetriNetz_Spracherkenner)
        Me.CommandHolder.Commands.Add(Me.C1CommandSelectAll)
        Me.CommandHolder.ImageList = Me.ImageList_Main
        Me.CommandHolder.LookAndFeel = C1.Win.C1Command.LookAndFeelEnum.Office2003
        Me.CommandHolder.Owner = Me
        '
        'C1CommandMenu_Datei
        '
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Neu)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Öffnen)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Schließen)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Speichern)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_SpeichernUnter)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Einstellungen)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Druckvorschau)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Drucken)
        Me.C1CommandMenu_Datei.CommandLinks.Add(Me.C1CommandLink_Datei_Beenden)
        Me.C1CommandMenu_Datei.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Datei.Name = "C1CommandMenu_Datei"
        Me.C1CommandMenu_Datei.Text = "Datei"
        '
        'C1CommandLink_Datei_Neu
        '
        Me.C1CommandLink_Datei_Neu.Command = Me.C1CommandMenu_Datei_Neu
        Me.C1CommandLink_Datei_Neu.Text = "Neu"
        '
        'C1CommandMenu_Datei_Neu
        '
        Me.C1CommandMenu_Datei_Neu.CommandLinks.Add(Me.C1CommandLink3)
        Me.C1CommandMenu_Datei_Neu.CommandLinks.Add(Me.C1CommandLink4)
        Me.C1CommandMenu_Datei_Neu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Datei_Neu.ImageIndex = 0
        Me.C1CommandMenu_Datei_Neu.Name = "C1CommandMenu_Datei_Neu"
        Me.C1CommandMenu_Datei_Neu.Text = "Neu"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.C1Command_Datei_Neu_Regelkreis
        '
        'C1Command_Datei_Neu_Regelkreis
        '
        Me.C1Command_Datei_Neu_Regelkreis.ImageIndex = 2
        Me.C1Command_Datei_Neu_Regelkreis.Name = "C1Command_Datei_Neu_Regelkreis"
        Me.C1Command_Datei_Neu_Regelkreis.Text = "Regelkreis"
        Me.C1Command_Datei_Neu_Regelkreis.Visible = False
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.C1Command_Datei_Neu_PetriNetz
        '
        'C1Command_Datei_Neu_PetriNetz
        '
        Me.C1Command_Datei_Neu_PetriNetz.ImageIndex = 3
        Me.C1Command_Datei_Neu_PetriNetz.Name = "C1Command_Datei_Neu_PetriNetz"
        Me.C1Command_Datei_Neu_PetriNetz.Text = "Petri-Netz"
        '
        'C1CommandLink_Datei_Öffnen
        '
        Me.C1CommandLink_Datei_Öffnen.Command = Me.C1CommandMenu_Datei_Öffnen
        Me.C1CommandLink_Datei_Öffnen.Text = "Öffnen"
        '
        'C1CommandMenu_Datei_Öffnen
        '
        Me.C1CommandMenu_Datei_Öffnen.CommandLinks.Add(Me.C1CommandLink7)
        Me.C1CommandMenu_Datei_Öffnen.CommandLinks.Add(Me.C1CommandLink8)
        Me.C1CommandMenu_Datei_Öffnen.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Datei_Öffnen.ImageIndex = 1
        Me.C1CommandMenu_Datei_Öffnen.Name = "C1CommandMenu_Datei_Öffnen"
        Me.C1CommandMenu_Datei_Öffnen.Text = "Öffnen"
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.C1Command_Datei_Öffnen_Regelkreis
        '
        'C1Command_Datei_Öffnen_Regelkreis
        '
        Me.C1Command_Datei_Öffnen_Regelkreis.ImageIndex = 2
        Me.C1Command_Datei_Öffnen_Regelkreis.Name = "C1Command_Datei_Öffnen_Regelkreis"
        Me.C1Command_Datei_Öffnen_Regelkreis.Text = "Regelkreis"
        Me.C1Command_Datei_Öffnen_Regelkreis.Visible = False
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1Command_Datei_Öffnen_PetriNetz
        '
        'C1Command_Datei_Öffnen_PetriNetz
        '
        Me.C1Command_Datei_Öffnen_PetriNetz.ImageIndex = 3
        Me.C1Command_Datei_Öffnen_PetriNetz.Name = "C1Command_Datei_Öffnen_PetriNetz"
        Me.C1Command_Datei_Öffnen_PetriNetz.Text = "Petri-Netz"
        '
        'C1CommandLink_Datei_Schließen
        '
        Me.C1CommandLink_Datei_Schließen.Command = Me.C1Command_Datei_Schließen
        '
        'C1Command_Datei_Schließen
        '
        Me.C1Command_Datei_Schließen.Enabled = False
        Me.C1Command_Datei_Schließen.ImageIndex = 4
        Me.C1Command_Datei_Schließen.Name = "C1Command_Datei_Schließen"
        Me.C1Command_Datei_Schließen.Text = "Schließen"
        '
        'C1CommandLink_Datei_Speichern
        '
        Me.C1CommandLink_Datei_Speichern.Command = Me.C1Command_Datei_Speichern
        Me.C1CommandLink_Datei_Speichern.Delimiter = True
        '
        'C1Command_Datei_Speichern
        '
        Me.C1Command_Datei_Speichern.Enabled = False
        Me.C1Command_Datei_Speichern.ImageIndex = 5
        Me.C1Command_Datei_Speichern.Name = "C1Command_Datei_Speichern"
        Me.C1Command_Datei_Speichern.Text = "Speichern"
        '
        'C1CommandLink_Datei_SpeichernUnter
        '
        Me.C1CommandLink_Datei_SpeichernUnter.Command = Me.C1Command_Datei_SpeichernUnter
        '
        'C1Command_Datei_SpeichernUnter
        '
        Me.C1Command_Datei_SpeichernUnter.Enabled = False
        Me.C1Command_Datei_SpeichernUnter.ImageIndex = 6
        Me.C1Command_Datei_SpeichernUnter.Name = "C1Command_Datei_SpeichernUnter"
        Me.C1Command_Datei_SpeichernUnter.Text = "Speichern unter..."
        '
        'C1CommandLink_Datei_Einstellungen
        '
        Me.C1CommandLink_Datei_Einstellungen.Command = Me.C1Command_Datei_Einstellungen
        Me.C1CommandLink_Datei_Einstellungen.Delimiter = True
        Me.C1CommandLink_Datei_Einstellungen.Text = "Einstellungen..."
        '
        'C1Command_Datei_Einstellungen
        '
        Me.C1Command_Datei_Einstellungen.Enabled = False
        Me.C1Command_Datei_Einstellungen.ImageIndex = 7
        Me.C1Command_Datei_Einstellungen.Name = "C1Command_Datei_Einstellungen"
        Me.C1Command_Datei_Einstellungen.Text = "Einstellungen"
        '
        'C1CommandLink_Datei_Druckvorschau
        '
        Me.C1CommandLink_Datei_Druckvorschau.Command = Me.C1Command_Datei_Druckvorschau
        Me.C1CommandLink_Datei_Druckvorschau.Delimiter = True
        '
        'C1Command_Datei_Druckvorschau
        '
        Me.C1Command_Datei_Druckvorschau.Enabled = False
        Me.C1Command_Datei_Druckvorschau.ImageIndex = 8
        Me.C1Command_Datei_Druckvorschau.Name = "C1Command_Datei_Druckvorschau"
        Me.C1Command_Datei_Druckvorschau.Text = "Druckvorschau..."
        '
        'C1CommandLink_Datei_Drucken
        '
        Me.C1CommandLink_Datei_Drucken.Command = Me.C1Command_Datei_Drucken
        '
        'C1Command_Datei_Drucken
        '
        Me.C1Command_Datei_Drucken.Enabled = False
        Me.C1Command_Datei_Drucken.ImageIndex = 9
        Me.C1Command_Datei_Drucken.Name = "C1Command_Datei_Drucken"
        Me.C1Command_Datei_Drucken.Text = "Drucken..."
        '
        'C1CommandLink_Datei_Beenden
        '
        Me.C1CommandLink_Datei_Beenden.Command = Me.C1Command_Datei_Beenden
        Me.C1CommandLink_Datei_Beenden.Delimiter = True
        '
        'C1Command_Datei_Beenden
        '
        Me.C1Command_Datei_Beenden.Name = "C1Command_Datei_Beenden"
        Me.C1Command_Datei_Beenden.Text = "Beenden"
        '
        'C1CommandMenu_Fenster
        '
        Me.C1CommandMenu_Fenster.CommandLinks.Add(Me.C1CommandLink_Fenster_Liste)
        Me.C1CommandMenu_Fenster.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Fenster.Name = "C1CommandMenu_Fenster"
        Me.C1CommandMenu_Fenster.Text = "Fenster"
        '
        'C1CommandLink_Fenster_Liste
        '
        Me.C1CommandLink_Fenster_Liste.Command = Me.C1Command_Fenster_Liste
        '
        'C1Command_Fenster_Liste
        '
        Me.C1Command_Fenster_Liste.Name = "C1Command_Fenster_Liste"
        '
        'C1CommandMenu_Hilfe
        '
        Me.C1CommandMenu_Hilfe.CommandLinks.Add(Me.C1CommandLink_Hilfe_Online)
        Me.C1CommandMenu_Hilfe.CommandLinks.Add(Me.C1CommandLink_Hilfe_Über)
        Me.C1CommandMenu_Hilfe.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Hilfe.Name = "C1CommandMenu_Hilfe"
        Me.C1CommandMenu_Hilfe.Text = "Hilfe"
        '
        'C1CommandLink_Hilfe_Online
        '
        Me.C1CommandLink_Hilfe_Online.Command = Me.C1Command_Hilfe_Online
        '
        'C1Command_Hilfe_Online
        '
        Me.C1Command_Hilfe_Online.ImageIndex = 24
        Me.C1Command_Hilfe_Online.Name = "C1Command_Hilfe_Online"
        Me.C1Command_Hilfe_Online.Text = "Online Hilfe..."
        '
        'C1CommandLink_Hilfe_Über
        '
        Me.C1CommandLink_Hilfe_Über.Command = Me.C1Command_Hile_Über
        Me.C1CommandLink_Hilfe_Über.Delimiter = True
        '
        'C1Command_Hile_Über
        '
        Me.C1Command_Hile_Über.ImageIndex = 25
        Me.C1Command_Hile_Über.Name = "C1Command_Hile_Über"
        Me.C1Command_Hile_Über.Text = "Über..."
        '
        'C1Command_Datei_Neu
        '
        Me.C1Command_Datei_Neu.DropDown = True
        Me.C1Command_Datei_Neu.Name = "C1Command_Datei_Neu"
        Me.C1Command_Datei_Neu.Text = "Neu..."
        '
        'C1Command_Datei_Öffnen
        '
        Me.C1Command_Datei_Öffnen.DropDown = True
        Me.C1Command_Datei_Öffnen.Name = "C1Command_Datei_Öffnen"
        Me.C1Command_Datei_Öffnen.Text = "Öffnen..."
        '
        'C1CommandMenu_Regelungstechnik
        '
        Me.C1CommandMenu_Regelungstechnik.CommandLinks.Add(Me.C1CommandLink_RT_Antwortfunktion)
        Me.C1CommandMenu_Regelungstechnik.CommandLinks.Add(Me.C1CommandLink_RT_Ortskurve)
        Me.C1CommandMenu_Regelungstechnik.CommandLinks.Add(Me.C1CommandLink1_RT_Bodediagramm)
        Me.C1CommandMenu_Regelungstechnik.CommandLinks.Add(Me.C1CommandLink_RT_Wurzelortskurve)
        Me.C1CommandMenu_Regelungstechnik.CommandLinks.Add(Me.C1CommandLink_RT_Formeln)
        Me.C1CommandMenu_Regelungstechnik.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Regelungstechnik.Name = "C1CommandMenu_Regelungstechnik"
        Me.C1CommandMenu_Regelungstechnik.Text = "Regelungstechnik"
        '
        'C1CommandLink_RT_Antwortfunktion
        '
        Me.C1CommandLink_RT_Antwortfunktion.Command = Me.C1Command_RT_Antwortfunktion
        '
        'C1Command_RT_Antwortfunktion
        '
        Me.C1Command_RT_Antwortfunktion.ImageIndex = 10
        Me.C1Command_RT_Antwortfunktion.Name = "C1Command_RT_Antwortfunktion"
        Me.C1Command_RT_Antwortfunktion.Text = "Antwortfunktion"
        '
        'C1CommandLink_RT_Ortskurve
        '
        Me.C1CommandLink_RT_Ortskurve.Command = Me.C1Command_RT_Ortskurve
        '
        'C1Command_RT_Ortskurve
        '
        Me.C1Command_RT_Ortskurve.ImageIndex = 11
        Me.C1Command_RT_Ortskurve.Name = "C1Command_RT_Ortskurve"
        Me.C1Command_RT_Ortskurve.Text = "Ortskurve"
        '
        'C1CommandLink1_RT_Bodediagramm
        '
        Me.C1CommandLink1_RT_Bodediagramm.Command = Me.C1Command_RT_Bodediagramm
        '
        'C1Command_RT_Bodediagramm
        '
        Me.C1Command_RT_Bodediagramm.ImageIndex = 12
        Me.C1Command_RT_Bodediagramm.Name = "C1Command_RT_Bodediagramm"
        Me.C1Command_RT_Bodediagramm.Text = "Bodediagramm"
        '
        'C1CommandLink_RT_Wurzelortskurve
        '
        Me.C1CommandLink_RT_Wurzelortskurve.Command = Me.C1Command_RT_Wurzelortskurve
        '
        'C1Command_RT_Wurzelortskurve
        '
        Me.C1Command_RT_Wurzelortskurve.ImageIndex = 13
        Me.C1Command_RT_Wurzelortskurve.Name = "C1Command_RT_Wurzelortskurve"
        Me.C1Command_RT_Wurzelortskurve.Text = "Wurzelortskurve"
        '
        'C1CommandLink_RT_Formeln
        '
        Me.C1CommandLink_RT_Formeln.Command = Me.C1Command_RT_Formeln
        '
        'C1Command_RT_Formeln
        '
        Me.C1Command_RT_Formeln.ImageIndex = 14
        Me.C1Command_RT_Formeln.Name = "C1Command_RT_Formeln"
        Me.C1Command_RT_Formeln.Text = "Formeln"
        '
        'C1CommandMenuTB_Neu
        '
        Me.C1CommandMenuTB_Neu.CommandLinks.Add(Me.C1CommandLink5)
        Me.C1CommandMenuTB_Neu.CommandLinks.Add(Me.C1CommandLink6)
        Me.C1CommandMenuTB_Neu.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenuTB_Neu.ImageIndex = 0
        Me.C1CommandMenuTB_Neu.Name = "C1CommandMenuTB_Neu"
        Me.C1CommandMenuTB_Neu.Text = "Neu"
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.C1Command_Datei_Neu_Regelkreis
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.C1Command_Datei_Neu_PetriNetz
        '
        'C1CommandTB_Neu_Regelkreis
        '
        Me.C1CommandTB_Neu_Regelkreis.Name = "C1CommandTB_Neu_Regelkreis"
        Me.C1CommandTB_Neu_Regelkreis.Text = "Regelkreis"
        '
        'C1CommandTB_Neu_PetriNetz
        '
        Me.C1CommandTB_Neu_PetriNetz.Name = "C1CommandTB_Neu_PetriNetz"
        Me.C1CommandTB_Neu_PetriNetz.Text = "Petri-Netz"
        '
        'C1CommandMenu1
        '
        Me.C1CommandMenu1.CommandLinks.Add(Me.C1CommandLink9)
        Me.C1CommandMenu1.CommandLinks.Add(Me.C1CommandLink10)
        Me.C1CommandMenu1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu1.ImageIndex = 1
        Me.C1CommandMenu1.Name = "C1CommandMenu1"
        Me.C1CommandMenu1.Text = "Öffnen..."
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1Command_Datei_Öffnen_Regelkreis
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.Command = Me.C1Command_Datei_Öffnen_PetriNetz
        '
        'C1Command1
        '
        Me.C1Command1.Name = "C1Command1"
        Me.C1Command1.Text = "Regelkreis"
        '
        'C1Command2
        '
        Me.C1Command2.Name = "C1Command2"
        Me.C1Command2.Text = "Petri-Netz"
        '
        'C1CommandMenu_PetriNetz
        '
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Auswahl)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Stellen)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Transitionen)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Spracherkenner)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Verbindungen)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Positiv)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Negativ)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Beschriftung)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Schritt)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Play)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Stop)
        Me.C1CommandMenu_PetriNetz.CommandLinks.Add(Me.C1CommandLink_PetriNetz_Eigenschaften)
        Me.C1CommandMenu_PetriNetz.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_PetriNetz.Name = "C1CommandMenu_PetriNetz"
        Me.C1CommandMenu_PetriNetz.Text = "Petri-Netz"
        '
        'C1CommandLink_PetriNetz_Auswahl
        '
        Me.C1CommandLink_PetriNetz_Auswahl.Command = Me.C1Command_PetriNetz_Auswahl
        '
        'C1Command_PetriNetz_Auswahl
        '
        Me.C1Command_PetriNetz_Auswahl.Checked = True
        Me.C1Command_PetriNetz_Auswahl.ImageIndex = 15
        Me.C1Command_PetriNetz_Auswahl.Name = "C1Command_PetriNetz_Auswahl"
        Me.C1Command_PetriNetz_Auswahl.Text = "Auswahl"
        '
        'C1CommandLink_PetriNetz_Stellen
        '
        Me.C1CommandLink_PetriNetz_Stellen.Command = Me.C1Command_PetriNetz_Stellen
        '
        'C1Command_PetriNetz_Stellen
        '
        Me.C1Command_PetriNetz_Stellen.ImageIndex = 16
        Me.C1Command_PetriNetz_Stellen.Name = "C1Command_PetriNetz_Stellen"
        Me.C1Command_PetriNetz_Stellen.Text = "Stellen"
        '
        'C1CommandLink_PetriNetz_Transitionen
        '
        Me.C1CommandLink_PetriNetz_Transitionen.Command = Me.C1Command_PetriNetz_Transitionen
        '
        'C1Command_PetriNetz_Transitionen
        '
        Me.C1Command_PetriNetz_Transitionen.ImageIndex = 17
        Me.C1Command_PetriNetz_Transitionen.Name = "C1Command_PetriNetz_Transitionen"
        Me.C1Command_PetriNetz_Transitionen.Text = "Transitionen"
        '
        'C1CommandLink_PetriNetz_Spracherkenner
        '
        Me.C1CommandLink_PetriNetz_Spracherkenner.Command = Me.C1Command_PetriNetz_Spracherkenner
        '
        'C1Command_PetriNetz_Spracherkenner
        '
        Me.C1Command_PetriNetz_Spracherkenner.ImageIndex = 34
        Me.C1Command_PetriNetz_Spracherkenner.Name = "C1Command_PetriNetz_Spracherkenner"
        Me.C1Command_PetriNetz_Spracherkenner.Text = "Spracherkenner"
        '
        'C1CommandLink_PetriNetz_Verbindungen
        '
        Me.C1CommandLink_PetriNetz_Verbindungen.Command = Me.C1Command_PetriNetz_Verbindungen
        '
        'C1Command_PetriNetz_Verbindungen
        '
        Me.C1Command_PetriNetz_Verbindungen.ImageIndex = 18
        Me.C1Command_PetriNetz_Verbindungen.Name = "C1Command_PetriNetz_Verbindungen"
        Me.C1Command_PetriNetz_Verbindungen.Text = "Verbindungen"
        '
        'C1CommandLink_PetriNetz_Positiv
        '
        Me.C1CommandLink_PetriNetz_Positiv.Command = Me.C1Command_PetriNetz_Positiv
        '
        'C1Command_PetriNetz_Positiv
        '
        Me.C1Command_PetriNetz_Positiv.ImageIndex = 31
        Me.C1Command_PetriNetz_Positiv.Name = "C1Command_PetriNetz_Positiv"
        Me.C1Command_PetriNetz_Positiv.Text = "Positive Kommunikationslinie"
        '
        'C1CommandLink_PetriNetz_Negativ
        '
        Me.C1CommandLink_PetriNetz_Negativ.Command = Me.C1Command_PetriNetz_Negativ
        '
        'C1Command_PetriNetz_Negativ
        '
        Me.C1Command_PetriNetz_Negativ.ImageIndex = 32
        Me.C1Command_PetriNetz_Negativ.Name = "C1Command_PetriNetz_Negativ"
        Me.C1Command_PetriNetz_Negativ.Text = "Negative Kommunikationslinie"
        '
        'C1CommandLink_PetriNetz_Beschriftung
        '
        Me.C1CommandLink_PetriNetz_Beschriftung.Command = Me.C1Command_PetriNetz_Beschriftung
        '
        'C1Command_PetriNetz_Beschriftung
        '
        Me.C1Command_PetriNetz_Beschriftung.ImageIndex = 19
        Me.C1Command_PetriNetz_Beschriftung.Name = "C1Command_PetriNetz_Beschriftung"
        Me.C1Command_PetriNetz_Beschriftung.Text = "Beschriftung"
        '
        'C1CommandLink_PetriNetz_Schritt
        '
        Me.C1CommandLink_PetriNetz_Schritt.Command = Me.C1Command_PetriNetz_Schritt
        Me.C1CommandLink_PetriNetz_Schritt.Delimiter = True
        '
        'C1Command_PetriNetz_Schritt
        '
        Me.C1Command_PetriNetz_Schritt.ImageIndex = 20
        Me.C1Command_PetriNetz_Schritt.Name = "C1Command_PetriNetz_Schritt"
        Me.C1Command_PetriNetz_Schritt.Text = "Schritt"
        '
        'C1CommandLink_PetriNetz_Play
        '
        Me.C1CommandLink_PetriNetz_Play.Command = Me.C1Command_PetriNetz_Play
        '
        'C1Command_PetriNetz_Play
        '
        Me.C1Command_PetriNetz_Play.ImageIndex = 21
        Me.C1Command_PetriNetz_Play.Name = "C1Command_PetriNetz_Play"
        Me.C1Command_PetriNetz_Play.Text = "Play"
        '
        'C1CommandLink_PetriNetz_Stop
        '
        Me.C1CommandLink_PetriNetz_Stop.Command = Me.C1Command_PetriNetz_Stop
        '
        'C1Command_PetriNetz_Stop
        '
        Me.C1Command_PetriNetz_Stop.ImageIndex = 22
        Me.C1Command_PetriNetz_Stop.Name = "C1Command_PetriNetz_Stop"
        Me.C1Command_PetriNetz_Stop.Text = "Stop"
        '
        'C1CommandLink_PetriNetz_Eigenschaften
        '
        Me.C1CommandLink_PetriNetz_Eigenschaften.Command = Me.C1Command_PetriNetz_SaveGraphic
        Me.C1CommandLink_PetriNetz_Eigenschaften.Delimiter = True
        '
        'C1Command_PetriNetz_SaveGraphic
        '
        Me.C1Command_PetriNetz_SaveGraphic.ImageIndex = 33
        Me.C1Command_PetriNetz_SaveGraphic.Name = "C1Command_PetriNetz_SaveGraphic"
        Me.C1Command_PetriNetz_SaveGraphic.Text = "Grafik speichern..."
        '
        'C1CommandMenu_Bearbeiten
        '
        Me.C1CommandMenu_Bearbeiten.CommandLinks.Add(Me.C1CommandLink_Bearbeiten_Ausschneiden)
        Me.C1CommandMenu_Bearbeiten.CommandLinks.Add(Me.C1CommandLink_Bearbeiten_Kopieren)
        Me.C1CommandMenu_Bearbeiten.CommandLinks.Add(Me.C1CommandLink_Bearbeiten_Einfügen)
        Me.C1CommandMenu_Bearbeiten.CommandLinks.Add(Me.C1CommandLink_Bearbeiten_Löschen)
        Me.C1CommandMenu_Bearbeiten.CommandLinks.Add(Me.C1CommandLink_Bearbeiten_SelectAll)
        Me.C1CommandMenu_Bearbeiten.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.C1CommandMenu_Bearbeiten.Name = "C1CommandMenu_Bearbeiten"
        Me.C1CommandMenu_Bearbeiten.Text = "Bearbeiten"
        '
        'C1CommandLink_Bearbeiten_Ausschneiden
        '
        Me.C1CommandLink_Bearbeiten_Ausschneiden.Command = Me.C1Command_Bearbeiten_Ausschneiden
        '
        'C1Command_Bearbeiten_Ausschneiden
        '
        Me.C1Command_Bearbeiten_Ausschneiden.Enabled = False
        Me.C1Command_Bearbeiten_Ausschneiden.ImageIndex = 26
        Me.C1Command_Bearbeiten_Ausschneiden.Name = "C1Command_Bearbeiten_Ausschneiden"
        Me.C1Command_Bearbeiten_Ausschneiden.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.C1Command_Bearbeiten_Ausschneiden.Text = "Ausschneiden"
        '
        'C1CommandLink_Bearbeiten_Kopieren
        '
        Me.C1CommandLink_Bearbeiten_Kopieren.Command = Me.C1Command_Bearbeiten_Kopieren
        '
        'C1Command_Bearbeiten_Kopieren
        '
        Me.C1Command_Bearbeiten_Kopieren.Enabled = False
        Me.C1Command_Bearbeiten_Kopieren.ImageIndex = 27
        Me.C1Command_Bearbeiten_Kopieren.Name = "C1Command_Bearbeiten_Kopieren"
        Me.C1Command_Bearbeiten_Kopieren.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.C1Command_Bearbeiten_Kopieren.Text = "Kopieren"
        '
        'C1CommandLink_Bearbeiten_Einfügen
        '
        Me.C1CommandLink_Bearbeiten_Einfügen.Command = Me.C1Command_Bearbeiten_Einfügen
        '
        'C1Command_Bearbeiten_Einfügen
        '
        Me.C1Command_Bearbeiten_Einfügen.Enabled = False
        Me.C1Command_Bearbeiten_Einfügen.ImageIndex = 28
        Me.C1Command_Bearbeiten_Einfügen.Name = "C1Command_Bearbeiten_Einfügen"
        Me.C1Command_Bearbeiten_Einfügen.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.C1Command_Bearbeiten_Einfügen.Text = "Einfügen"
        '
        'C1CommandLink_Bearbeiten_Löschen
        '
        Me.C1CommandLink_Bearbeiten_Löschen.Command = Me.C1Command_Bearbeiten_Löschen
        Me.C1CommandLink_Bearbeiten_Löschen.Delimiter = True
        '
        'C1Command_Bearbeiten_Löschen
        '
        Me.C1Command_Bearbeiten_Löschen.Enabled = False
        Me.C1Command_Bearbeiten_Löschen.ImageIndex = 29
        Me.C1Command_Bearbeiten_Löschen.Name = "C1Command_Bearbeiten_Löschen"
        Me.C1Command_Bearbeiten_Löschen.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.C1Command_Bearbeiten_Löschen.Text = "Löschen"
        '
        'C1CommandLink_Bearbeiten_SelectAll
        '
        Me.C1CommandLink_Bearbeiten_SelectAll.Command = Me.C1CommandSelectAll
        Me.C1CommandLink_Bearbeiten_SelectAll.Delimiter = True
        '
        'C1CommandSelectAll
        '
        Me.C1CommandSelectAll.Name = "C1CommandSelectAll"
        Me.C1CommandSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.C1CommandSelectAll.Text = "Alles auswählen"
        '
        'C1CommandControl1
        '
        Me.C1CommandControl1.Name = "C1CommandControl1"
        '
        'ImageList_Main
        '
        Me.ImageList_Main.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList_Main.ImageStream = CType(resources.GetObject("ImageList_Main.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Main.TransparentColor = System.Drawing.Color.Transparent
        '
        'C1CommandLink_Datei
        '
        Me.C1CommandLink_Datei.Command = Me.C1CommandMenu_Datei
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.Command = Me.C1CommandMenu_Bearbeiten
        '
        'C1CommandLink_Regelungstechnik
        '
        Me.C1CommandLink_Regelungstechnik.Command = Me.C1CommandMenu_Regelungstechnik
        '
        'C1CommandLink_PetriNetz
        '
        Me.C1CommandLink_PetriNetz.Command = Me.C1CommandMenu_PetriNetz
        '
        'C1CommandLink_Fenster
        '
        Me.C1CommandLink_Fenster.Command = Me.C1CommandMenu_Fenster
        '
        'C1CommandLink_Hilfe
        '
        Me.C1CommandLink_Hilfe.Command = Me.C1CommandMenu_Hilfe
        '
        'ToolBar_Datei
        '
        Me.ToolBar_Datei.CausesValidation = False
        Me.ToolBar_Datei.CommandHolder = Me.CommandHolder
        Me.ToolBar_Datei.CommandLinks.Add(Me.C1CommandLinkTB_Datei_Neu)
        Me.ToolBar_Datei.CommandLinks.Add(Me.C1CommandLinkTB_Datei_Öffnen)
        Me.ToolBar_Datei.CommandLinks.Add(Me.C1CommandLinkTB_Datei_Speichern)
        Me.ToolBar_Datei.CommandLinks.Add(Me.C1CommandLinkTB_Datei_Einstellungen)
        Me.ToolBar_Datei.CommandLinks.Add(Me.C1CommandLinkTB_Datei_Druckvorschau)
        Me.ToolBar_Datei.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar_Datei.Name = "ToolBar_Datei"
        Me.ToolBar_Datei.Size = New System.Drawing.Size(170, 24)
        Me.ToolBar_Datei.Text = "Datei"
        '
        'C1CommandLinkTB_Datei_Neu
        '
        Me.C1CommandLinkTB_Datei_Neu.Command = Me.C1CommandMenuTB_Neu
        Me.C1CommandLinkTB_Datei_Neu.Text = "Neu"
        '
        'C1CommandLinkTB_Datei_Öffnen
        '
        Me.C1CommandLinkTB_Datei_Öffnen.Command = Me.C1CommandMenu1
        '
        'C1CommandLinkTB_Datei_Speichern
        '
        Me.C1CommandLinkTB_Datei_Speichern.Command = Me.C1Command_Datei_Speichern
        Me.C1CommandLinkTB_Datei_Speichern.Delimiter = True
        '
        'C1CommandLinkTB_Datei_Einstellungen
        '
        Me.C1CommandLinkTB_Datei_Einstellungen.Command = Me.C1Command_Datei_Einstellungen
        Me.C1CommandLinkTB_Datei_Einstellungen.Delimiter = True
        '
        'C1CommandLinkTB_Datei_Druckvorschau
        '
        Me.C1CommandLinkTB_Datei_Druckvorschau.Command = Me.C1Command_Datei_Druckvorschau
        Me.C1CommandLinkTB_Datei_Druckvorschau.Delimiter = True
        '
        'C1CommandDock1
        '
        Me.C1CommandDock1.AllowFloat = False
        Me.C1CommandDock1.AutoDockBottom = False
        Me.C1CommandDock1.AutoDockLeft = False
        Me.C1CommandDock1.AutoDockRight = False
        Me.C1CommandDock1.AutoDockTop = False
        Me.C1CommandDock1.AutoSize = False
        Me.C1CommandDock1.CausesValidation = False
        Me.C1CommandDock1.Controls.Add(Me.ToolBar_Bearbeiten)
        Me.C1CommandDock1.Controls.Add(Me.ToolBar_Regelungstechnik)
        Me.C1CommandDock1.Controls.Add(Me.ToolBar_PetriNetz)
        Me.C1CommandDock1.Controls.Add(Me.ToolBar_Hilfe)
        Me.C1CommandDock1.Controls.Add(Me.ToolBar_Datei)
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(0, 23)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(1016, 26)
        '
        'ToolBar_Bearbeiten
        '
        Me.ToolBar_Bearbeiten.CausesValidation = False
        Me.ToolBar_Bearbeiten.CommandHolder = Me.CommandHolder
        Me.ToolBar_Bearbeiten.CommandLinks.Add(Me.C1CommandLinkTB_Bearbeiten_Ausschneiden)
        Me.ToolBar_Bearbeiten.CommandLinks.Add(Me.C1CommandLinkTB_Bearbeiten_Kopieren)
        Me.ToolBar_Bearbeiten.CommandLinks.Add(Me.C1CommandLinkTB_Bearbeiten_Einfügen)
        Me.ToolBar_Bearbeiten.CommandLinks.Add(Me.C1CommandLinkTB_Bearbeiten_Löschen)
        Me.ToolBar_Bearbeiten.Location = New System.Drawing.Point(187, 0)
        Me.ToolBar_Bearbeiten.Name = "ToolBar_Bearbeiten"
        Me.ToolBar_Bearbeiten.Size = New System.Drawing.Size(110, 24)
        Me.ToolBar_Bearbeiten.Text = "Bearbeiten"
        '
        'C1CommandLinkTB_Bearbeiten_Ausschneiden
        '
        Me.C1CommandLinkTB_Bearbeiten_Ausschneiden.Command = Me.C1Command_Bearbeiten_Ausschneiden
        '
        'C1CommandLinkTB_Bearbeiten_Kopieren
        '
        Me.C1CommandLinkTB_Bearbeiten_Kopieren.Command = Me.C1Command_Bearbeiten_Kopieren
        '
        'C1CommandLinkTB_Bearbeiten_Einfügen
        '
        Me.C1CommandLinkTB_Bearbeiten_Einfügen.Command = Me.C1Command_Bearbeiten_Einfügen
        '
        'C1CommandLinkTB_Bearbeiten_Löschen
        '
        Me.C1CommandLinkTB_Bearbeiten_Löschen.Command = Me.C1Command_Bearbeiten_Löschen
        Me.C1CommandLinkTB_Bearbeiten_Löschen.Delimiter = True
        '
        'ToolBar_Regelungstechnik
        '
        Me.ToolBar_Regelungstechnik.CausesValidation = False
        Me.ToolBar_Regelungstechnik.CommandHolder = Me.CommandHolder
        Me.ToolBar_Regelungstechnik.CommandLinks.Add(Me.C1CommandLinkTB_RT_Antwortfunktion)
        Me.ToolBar_Regelungstechnik.CommandLinks.Add(Me.C1CommandLinkTB_RT_Ortskurve)
        Me.ToolBar_Regelungstechnik.CommandLinks.Add(Me.C1CommandLinkTB_RT_Bodediagramm)
        Me.ToolBar_Regelungstechnik.CommandLinks.Add(Me.C1CommandLinkTB_RT_Wurzelortskurve)
        Me.ToolBar_Regelungstechnik.CommandLinks.Add(Me.C1CommandLinkTB_RT_Formeln)
        Me.ToolBar_Regelungstechnik.Location = New System.Drawing.Point(679, 0)
        Me.ToolBar_Regelungstechnik.Name = "ToolBar_Regelungstechnik"
        Me.ToolBar_Regelungstechnik.Size = New System.Drawing.Size(128, 24)
        Me.ToolBar_Regelungstechnik.Text = "Regelungstechnik"
        Me.ToolBar_Regelungstechnik.Visible = False
        '
        'C1CommandLinkTB_RT_Antwortfunktion
        '
        Me.C1CommandLinkTB_RT_Antwortfunktion.Command = Me.C1Command_RT_Antwortfunktion
        '
        'C1CommandLinkTB_RT_Ortskurve
        '
        Me.C1CommandLinkTB_RT_Ortskurve.Command = Me.C1Command_RT_Ortskurve
        '
        'C1CommandLinkTB_RT_Bodediagramm
        '
        Me.C1CommandLinkTB_RT_Bodediagramm.Command = Me.C1Command_RT_Bodediagramm
        '
        'C1CommandLinkTB_RT_Wurzelortskurve
        '
        Me.C1CommandLinkTB_RT_Wurzelortskurve.Command = Me.C1Command_RT_Wurzelortskurve
        '
        'C1CommandLinkTB_RT_Formeln
        '
        Me.C1CommandLinkTB_RT_Formeln.Command = Me.C1Command_RT_Formeln
        '
        'ToolBar_PetriNetz
        '
        Me.ToolBar_PetriNetz.ButtonAlign = System.Drawing.StringAlignment.Near
        Me.ToolBar_PetriNetz.ButtonLayoutVert = CType(0, C1.Win.C1Command.ButtonLayoutEnum)
        Me.ToolBar_PetriNetz.ButtonLookVert = C1.Win.C1Command.ButtonLookFlags.Image Or C1.Win.C1Command.ButtonLookFlags.Text
        Me.ToolBar_PetriNetz.CausesValidation = False
        Me.ToolBar_PetriNetz.CommandHolder = Me.CommandHolder
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Auswahl)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Stellen)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Transitionen)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Spracherkenner)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Verbindungen)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Positiv)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Negativ)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Beschriftung)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Schritt)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Play)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_Stop)
        Me.ToolBar_PetriNetz.CommandLinks.Add(Me.C1CommandLinkTB_PetriNetz_SaveGraphic)
        Me.ToolBar_PetriNetz.Location = New System.Drawing.Point(358, 0)
        Me.ToolBar_PetriNetz.Name = "ToolBar_PetriNetz"
        Me.ToolBar_PetriNetz.Size = New System.Drawing.Size(308, 24)
        Me.ToolBar_PetriNetz.Text = "Petri-Netz"
        '
        'C1CommandLinkTB_PetriNetz_Auswahl
        '
        Me.C1CommandLinkTB_PetriNetz_Auswahl.Command = Me.C1Command_PetriNetz_Auswahl
        '
        'C1CommandLinkTB_PetriNetz_Stellen
        '
        Me.C1CommandLinkTB_PetriNetz_Stellen.Command = Me.C1Command_PetriNetz_Stellen
        '
        'C1CommandLinkTB_PetriNetz_Transitionen
        '
        Me.C1CommandLinkTB_PetriNetz_Transitionen.Command = Me.C1Command_PetriNetz_Transitionen
        '
        'C1CommandLinkTB_PetriNetz_Spracherkenner
        '
        Me.C1CommandLinkTB_PetriNetz_Spracherkenner.Command = Me.C1Command_PetriNetz_Spracherkenner
        '
        'C1CommandLinkTB_PetriNetz_Verbindungen
        '
        Me.C1CommandLinkTB_PetriNetz_Verbindungen.Command = Me.C1Command_PetriNetz_Verbindungen
        '
        'C1CommandLinkTB_PetriNetz_Positiv
        '
        Me.C1CommandLinkTB_PetriNetz_Positiv.Command = Me.C1Command_PetriNetz_Positiv
        '
        'C1CommandLinkTB_PetriNetz_Negativ
        '
        Me.C1CommandLinkTB_PetriNetz_Negativ.Command = Me.C1Command_PetriNetz_Negativ
        Me.C1CommandLinkTB_PetriNetz_Negativ.Text = "Negative Kommunikationslinie"
        '
        'C1CommandLinkTB_PetriNetz_Beschriftung
        '
        Me.C1CommandLinkTB_PetriNetz_Beschriftung.Command = Me.C1Command_PetriNetz_Beschriftung
        '
        'C1CommandLinkTB_PetriNetz_Schritt
        '
        Me.C1CommandLinkTB_PetriNetz_Schritt.Command = Me.C1Command_PetriNetz_Schritt
        Me.C1CommandLinkTB_PetriNetz_Schritt.Delimiter = True
        '
        'C1CommandLinkTB_PetriNetz_Play
        '
        Me.C1CommandLinkTB_PetriNetz_Play.Command = Me.C1Command_PetriNetz_Play
        '
        'C1CommandLinkTB_PetriNetz_Stop
        '
        Me.C1CommandLinkTB_PetriNetz_Stop.Command = Me.C1Command_PetriNetz_Stop
        '
        'C1CommandLinkTB_PetriNetz_SaveGraphic
        '
        Me.C1CommandLinkTB_PetriNetz_SaveGraphic.Command = Me.C1Command_PetriNetz_SaveGraphic
        Me.C1CommandLinkTB_PetriNetz_SaveGraphic.Delimiter = True
        '
        'ToolBar_Hilfe
        '
        Me.ToolBar_Hilfe.AutoSize = False
        Me.ToolBar_Hilfe.CausesValidation = False
        Me.ToolBar_Hilfe.CommandHolder = Me.CommandHolder
        Me.ToolBar_Hilfe.CommandLinks.Add(Me.C1CommandLinkTB_Hilfe_Online)
        Me.ToolBar_Hilfe.Location = New System.Drawing.Point(310, 0)
        Me.ToolBar_Hilfe.Name = "ToolBar_Hilfe"
        Me.ToolBar_Hilfe.Size = New System.Drawing.Size(48, 24)
        Me.ToolBar_Hilfe.Text = "Hilfe"
        '
        'C1CommandLinkTB_Hilfe_Online
        '
        Me.C1CommandLinkTB_Hilfe_Online.Command = Me.C1Command_Hilfe_Online
        '
        'MainStatusBar
        '
        Me.MainStatusBar.Location = New System.Drawing.Point(0, 719)
        Me.MainStatusBar.Name = "MainStatusBar"
        Me.MainStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.MainStatusBar.ShowPanels = True
        Me.MainStatusBar.Size = New System.Drawing.Size(1016, 22)
        Me.MainStatusBar.TabIndex = 3
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.StatusBarPanel1.Text = "StatusBarPanel1"
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Width = 800
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.StatusBarPanel3.Text = "StatusBarPanel3"
        '
        'ProgressBarStatus
        '
        Me.ProgressBarStatus.Location = New System.Drawing.Point(0, 720)
        Me.ProgressBarStatus.Name = "ProgressBarStatus"
        Me.ProgressBarStatus.TabIndex = 8
        Me.ProgressBarStatus.Visible = False
        '
        'StartupShieldTimer
        '
        Me.StartupShieldTimer.Interval = 3500
        '
        'TimerRegelkreisÖffnen
        '
        Me.TimerRegelkreisÖffnen.Interval = 500
        '
        'TimerPetriNetzÖffnen
        '
        Me.TimerPetriNetzÖffnen.Interval = 500
        '
        'AudioBar
        '
        Me.AudioBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AudioBar.Location = New System.Drawing.Point(900, 720)
        Me.AudioBar.Name = "AudioBar"
        Me.AudioBar.TabIndex = 12
        Me.AudioBar.Visible = False
        '
        'mainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1016, 741)
        Me.Controls.Add(Me.AudioBar)
        Me.Controls.Add(Me.ProgressBarStatus)
        Me.Controls.Add(Me.MainStatusBar)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.C1MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "mainForm"
        Me.Text = "Petri-Netz Editor"
        CType(Me.CommandHolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
