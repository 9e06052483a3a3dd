Partial Class PEDEinstellungenForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBoxBezeichnung As System.Windows.Forms.GroupBox
    Friend WithEvents LabelBezeichnung As System.Windows.Forms.Label
    Friend WithEvents LabelMaxMarksPerPlace As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMaxMarksPerPlace As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxSimulation As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxClearSelectionOnRunningMode As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAnimationIntervall As System.Windows.Forms.Label
    Friend WithEvents GroupBoxPages As System.Windows.Forms.GroupBox
    Friend WithEvents LabelHorizontal As System.Windows.Forms.Label
    Friend WithEvents LabelVertikal As System.Windows.Forms.Label
    Friend WithEvents TextBoxPagesHorizontal As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAnimationIntervall As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxAnimateSimulation As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxTTS As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxTTSEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLogTrace As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSideBar As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxShowStructure As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVisitEditmodes As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSpracheingabe As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxSpracheingabe As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSpracheingabeEmulieren As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSprachausgabeEmulieren As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxPagesVertikal As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonPageSetup As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxJustierungen As System.Windows.Forms.CheckBox
    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDEinstellungenForm))
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupBoxPages = New System.Windows.Forms.GroupBox
        Me.TextBoxPagesVertikal = New System.Windows.Forms.TextBox
        Me.TextBoxPagesHorizontal = New System.Windows.Forms.TextBox
        Me.LabelVertikal = New System.Windows.Forms.Label
        Me.LabelHorizontal = New System.Windows.Forms.Label
        Me.GroupBoxBezeichnung = New System.Windows.Forms.GroupBox
        Me.CheckBoxVisitEditmodes = New System.Windows.Forms.CheckBox
        Me.TextBoxMaxMarksPerPlace = New System.Windows.Forms.TextBox
        Me.LabelMaxMarksPerPlace = New System.Windows.Forms.Label
        Me.TextBoxBezeichnung = New System.Windows.Forms.TextBox
        Me.LabelBezeichnung = New System.Windows.Forms.Label
        Me.GroupBoxSimulation = New System.Windows.Forms.GroupBox
        Me.CheckBoxLogTrace = New System.Windows.Forms.CheckBox
        Me.CheckBoxAnimateSimulation = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxAnimationIntervall = New System.Windows.Forms.TextBox
        Me.LabelAnimationIntervall = New System.Windows.Forms.Label
        Me.CheckBoxClearSelectionOnRunningMode = New System.Windows.Forms.CheckBox
        Me.GroupBoxTTS = New System.Windows.Forms.GroupBox
        Me.CheckBoxTTSEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBoxSideBar = New System.Windows.Forms.GroupBox
        Me.CheckBoxShowStructure = New System.Windows.Forms.CheckBox
        Me.GroupBoxSpracheingabe = New System.Windows.Forms.GroupBox
        Me.CheckBoxSpracheingabe = New System.Windows.Forms.CheckBox
        Me.CheckBoxSpracheingabeEmulieren = New System.Windows.Forms.CheckBox
        Me.CheckBoxSprachausgabeEmulieren = New System.Windows.Forms.CheckBox
        Me.ButtonPageSetup = New System.Windows.Forms.Button
        Me.CheckBoxJustierungen = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBoxPages.SuspendLayout()
        Me.GroupBoxBezeichnung.SuspendLayout()
        Me.GroupBoxSimulation.SuspendLayout()
        Me.GroupBoxTTS.SuspendLayout()
        Me.GroupBoxSideBar.SuspendLayout()
        Me.GroupBoxSpracheingabe.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(344, 529)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(112, 24)
        Me.ButtonOk.TabIndex = 0
        Me.ButtonOk.Text = "Ok"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(224, 529)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(112, 24)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'GroupBoxPages
        '
        Me.GroupBoxPages.Controls.Add(Me.GroupBox2)
        Me.GroupBoxPages.Controls.Add(Me.CheckBoxJustierungen)
        Me.GroupBoxPages.Controls.Add(Me.ButtonPageSetup)
        Me.GroupBoxPages.Controls.Add(Me.TextBoxPagesVertikal)
        Me.GroupBoxPages.Controls.Add(Me.TextBoxPagesHorizontal)
        Me.GroupBoxPages.Controls.Add(Me.LabelVertikal)
        Me.GroupBoxPages.Controls.Add(Me.LabelHorizontal)
        Me.GroupBoxPages.Location = New System.Drawing.Point(8, 160)
        Me.GroupBoxPages.Name = "GroupBoxPages"
        Me.GroupBoxPages.Size = New System.Drawing.Size(448, 72)
        Me.GroupBoxPages.TabIndex = 2
        Me.GroupBoxPages.TabStop = False
        Me.GroupBoxPages.Text = "Seiten"
        '
        'TextBoxPagesVertikal
        '
        Me.TextBoxPagesVertikal.Location = New System.Drawing.Point(72, 40)
        Me.TextBoxPagesVertikal.Name = "TextBoxPagesVertikal"
        Me.TextBoxPagesVertikal.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxPagesVertikal.TabIndex = 3
        Me.TextBoxPagesVertikal.Text = "2"
        Me.TextBoxPagesVertikal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxPagesHorizontal
        '
        Me.TextBoxPagesHorizontal.Location = New System.Drawing.Point(72, 16)
        Me.TextBoxPagesHorizontal.Name = "TextBoxPagesHorizontal"
        Me.TextBoxPagesHorizontal.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxPagesHorizontal.TabIndex = 2
        Me.TextBoxPagesHorizontal.Text = "3"
        Me.TextBoxPagesHorizontal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelVertikal
        '
        Me.LabelVertikal.Location = New System.Drawing.Point(8, 40)
        Me.LabelVertikal.Name = "LabelVertikal"
        Me.LabelVertikal.Size = New System.Drawing.Size(64, 16)
        Me.LabelVertikal.TabIndex = 1
        Me.LabelVertikal.Text = "Vertikal"
        Me.LabelVertikal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelHorizontal
        '
        Me.LabelHorizontal.Location = New System.Drawing.Point(8, 16)
        Me.LabelHorizontal.Name = "LabelHorizontal"
        Me.LabelHorizontal.Size = New System.Drawing.Size(64, 16)
        Me.LabelHorizontal.TabIndex = 0
        Me.LabelHorizontal.Text = "Horizontal"
        Me.LabelHorizontal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxBezeichnung
        '
        Me.GroupBoxBezeichnung.Controls.Add(Me.CheckBoxVisitEditmodes)
        Me.GroupBoxBezeichnung.Controls.Add(Me.TextBoxMaxMarksPerPlace)
        Me.GroupBoxBezeichnung.Controls.Add(Me.LabelMaxMarksPerPlace)
        Me.GroupBoxBezeichnung.Controls.Add(Me.TextBoxBezeichnung)
        Me.GroupBoxBezeichnung.Controls.Add(Me.LabelBezeichnung)
        Me.GroupBoxBezeichnung.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxBezeichnung.Name = "GroupBoxBezeichnung"
        Me.GroupBoxBezeichnung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBoxBezeichnung.Size = New System.Drawing.Size(448, 96)
        Me.GroupBoxBezeichnung.TabIndex = 3
        Me.GroupBoxBezeichnung.TabStop = False
        Me.GroupBoxBezeichnung.Text = "Petri-Netz"
        '
        'CheckBoxVisitEditmodes
        '
        Me.CheckBoxVisitEditmodes.Checked = True
        Me.CheckBoxVisitEditmodes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxVisitEditmodes.Location = New System.Drawing.Point(8, 64)
        Me.CheckBoxVisitEditmodes.Name = "CheckBoxVisitEditmodes"
        Me.CheckBoxVisitEditmodes.Size = New System.Drawing.Size(432, 24)
        Me.CheckBoxVisitEditmodes.TabIndex = 4
        Me.CheckBoxVisitEditmodes.Text = "Nach Hinzufügen einer Stelle, Transition etc. in den Auswahlmodus wechseln"
        '
        'TextBoxMaxMarksPerPlace
        '
        Me.TextBoxMaxMarksPerPlace.Location = New System.Drawing.Point(136, 40)
        Me.TextBoxMaxMarksPerPlace.Name = "TextBoxMaxMarksPerPlace"
        Me.TextBoxMaxMarksPerPlace.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxMaxMarksPerPlace.TabIndex = 3
        Me.TextBoxMaxMarksPerPlace.Text = "999"
        Me.TextBoxMaxMarksPerPlace.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelMaxMarksPerPlace
        '
        Me.LabelMaxMarksPerPlace.Location = New System.Drawing.Point(8, 40)
        Me.LabelMaxMarksPerPlace.Name = "LabelMaxMarksPerPlace"
        Me.LabelMaxMarksPerPlace.Size = New System.Drawing.Size(128, 16)
        Me.LabelMaxMarksPerPlace.TabIndex = 2
        Me.LabelMaxMarksPerPlace.Text = "Max. Marken pro Stelle"
        Me.LabelMaxMarksPerPlace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxBezeichnung
        '
        Me.TextBoxBezeichnung.Location = New System.Drawing.Point(88, 16)
        Me.TextBoxBezeichnung.Name = "TextBoxBezeichnung"
        Me.TextBoxBezeichnung.Size = New System.Drawing.Size(352, 20)
        Me.TextBoxBezeichnung.TabIndex = 1
        Me.TextBoxBezeichnung.Text = "Neu"
        '
        'LabelBezeichnung
        '
        Me.LabelBezeichnung.Location = New System.Drawing.Point(8, 16)
        Me.LabelBezeichnung.Name = "LabelBezeichnung"
        Me.LabelBezeichnung.Size = New System.Drawing.Size(80, 16)
        Me.LabelBezeichnung.TabIndex = 0
        Me.LabelBezeichnung.Text = "Bezeichnung"
        Me.LabelBezeichnung.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxSimulation
        '
        Me.GroupBoxSimulation.Controls.Add(Me.CheckBoxLogTrace)
        Me.GroupBoxSimulation.Controls.Add(Me.CheckBoxAnimateSimulation)
        Me.GroupBoxSimulation.Controls.Add(Me.Label1)
        Me.GroupBoxSimulation.Controls.Add(Me.TextBoxAnimationIntervall)
        Me.GroupBoxSimulation.Controls.Add(Me.LabelAnimationIntervall)
        Me.GroupBoxSimulation.Controls.Add(Me.CheckBoxClearSelectionOnRunningMode)
        Me.GroupBoxSimulation.Location = New System.Drawing.Point(8, 240)
        Me.GroupBoxSimulation.Name = "GroupBoxSimulation"
        Me.GroupBoxSimulation.Size = New System.Drawing.Size(448, 120)
        Me.GroupBoxSimulation.TabIndex = 4
        Me.GroupBoxSimulation.TabStop = False
        Me.GroupBoxSimulation.Text = "Simulation"
        '
        'CheckBoxLogTrace
        '
        Me.CheckBoxLogTrace.Checked = True
        Me.CheckBoxLogTrace.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxLogTrace.Location = New System.Drawing.Point(8, 40)
        Me.CheckBoxLogTrace.Name = "CheckBoxLogTrace"
        Me.CheckBoxLogTrace.Size = New System.Drawing.Size(272, 24)
        Me.CheckBoxLogTrace.TabIndex = 5
        Me.CheckBoxLogTrace.Text = "Transition-Trace loggen"
        '
        'CheckBoxAnimateSimulation
        '
        Me.CheckBoxAnimateSimulation.Checked = True
        Me.CheckBoxAnimateSimulation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAnimateSimulation.Location = New System.Drawing.Point(8, 64)
        Me.CheckBoxAnimateSimulation.Name = "CheckBoxAnimateSimulation"
        Me.CheckBoxAnimateSimulation.Size = New System.Drawing.Size(272, 24)
        Me.CheckBoxAnimateSimulation.TabIndex = 4
        Me.CheckBoxAnimateSimulation.Text = "Simulation animieren"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(176, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(256, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "ms  (3x pro Schritt + Overhead)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxAnimationIntervall
        '
        Me.TextBoxAnimationIntervall.Location = New System.Drawing.Point(128, 88)
        Me.TextBoxAnimationIntervall.Name = "TextBoxAnimationIntervall"
        Me.TextBoxAnimationIntervall.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxAnimationIntervall.TabIndex = 2
        Me.TextBoxAnimationIntervall.Text = "250"
        Me.TextBoxAnimationIntervall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelAnimationIntervall
        '
        Me.LabelAnimationIntervall.Location = New System.Drawing.Point(24, 88)
        Me.LabelAnimationIntervall.Name = "LabelAnimationIntervall"
        Me.LabelAnimationIntervall.Size = New System.Drawing.Size(104, 16)
        Me.LabelAnimationIntervall.TabIndex = 1
        Me.LabelAnimationIntervall.Text = "Animationsintervall"
        Me.LabelAnimationIntervall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxClearSelectionOnRunningMode
        '
        Me.CheckBoxClearSelectionOnRunningMode.Checked = True
        Me.CheckBoxClearSelectionOnRunningMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxClearSelectionOnRunningMode.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxClearSelectionOnRunningMode.Name = "CheckBoxClearSelectionOnRunningMode"
        Me.CheckBoxClearSelectionOnRunningMode.Size = New System.Drawing.Size(272, 24)
        Me.CheckBoxClearSelectionOnRunningMode.TabIndex = 0
        Me.CheckBoxClearSelectionOnRunningMode.Text = "Selektion in den Simulationsmodi verbergen"
        '
        'GroupBoxTTS
        '
        Me.GroupBoxTTS.Controls.Add(Me.CheckBoxSprachausgabeEmulieren)
        Me.GroupBoxTTS.Controls.Add(Me.CheckBoxTTSEnabled)
        Me.GroupBoxTTS.Location = New System.Drawing.Point(8, 440)
        Me.GroupBoxTTS.Name = "GroupBoxTTS"
        Me.GroupBoxTTS.Size = New System.Drawing.Size(448, 72)
        Me.GroupBoxTTS.TabIndex = 5
        Me.GroupBoxTTS.TabStop = False
        Me.GroupBoxTTS.Text = "Spachausgabe"
        '
        'CheckBoxTTSEnabled
        '
        Me.CheckBoxTTSEnabled.Checked = True
        Me.CheckBoxTTSEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTTSEnabled.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxTTSEnabled.Name = "CheckBoxTTSEnabled"
        Me.CheckBoxTTSEnabled.Size = New System.Drawing.Size(272, 16)
        Me.CheckBoxTTSEnabled.TabIndex = 0
        Me.CheckBoxTTSEnabled.Text = "Sprachausgabe aktivieren"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 521)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 3)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'GroupBoxSideBar
        '
        Me.GroupBoxSideBar.Controls.Add(Me.CheckBoxShowStructure)
        Me.GroupBoxSideBar.Location = New System.Drawing.Point(8, 112)
        Me.GroupBoxSideBar.Name = "GroupBoxSideBar"
        Me.GroupBoxSideBar.Size = New System.Drawing.Size(448, 40)
        Me.GroupBoxSideBar.TabIndex = 7
        Me.GroupBoxSideBar.TabStop = False
        Me.GroupBoxSideBar.Text = "Sidebar"
        '
        'CheckBoxShowStructure
        '
        Me.CheckBoxShowStructure.Checked = True
        Me.CheckBoxShowStructure.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxShowStructure.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxShowStructure.Name = "CheckBoxShowStructure"
        Me.CheckBoxShowStructure.Size = New System.Drawing.Size(432, 16)
        Me.CheckBoxShowStructure.TabIndex = 0
        Me.CheckBoxShowStructure.Text = "Komponentenbaum anzeigen"
        '
        'GroupBoxSpracheingabe
        '
        Me.GroupBoxSpracheingabe.Controls.Add(Me.CheckBoxSpracheingabeEmulieren)
        Me.GroupBoxSpracheingabe.Controls.Add(Me.CheckBoxSpracheingabe)
        Me.GroupBoxSpracheingabe.Location = New System.Drawing.Point(8, 368)
        Me.GroupBoxSpracheingabe.Name = "GroupBoxSpracheingabe"
        Me.GroupBoxSpracheingabe.Size = New System.Drawing.Size(448, 64)
        Me.GroupBoxSpracheingabe.TabIndex = 8
        Me.GroupBoxSpracheingabe.TabStop = False
        Me.GroupBoxSpracheingabe.Text = "Spacheingabe"
        '
        'CheckBoxSpracheingabe
        '
        Me.CheckBoxSpracheingabe.Checked = True
        Me.CheckBoxSpracheingabe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSpracheingabe.Location = New System.Drawing.Point(8, 16)
        Me.CheckBoxSpracheingabe.Name = "CheckBoxSpracheingabe"
        Me.CheckBoxSpracheingabe.Size = New System.Drawing.Size(272, 16)
        Me.CheckBoxSpracheingabe.TabIndex = 0
        Me.CheckBoxSpracheingabe.Text = "Spracheingabe aktivieren"
        '
        'CheckBoxSpracheingabeEmulieren
        '
        Me.CheckBoxSpracheingabeEmulieren.Checked = True
        Me.CheckBoxSpracheingabeEmulieren.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSpracheingabeEmulieren.Location = New System.Drawing.Point(24, 40)
        Me.CheckBoxSpracheingabeEmulieren.Name = "CheckBoxSpracheingabeEmulieren"
        Me.CheckBoxSpracheingabeEmulieren.Size = New System.Drawing.Size(272, 16)
        Me.CheckBoxSpracheingabeEmulieren.TabIndex = 1
        Me.CheckBoxSpracheingabeEmulieren.Text = "Emulieren"
        '
        'CheckBoxSprachausgabeEmulieren
        '
        Me.CheckBoxSprachausgabeEmulieren.Checked = True
        Me.CheckBoxSprachausgabeEmulieren.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSprachausgabeEmulieren.Location = New System.Drawing.Point(24, 40)
        Me.CheckBoxSprachausgabeEmulieren.Name = "CheckBoxSprachausgabeEmulieren"
        Me.CheckBoxSprachausgabeEmulieren.Size = New System.Drawing.Size(272, 16)
        Me.CheckBoxSprachausgabeEmulieren.TabIndex = 2
        Me.CheckBoxSprachausgabeEmulieren.Text = "Emulieren"
        '
        'ButtonPageSetup
        '
        Me.ButtonPageSetup.Location = New System.Drawing.Point(288, 16)
        Me.ButtonPageSetup.Name = "ButtonPageSetup"
        Me.ButtonPageSetup.Size = New System.Drawing.Size(152, 24)
        Me.ButtonPageSetup.TabIndex = 10
        Me.ButtonPageSetup.Text = "Seite einrichten..."
        '
        'CheckBoxJustierungen
        '
        Me.CheckBoxJustierungen.Location = New System.Drawing.Point(288, 40)
        Me.CheckBoxJustierungen.Name = "CheckBoxJustierungen"
        Me.CheckBoxJustierungen.Size = New System.Drawing.Size(152, 24)
        Me.CheckBoxJustierungen.TabIndex = 11
        Me.CheckBoxJustierungen.Text = "Eckjustierungen drucken"
        Me.CheckBoxJustierungen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(128, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(2, 56)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        '
        'PEDEinstellungenForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(466, 560)
        Me.Controls.Add(Me.GroupBoxSpracheingabe)
        Me.Controls.Add(Me.GroupBoxSideBar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxTTS)
        Me.Controls.Add(Me.GroupBoxSimulation)
        Me.Controls.Add(Me.GroupBoxBezeichnung)
        Me.Controls.Add(Me.GroupBoxPages)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PEDEinstellungenForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Einstellungen"
        Me.TopMost = True
        Me.GroupBoxPages.ResumeLayout(False)
        Me.GroupBoxBezeichnung.ResumeLayout(False)
        Me.GroupBoxSimulation.ResumeLayout(False)
        Me.GroupBoxTTS.ResumeLayout(False)
        Me.GroupBoxSideBar.ResumeLayout(False)
        Me.GroupBoxSpracheingabe.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
