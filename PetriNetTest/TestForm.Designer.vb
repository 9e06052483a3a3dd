Partial Class TestForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_PetriNetz As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelFileName As System.Windows.Forms.Label
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ImageListTest As System.Windows.Forms.ImageList
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Lamp1 As System.Windows.Forms.Label
    Friend WithEvents Lamp2 As System.Windows.Forms.Label
    Friend WithEvents ButtonInit As System.Windows.Forms.Button
    Friend WithEvents CheckBoxGewicht As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAbstand As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGewichtAbstand As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxProdukte As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGleichgewicht As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUngleichgewicht As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonAbort As System.Windows.Forms.Button
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ProgressBarProgram As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBarAudio As System.Windows.Forms.ProgressBar

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TestForm))
        Me.ButtonLoad = New System.Windows.Forms.Button()
        Me.OpenFileDialog_PetriNetz = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelFileName = New System.Windows.Forms.Label()
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.ButtonInit = New System.Windows.Forms.Button()
        Me.ImageListTest = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lamp1 = New System.Windows.Forms.Label()
        Me.Lamp2 = New System.Windows.Forms.Label()
        Me.CheckBoxGewicht = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAbstand = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGewichtAbstand = New System.Windows.Forms.CheckBox()
        Me.CheckBoxProdukte = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGleichgewicht = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUngleichgewicht = New System.Windows.Forms.CheckBox()
        Me.ButtonAbort = New System.Windows.Forms.Button()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel()
        Me.ProgressBarProgram = New System.Windows.Forms.ProgressBar()
        Me.ProgressBarAudio = New System.Windows.Forms.ProgressBar()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(8, 16)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(80, 24)
        Me.ButtonLoad.TabIndex = 0
        Me.ButtonLoad.Text = "Load..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(104, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Petri-Netz:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFileName
        '
        Me.LabelFileName.Location = New System.Drawing.Point(176, 16)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.Size = New System.Drawing.Size(472, 40)
        Me.LabelFileName.TabIndex = 2
        Me.LabelFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonRun
        '
        Me.ButtonRun.Location = New System.Drawing.Point(8, 40)
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.Size = New System.Drawing.Size(80, 24)
        Me.ButtonRun.TabIndex = 3
        Me.ButtonRun.Text = "Run"
        '
        'ButtonInit
        '
        Me.ButtonInit.Location = New System.Drawing.Point(8, 72)
        Me.ButtonInit.Name = "ButtonInit"
        Me.ButtonInit.Size = New System.Drawing.Size(80, 24)
        Me.ButtonInit.TabIndex = 4
        Me.ButtonInit.Text = "Init"
        '
        'ImageListTest
        '
        Me.ImageListTest.ImageSize = New System.Drawing.Size(32, 47)
        Me.ImageListTest.ImageStream = CType(resources.GetObject("ImageListTest.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTest.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Lampe 1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Lampe 2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lamp1
        '
        Me.Lamp1.ImageIndex = 0
        Me.Lamp1.ImageList = Me.ImageListTest
        Me.Lamp1.Location = New System.Drawing.Point(64, 112)
        Me.Lamp1.Name = "Lamp1"
        Me.Lamp1.Size = New System.Drawing.Size(40, 48)
        Me.Lamp1.TabIndex = 7
        '
        'Lamp2
        '
        Me.Lamp2.ImageIndex = 0
        Me.Lamp2.ImageList = Me.ImageListTest
        Me.Lamp2.Location = New System.Drawing.Point(64, 168)
        Me.Lamp2.Name = "Lamp2"
        Me.Lamp2.Size = New System.Drawing.Size(40, 48)
        Me.Lamp2.TabIndex = 8
        '
        'CheckBoxGewicht
        '
        Me.CheckBoxGewicht.Location = New System.Drawing.Point(200, 72)
        Me.CheckBoxGewicht.Name = "CheckBoxGewicht"
        Me.CheckBoxGewicht.Size = New System.Drawing.Size(192, 24)
        Me.CheckBoxGewicht.TabIndex = 9
        Me.CheckBoxGewicht.Text = "Gleiches Gewicht"
        '
        'CheckBoxAbstand
        '
        Me.CheckBoxAbstand.Location = New System.Drawing.Point(200, 96)
        Me.CheckBoxAbstand.Name = "CheckBoxAbstand"
        Me.CheckBoxAbstand.Size = New System.Drawing.Size(192, 24)
        Me.CheckBoxAbstand.TabIndex = 10
        Me.CheckBoxAbstand.Text = "Gleicher Abstand"
        '
        'CheckBoxGewichtAbstand
        '
        Me.CheckBoxGewichtAbstand.Location = New System.Drawing.Point(200, 120)
        Me.CheckBoxGewichtAbstand.Name = "CheckBoxGewichtAbstand"
        Me.CheckBoxGewichtAbstand.Size = New System.Drawing.Size(304, 24)
        Me.CheckBoxGewichtAbstand.TabIndex = 11
        Me.CheckBoxGewichtAbstand.Text = "Größeres Gewicht auf Seite mit längerem Abstand"
        '
        'CheckBoxProdukte
        '
        Me.CheckBoxProdukte.Location = New System.Drawing.Point(200, 144)
        Me.CheckBoxProdukte.Name = "CheckBoxProdukte"
        Me.CheckBoxProdukte.Size = New System.Drawing.Size(192, 24)
        Me.CheckBoxProdukte.TabIndex = 12
        Me.CheckBoxProdukte.Text = "Produkte Masse * Abstand gleich"
        '
        'CheckBoxGleichgewicht
        '
        Me.CheckBoxGleichgewicht.Location = New System.Drawing.Point(200, 192)
        Me.CheckBoxGleichgewicht.Name = "CheckBoxGleichgewicht"
        Me.CheckBoxGleichgewicht.TabIndex = 13
        Me.CheckBoxGleichgewicht.Text = "Gleichgewicht"
        '
        'CheckBoxUngleichgewicht
        '
        Me.CheckBoxUngleichgewicht.Location = New System.Drawing.Point(200, 216)
        Me.CheckBoxUngleichgewicht.Name = "CheckBoxUngleichgewicht"
        Me.CheckBoxUngleichgewicht.Size = New System.Drawing.Size(152, 24)
        Me.CheckBoxUngleichgewicht.TabIndex = 14
        Me.CheckBoxUngleichgewicht.Text = "Ungleichgewicht"
        '
        'ButtonAbort
        '
        Me.ButtonAbort.Location = New System.Drawing.Point(552, 72)
        Me.ButtonAbort.Name = "ButtonAbort"
        Me.ButtonAbort.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAbort.TabIndex = 15
        Me.ButtonAbort.Text = "Abort"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 277)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(656, 24)
        Me.StatusBar1.TabIndex = 16
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.StatusBarPanel1.MinWidth = 100
        Me.StatusBarPanel1.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.MinWidth = 100
        Me.StatusBarPanel2.Width = 440
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.MinWidth = 100
        Me.StatusBarPanel3.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        '
        'ProgressBarProgram
        '
        Me.ProgressBarProgram.Location = New System.Drawing.Point(0, 248)
        Me.ProgressBarProgram.Name = "ProgressBarProgram"
        Me.ProgressBarProgram.Size = New System.Drawing.Size(100, 24)
        Me.ProgressBarProgram.TabIndex = 17
        '
        'ProgressBarAudio
        '
        Me.ProgressBarAudio.Location = New System.Drawing.Point(544, 248)
        Me.ProgressBarAudio.Name = "ProgressBarAudio"
        Me.ProgressBarAudio.Size = New System.Drawing.Size(100, 24)
        Me.ProgressBarAudio.TabIndex = 18
        '
        'TestForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 301)
        Me.Controls.Add(Me.ProgressBarAudio)
        Me.Controls.Add(Me.ProgressBarProgram)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ButtonAbort)
        Me.Controls.Add(Me.CheckBoxUngleichgewicht)
        Me.Controls.Add(Me.CheckBoxGleichgewicht)
        Me.Controls.Add(Me.CheckBoxProdukte)
        Me.Controls.Add(Me.CheckBoxGewichtAbstand)
        Me.Controls.Add(Me.CheckBoxAbstand)
        Me.Controls.Add(Me.CheckBoxGewicht)
        Me.Controls.Add(Me.Lamp2)
        Me.Controls.Add(Me.Lamp1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonInit)
        Me.Controls.Add(Me.ButtonRun)
        Me.Controls.Add(Me.LabelFileName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonLoad)
        Me.Name = "TestForm"
        Me.Text = "Petri-Netz Test"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
