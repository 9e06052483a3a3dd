Partial Class PEDEigenschaftenControl
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PanelTextPos As System.Windows.Forms.Panel
    Friend WithEvents LabelTyp As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBTopLeft As System.Windows.Forms.RadioButton
    Friend WithEvents RBTopCenter As System.Windows.Forms.RadioButton
    Friend WithEvents RBTopRight As System.Windows.Forms.RadioButton
    Friend WithEvents RBMiddleLeft As System.Windows.Forms.RadioButton
    Friend WithEvents RBMiddleRight As System.Windows.Forms.RadioButton
    Friend WithEvents RBBottomLeft As System.Windows.Forms.RadioButton
    Friend WithEvents RBBottomCenter As System.Windows.Forms.RadioButton
    Friend WithEvents RBBottomRight As System.Windows.Forms.RadioButton
    Friend WithEvents PanelBezeichnung As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents PanelMarken As System.Windows.Forms.Panel
    Friend WithEvents LabelMarken As System.Windows.Forms.Label
    Friend WithEvents TextBoxMarken As System.Windows.Forms.TextBox
    Friend WithEvents PanelLimit As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLimit As System.Windows.Forms.TextBox
    Friend WithEvents PanelGewicht As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxGewicht As System.Windows.Forms.TextBox
    Friend WithEvents PanelLinienLabel As System.Windows.Forms.Panel
    Friend WithEvents PanelLinienLabelDeltaX As System.Windows.Forms.Panel
    Friend WithEvents PanelSpeak As System.Windows.Forms.Panel
    Friend WithEvents PanelLinienLabelDeltaY As System.Windows.Forms.Panel
    Friend WithEvents TrackBarDeltaX As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarDeltaY As System.Windows.Forms.TrackBar
    Friend WithEvents PanelClearBuffer As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxClearSpeakBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PanelSpeakToBuffer As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxAddToSpeakBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelSpeakAndWaitFor As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxFlushSpeakBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelTextPosButtons As System.Windows.Forms.Panel
    Friend WithEvents PanelSpracheingabe As System.Windows.Forms.Panel
    Friend WithEvents PanelSprachbefehle As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ButtonSprachbefehle As System.Windows.Forms.Button
    Friend WithEvents PanelTimeout As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTimeout As System.Windows.Forms.TextBox
    Friend WithEvents PanelErkennungsBufferLöschen As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxErkennungsBufferLöschen As System.Windows.Forms.CheckBox
    Friend WithEvents PanelErkennungsBufferEcho As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxErkennungsBufferEcho As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PanelGrammer As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ButtonGrammatik As System.Windows.Forms.Button
    Friend WithEvents TextBoxGrammatik As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialogGrammer As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LabelID As System.Windows.Forms.Label
    Friend WithEvents TextBoxID As System.Windows.Forms.TextBox
    Friend WithEvents PanelID As System.Windows.Forms.Panel
    Friend WithEvents PanelPrompt As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPromptAlways As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDEigenschaftenControl))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTextPos = New System.Windows.Forms.Panel
        Me.PanelTextPosButtons = New System.Windows.Forms.Panel
        Me.RBBottomRight = New System.Windows.Forms.RadioButton()
        Me.RBMiddleLeft = New System.Windows.Forms.RadioButton()
        Me.RBTopLeft = New System.Windows.Forms.RadioButton()
        Me.RBBottomLeft = New System.Windows.Forms.RadioButton()
        Me.RBMiddleRight = New System.Windows.Forms.RadioButton()
        Me.RBBottomCenter = New System.Windows.Forms.RadioButton()
        Me.LabelTyp = New System.Windows.Forms.Label()
        Me.RBTopCenter = New System.Windows.Forms.RadioButton
        Me.RBTopRight = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelBezeichnung = New System.Windows.Forms.Panel
        Me.TextBoxBezeichnung = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelMarken = New System.Windows.Forms.Panel()
        Me.TextBoxMarken = New System.Windows.Forms.TextBox()
        Me.LabelMarken = New System.Windows.Forms.Label()
        Me.PanelLimit = New System.Windows.Forms.Panel()
        Me.TextBoxLimit = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelGewicht = New System.Windows.Forms.Panel()
        Me.TextBoxGewicht = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelLinienLabel = New System.Windows.Forms.Panel()
        Me.PanelLinienLabelDeltaY = New System.Windows.Forms.Panel()
        Me.TrackBarDeltaY = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PanelLinienLabelDeltaX = New System.Windows.Forms.Panel()
        Me.TrackBarDeltaX = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelSpeak = New System.Windows.Forms.Panel()
        Me.PanelSpeakAndWaitFor = New System.Windows.Forms.Panel()
        Me.CheckBoxFlushSpeakBuffer = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PanelSpeakToBuffer = New System.Windows.Forms.Panel()
        Me.CheckBoxAddToSpeakBuffer = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PanelClearBuffer = New System.Windows.Forms.Panel()
        Me.CheckBoxClearSpeakBuffer = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PanelSpracheingabe = New System.Windows.Forms.Panel()
        Me.PanelPrompt = New System.Windows.Forms.Panel
        Me.CheckBoxPromptAlways = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PanelGrammer = New System.Windows.Forms.Panel()
        Me.TextBoxGrammatik = New System.Windows.Forms.TextBox()
        Me.ButtonGrammatik = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PanelErkennungsBufferEcho = New System.Windows.Forms.Panel()
        Me.CheckBoxErkennungsBufferEcho = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PanelErkennungsBufferLöschen = New System.Windows.Forms.Panel()
        Me.CheckBoxErkennungsBufferLöschen = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PanelTimeout = New System.Windows.Forms.Panel()
        Me.TextBoxTimeout = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PanelSprachbefehle = New System.Windows.Forms.Panel()
        Me.ButtonSprachbefehle = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.OpenFileDialogGrammer = New System.Windows.Forms.OpenFileDialog
        Me.PanelID = New System.Windows.Forms.Panel
        Me.TextBoxID = New System.Windows.Forms.TextBox
        Me.LabelID = New System.Windows.Forms.Label
        Me.PanelTextPos.SuspendLayout()
        Me.PanelTextPosButtons.SuspendLayout()
        Me.PanelBezeichnung.SuspendLayout()
        Me.PanelMarken.SuspendLayout()
        Me.PanelLimit.SuspendLayout()
        Me.PanelGewicht.SuspendLayout()
        Me.PanelLinienLabel.SuspendLayout()
        Me.PanelLinienLabelDeltaY.SuspendLayout()
        CType(Me.TrackBarDeltaY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLinienLabelDeltaX.SuspendLayout()
        CType(Me.TrackBarDeltaX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSpeak.SuspendLayout()
        Me.PanelSpeakAndWaitFor.SuspendLayout()
        Me.PanelSpeakToBuffer.SuspendLayout()
        Me.PanelClearBuffer.SuspendLayout()
        Me.PanelSpracheingabe.SuspendLayout()
        Me.PanelPrompt.SuspendLayout()
        Me.PanelGrammer.SuspendLayout()
        Me.PanelErkennungsBufferEcho.SuspendLayout()
        Me.PanelErkennungsBufferLöschen.SuspendLayout()
        Me.PanelTimeout.SuspendLayout()
        Me.PanelSprachbefehle.SuspendLayout()
        Me.PanelID.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'PanelTextPos
        '
        Me.PanelTextPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelTextPos.Controls.Add(Me.PanelTextPosButtons)
        Me.PanelTextPos.Controls.Add(Me.Label1)
        Me.PanelTextPos.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTextPos.Location = New System.Drawing.Point(0, 24)
        Me.PanelTextPos.Name = "PanelTextPos"
        Me.PanelTextPos.Size = New System.Drawing.Size(176, 48)
        Me.PanelTextPos.TabIndex = 1
        Me.PanelTextPos.Visible = False
        '
        'PanelTextPosButtons
        '
        Me.PanelTextPosButtons.Controls.Add(Me.RBBottomRight)
        Me.PanelTextPosButtons.Controls.Add(Me.RBMiddleLeft)
        Me.PanelTextPosButtons.Controls.Add(Me.RBTopLeft)
        Me.PanelTextPosButtons.Controls.Add(Me.RBBottomLeft)
        Me.PanelTextPosButtons.Controls.Add(Me.RBMiddleRight)
        Me.PanelTextPosButtons.Controls.Add(Me.RBBottomCenter)
        Me.PanelTextPosButtons.Controls.Add(Me.LabelTyp)
        Me.PanelTextPosButtons.Controls.Add(Me.RBTopCenter)
        Me.PanelTextPosButtons.Controls.Add(Me.RBTopRight)
        Me.PanelTextPosButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelTextPosButtons.Location = New System.Drawing.Point(110, 0)
        Me.PanelTextPosButtons.Name = "PanelTextPosButtons"
        Me.PanelTextPosButtons.Size = New System.Drawing.Size(64, 46)
        Me.PanelTextPosButtons.TabIndex = 18
        '
        'RBBottomRight
        '
        Me.RBBottomRight.Location = New System.Drawing.Point(48, 32)
        Me.RBBottomRight.Name = "RBBottomRight"
        Me.RBBottomRight.Size = New System.Drawing.Size(16, 16)
        Me.RBBottomRight.TabIndex = 16
        '
        'RBMiddleLeft
        '
        Me.RBMiddleLeft.Location = New System.Drawing.Point(16, 16)
        Me.RBMiddleLeft.Name = "RBMiddleLeft"
        Me.RBMiddleLeft.Size = New System.Drawing.Size(16, 16)
        Me.RBMiddleLeft.TabIndex = 12
        '
        'RBTopLeft
        '
        Me.RBTopLeft.Location = New System.Drawing.Point(16, 0)
        Me.RBTopLeft.Name = "RBTopLeft"
        Me.RBTopLeft.Size = New System.Drawing.Size(16, 16)
        Me.RBTopLeft.TabIndex = 9
        '
        'RBBottomLeft
        '
        Me.RBBottomLeft.Location = New System.Drawing.Point(16, 32)
        Me.RBBottomLeft.Name = "RBBottomLeft"
        Me.RBBottomLeft.Size = New System.Drawing.Size(16, 16)
        Me.RBBottomLeft.TabIndex = 14
        '
        'RBMiddleRight
        '
        Me.RBMiddleRight.Location = New System.Drawing.Point(48, 16)
        Me.RBMiddleRight.Name = "RBMiddleRight"
        Me.RBMiddleRight.Size = New System.Drawing.Size(16, 16)
        Me.RBMiddleRight.TabIndex = 13
        '
        'RBBottomCenter
        '
        Me.RBBottomCenter.Location = New System.Drawing.Point(32, 32)
        Me.RBBottomCenter.Name = "RBBottomCenter"
        Me.RBBottomCenter.Size = New System.Drawing.Size(16, 16)
        Me.RBBottomCenter.TabIndex = 15
        '
        'LabelTyp
        '
        Me.LabelTyp.ImageIndex = 0
        Me.LabelTyp.ImageList = Me.ImageList1
        Me.LabelTyp.Location = New System.Drawing.Point(32, 16)
        Me.LabelTyp.Name = "LabelTyp"
        Me.LabelTyp.Size = New System.Drawing.Size(16, 16)
        Me.LabelTyp.TabIndex = 8
        '
        'RBTopCenter
        '
        Me.RBTopCenter.Checked = True
        Me.RBTopCenter.Location = New System.Drawing.Point(32, 0)
        Me.RBTopCenter.Name = "RBTopCenter"
        Me.RBTopCenter.Size = New System.Drawing.Size(16, 16)
        Me.RBTopCenter.TabIndex = 10
        Me.RBTopCenter.TabStop = True
        '
        'RBTopRight
        '
        Me.RBTopRight.Location = New System.Drawing.Point(48, 0)
        Me.RBTopRight.Name = "RBTopRight"
        Me.RBTopRight.Size = New System.Drawing.Size(16, 16)
        Me.RBTopRight.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 46)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Textposition"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBezeichnung
        '
        Me.PanelBezeichnung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBezeichnung.Controls.Add(Me.TextBoxBezeichnung)
        Me.PanelBezeichnung.Controls.Add(Me.Label2)
        Me.PanelBezeichnung.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBezeichnung.Location = New System.Drawing.Point(0, 72)
        Me.PanelBezeichnung.Name = "PanelBezeichnung"
        Me.PanelBezeichnung.Size = New System.Drawing.Size(176, 56)
        Me.PanelBezeichnung.TabIndex = 2
        Me.PanelBezeichnung.Visible = False
        '
        'TextBoxBezeichnung
        '
        Me.TextBoxBezeichnung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxBezeichnung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxBezeichnung.Location = New System.Drawing.Point(72, 0)
        Me.TextBoxBezeichnung.Multiline = True
        Me.TextBoxBezeichnung.Name = "TextBoxBezeichnung"
        Me.TextBoxBezeichnung.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxBezeichnung.Size = New System.Drawing.Size(102, 54)
        Me.TextBoxBezeichnung.TabIndex = 19
        Me.TextBoxBezeichnung.Text = ""
        Me.TextBoxBezeichnung.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 54)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Text"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelMarken
        '
        Me.PanelMarken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMarken.Controls.Add(Me.TextBoxMarken)
        Me.PanelMarken.Controls.Add(Me.LabelMarken)
        Me.PanelMarken.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMarken.Location = New System.Drawing.Point(0, 128)
        Me.PanelMarken.Name = "PanelMarken"
        Me.PanelMarken.Size = New System.Drawing.Size(176, 24)
        Me.PanelMarken.TabIndex = 3
        Me.PanelMarken.Visible = False
        '
        'TextBoxMarken
        '
        Me.TextBoxMarken.AutoSize = False
        Me.TextBoxMarken.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxMarken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxMarken.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxMarken.Location = New System.Drawing.Point(72, 0)
        Me.TextBoxMarken.Name = "TextBoxMarken"
        Me.TextBoxMarken.Size = New System.Drawing.Size(102, 22)
        Me.TextBoxMarken.TabIndex = 20
        Me.TextBoxMarken.Text = "0"
        '
        'LabelMarken
        '
        Me.LabelMarken.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelMarken.Location = New System.Drawing.Point(0, 0)
        Me.LabelMarken.Name = "LabelMarken"
        Me.LabelMarken.Size = New System.Drawing.Size(72, 22)
        Me.LabelMarken.TabIndex = 19
        Me.LabelMarken.Text = "Marken"
        Me.LabelMarken.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLimit
        '
        Me.PanelLimit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLimit.Controls.Add(Me.TextBoxLimit)
        Me.PanelLimit.Controls.Add(Me.Label3)
        Me.PanelLimit.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLimit.Location = New System.Drawing.Point(0, 152)
        Me.PanelLimit.Name = "PanelLimit"
        Me.PanelLimit.Size = New System.Drawing.Size(176, 24)
        Me.PanelLimit.TabIndex = 4
        Me.PanelLimit.Visible = False
        '
        'TextBoxLimit
        '
        Me.TextBoxLimit.AutoSize = False
        Me.TextBoxLimit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxLimit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxLimit.Location = New System.Drawing.Point(72, 0)
        Me.TextBoxLimit.Name = "TextBoxLimit"
        Me.TextBoxLimit.Size = New System.Drawing.Size(102, 22)
        Me.TextBoxLimit.TabIndex = 21
        Me.TextBoxLimit.Text = "0"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Limit"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelGewicht
        '
        Me.PanelGewicht.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelGewicht.Controls.Add(Me.TextBoxGewicht)
        Me.PanelGewicht.Controls.Add(Me.Label4)
        Me.PanelGewicht.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelGewicht.Location = New System.Drawing.Point(0, 176)
        Me.PanelGewicht.Name = "PanelGewicht"
        Me.PanelGewicht.Size = New System.Drawing.Size(176, 24)
        Me.PanelGewicht.TabIndex = 5
        '
        'TextBoxGewicht
        '
        Me.TextBoxGewicht.AutoSize = False
        Me.TextBoxGewicht.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxGewicht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxGewicht.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxGewicht.Location = New System.Drawing.Point(72, 0)
        Me.TextBoxGewicht.Name = "TextBoxGewicht"
        Me.TextBoxGewicht.Size = New System.Drawing.Size(102, 22)
        Me.TextBoxGewicht.TabIndex = 22
        Me.TextBoxGewicht.Text = "0"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 22)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Gewicht"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLinienLabel
        '
        Me.PanelLinienLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLinienLabel.Controls.Add(Me.PanelLinienLabelDeltaY)
        Me.PanelLinienLabel.Controls.Add(Me.PanelLinienLabelDeltaX)
        Me.PanelLinienLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinienLabel.Location = New System.Drawing.Point(0, 200)
        Me.PanelLinienLabel.Name = "PanelLinienLabel"
        Me.PanelLinienLabel.Size = New System.Drawing.Size(176, 48)
        Me.PanelLinienLabel.TabIndex = 6
        '
        'PanelLinienLabelDeltaY
        '
        Me.PanelLinienLabelDeltaY.Controls.Add(Me.TrackBarDeltaY)
        Me.PanelLinienLabelDeltaY.Controls.Add(Me.Label6)
        Me.PanelLinienLabelDeltaY.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinienLabelDeltaY.Location = New System.Drawing.Point(0, 24)
        Me.PanelLinienLabelDeltaY.Name = "PanelLinienLabelDeltaY"
        Me.PanelLinienLabelDeltaY.Size = New System.Drawing.Size(174, 24)
        Me.PanelLinienLabelDeltaY.TabIndex = 1
        '
        'TrackBarDeltaY
        '
        Me.TrackBarDeltaY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarDeltaY.Location = New System.Drawing.Point(72, 0)
        Me.TrackBarDeltaY.Maximum = 30
        Me.TrackBarDeltaY.Minimum = -30
        Me.TrackBarDeltaY.Name = "TrackBarDeltaY"
        Me.TrackBarDeltaY.Size = New System.Drawing.Size(102, 45)
        Me.TrackBarDeltaY.TabIndex = 24
        Me.TrackBarDeltaY.Value = 20
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 24)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Label Delta Y"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLinienLabelDeltaX
        '
        Me.PanelLinienLabelDeltaX.Controls.Add(Me.TrackBarDeltaX)
        Me.PanelLinienLabelDeltaX.Controls.Add(Me.Label5)
        Me.PanelLinienLabelDeltaX.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinienLabelDeltaX.Location = New System.Drawing.Point(0, 0)
        Me.PanelLinienLabelDeltaX.Name = "PanelLinienLabelDeltaX"
        Me.PanelLinienLabelDeltaX.Size = New System.Drawing.Size(174, 24)
        Me.PanelLinienLabelDeltaX.TabIndex = 0
        '
        'TrackBarDeltaX
        '
        Me.TrackBarDeltaX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBarDeltaX.Location = New System.Drawing.Point(72, 0)
        Me.TrackBarDeltaX.Maximum = 30
        Me.TrackBarDeltaX.Minimum = -30
        Me.TrackBarDeltaX.Name = "TrackBarDeltaX"
        Me.TrackBarDeltaX.Size = New System.Drawing.Size(102, 45)
        Me.TrackBarDeltaX.TabIndex = 23
        Me.TrackBarDeltaX.Value = 20
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 24)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Label Delta X"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSpeak
        '
        Me.PanelSpeak.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSpeak.Controls.Add(Me.PanelSpeakAndWaitFor)
        Me.PanelSpeak.Controls.Add(Me.PanelSpeakToBuffer)
        Me.PanelSpeak.Controls.Add(Me.PanelClearBuffer)
        Me.PanelSpeak.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSpeak.Location = New System.Drawing.Point(0, 248)
        Me.PanelSpeak.Name = "PanelSpeak"
        Me.PanelSpeak.Size = New System.Drawing.Size(176, 72)
        Me.PanelSpeak.TabIndex = 7
        Me.PanelSpeak.Visible = False
        '
        'PanelSpeakAndWaitFor
        '
        Me.PanelSpeakAndWaitFor.Controls.Add(Me.CheckBoxFlushSpeakBuffer)
        Me.PanelSpeakAndWaitFor.Controls.Add(Me.Label8)
        Me.PanelSpeakAndWaitFor.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSpeakAndWaitFor.Location = New System.Drawing.Point(0, 48)
        Me.PanelSpeakAndWaitFor.Name = "PanelSpeakAndWaitFor"
        Me.PanelSpeakAndWaitFor.Size = New System.Drawing.Size(174, 24)
        Me.PanelSpeakAndWaitFor.TabIndex = 4
        '
        'CheckBoxFlushSpeakBuffer
        '
        Me.CheckBoxFlushSpeakBuffer.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxFlushSpeakBuffer.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxFlushSpeakBuffer.Name = "CheckBoxFlushSpeakBuffer"
        Me.CheckBoxFlushSpeakBuffer.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxFlushSpeakBuffer.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 24)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Sprachpuffer sprechen"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSpeakToBuffer
        '
        Me.PanelSpeakToBuffer.Controls.Add(Me.CheckBoxAddToSpeakBuffer)
        Me.PanelSpeakToBuffer.Controls.Add(Me.Label7)
        Me.PanelSpeakToBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSpeakToBuffer.Location = New System.Drawing.Point(0, 24)
        Me.PanelSpeakToBuffer.Name = "PanelSpeakToBuffer"
        Me.PanelSpeakToBuffer.Size = New System.Drawing.Size(174, 24)
        Me.PanelSpeakToBuffer.TabIndex = 3
        '
        'CheckBoxAddToSpeakBuffer
        '
        Me.CheckBoxAddToSpeakBuffer.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxAddToSpeakBuffer.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxAddToSpeakBuffer.Name = "CheckBoxAddToSpeakBuffer"
        Me.CheckBoxAddToSpeakBuffer.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxAddToSpeakBuffer.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 24)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Text hinzufügen"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelClearBuffer
        '
        Me.PanelClearBuffer.Controls.Add(Me.CheckBoxClearSpeakBuffer)
        Me.PanelClearBuffer.Controls.Add(Me.Label9)
        Me.PanelClearBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelClearBuffer.Location = New System.Drawing.Point(0, 0)
        Me.PanelClearBuffer.Name = "PanelClearBuffer"
        Me.PanelClearBuffer.Size = New System.Drawing.Size(174, 24)
        Me.PanelClearBuffer.TabIndex = 2
        '
        'CheckBoxClearSpeakBuffer
        '
        Me.CheckBoxClearSpeakBuffer.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxClearSpeakBuffer.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxClearSpeakBuffer.Name = "CheckBoxClearSpeakBuffer"
        Me.CheckBoxClearSpeakBuffer.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxClearSpeakBuffer.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 24)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Sprachpuffer löschen"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSpracheingabe
        '
        Me.PanelSpracheingabe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSpracheingabe.Controls.Add(Me.PanelPrompt)
        Me.PanelSpracheingabe.Controls.Add(Me.PanelGrammer)
        Me.PanelSpracheingabe.Controls.Add(Me.PanelErkennungsBufferEcho)
        Me.PanelSpracheingabe.Controls.Add(Me.PanelErkennungsBufferLöschen)
        Me.PanelSpracheingabe.Controls.Add(Me.PanelTimeout)
        Me.PanelSpracheingabe.Controls.Add(Me.PanelSprachbefehle)
        Me.PanelSpracheingabe.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSpracheingabe.Location = New System.Drawing.Point(0, 320)
        Me.PanelSpracheingabe.Name = "PanelSpracheingabe"
        Me.PanelSpracheingabe.Size = New System.Drawing.Size(176, 144)
        Me.PanelSpracheingabe.TabIndex = 8
        Me.PanelSpracheingabe.Visible = False
        '
        'PanelPrompt
        '
        Me.PanelPrompt.Controls.Add(Me.CheckBoxPromptAlways)
        Me.PanelPrompt.Controls.Add(Me.Label15)
        Me.PanelPrompt.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelPrompt.Location = New System.Drawing.Point(0, 120)
        Me.PanelPrompt.Name = "PanelPrompt"
        Me.PanelPrompt.Size = New System.Drawing.Size(174, 24)
        Me.PanelPrompt.TabIndex = 5
        '
        'CheckBoxPromptAlways
        '
        Me.CheckBoxPromptAlways.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxPromptAlways.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxPromptAlways.Name = "CheckBoxPromptAlways"
        Me.CheckBoxPromptAlways.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxPromptAlways.TabIndex = 26
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(152, 24)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Prompt-Text immer sprechen"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelGrammer
        '
        Me.PanelGrammer.Controls.Add(Me.TextBoxGrammatik)
        Me.PanelGrammer.Controls.Add(Me.ButtonGrammatik)
        Me.PanelGrammer.Controls.Add(Me.Label14)
        Me.PanelGrammer.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelGrammer.Location = New System.Drawing.Point(0, 96)
        Me.PanelGrammer.Name = "PanelGrammer"
        Me.PanelGrammer.Size = New System.Drawing.Size(174, 24)
        Me.PanelGrammer.TabIndex = 4
        '
        'TextBoxGrammatik
        '
        Me.TextBoxGrammatik.AutoSize = False
        Me.TextBoxGrammatik.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxGrammatik.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxGrammatik.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxGrammatik.Location = New System.Drawing.Point(64, 0)
        Me.TextBoxGrammatik.Name = "TextBoxGrammatik"
        Me.TextBoxGrammatik.Size = New System.Drawing.Size(86, 24)
        Me.TextBoxGrammatik.TabIndex = 0
        Me.TextBoxGrammatik.Text = "[Sprachbefehle]"
        '
        'ButtonGrammatik
        '
        Me.ButtonGrammatik.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonGrammatik.Location = New System.Drawing.Point(150, 0)
        Me.ButtonGrammatik.Name = "ButtonGrammatik"
        Me.ButtonGrammatik.Size = New System.Drawing.Size(24, 24)
        Me.ButtonGrammatik.TabIndex = 1
        Me.ButtonGrammatik.Text = "..."
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label14.Location = New System.Drawing.Point(0, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 24)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Grammatik"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelErkennungsBufferEcho
        '
        Me.PanelErkennungsBufferEcho.Controls.Add(Me.CheckBoxErkennungsBufferEcho)
        Me.PanelErkennungsBufferEcho.Controls.Add(Me.Label13)
        Me.PanelErkennungsBufferEcho.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelErkennungsBufferEcho.Location = New System.Drawing.Point(0, 72)
        Me.PanelErkennungsBufferEcho.Name = "PanelErkennungsBufferEcho"
        Me.PanelErkennungsBufferEcho.Size = New System.Drawing.Size(174, 24)
        Me.PanelErkennungsBufferEcho.TabIndex = 3
        '
        'CheckBoxErkennungsBufferEcho
        '
        Me.CheckBoxErkennungsBufferEcho.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxErkennungsBufferEcho.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxErkennungsBufferEcho.Name = "CheckBoxErkennungsBufferEcho"
        Me.CheckBoxErkennungsBufferEcho.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxErkennungsBufferEcho.TabIndex = 25
        '
        'Label13
        '
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Location = New System.Drawing.Point(0, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(152, 24)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Echo erkannter Befehl"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelErkennungsBufferLöschen
        '
        Me.PanelErkennungsBufferLöschen.Controls.Add(Me.CheckBoxErkennungsBufferLöschen)
        Me.PanelErkennungsBufferLöschen.Controls.Add(Me.Label12)
        Me.PanelErkennungsBufferLöschen.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelErkennungsBufferLöschen.Location = New System.Drawing.Point(0, 48)
        Me.PanelErkennungsBufferLöschen.Name = "PanelErkennungsBufferLöschen"
        Me.PanelErkennungsBufferLöschen.Size = New System.Drawing.Size(174, 24)
        Me.PanelErkennungsBufferLöschen.TabIndex = 2
        '
        'CheckBoxErkennungsBufferLöschen
        '
        Me.CheckBoxErkennungsBufferLöschen.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBoxErkennungsBufferLöschen.Location = New System.Drawing.Point(158, 0)
        Me.CheckBoxErkennungsBufferLöschen.Name = "CheckBoxErkennungsBufferLöschen"
        Me.CheckBoxErkennungsBufferLöschen.Size = New System.Drawing.Size(16, 24)
        Me.CheckBoxErkennungsBufferLöschen.TabIndex = 25
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label12.Location = New System.Drawing.Point(0, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(152, 24)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Erkennungspuffer löschen"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelTimeout
        '
        Me.PanelTimeout.Controls.Add(Me.TextBoxTimeout)
        Me.PanelTimeout.Controls.Add(Me.Label11)
        Me.PanelTimeout.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTimeout.Location = New System.Drawing.Point(0, 24)
        Me.PanelTimeout.Name = "PanelTimeout"
        Me.PanelTimeout.Size = New System.Drawing.Size(174, 24)
        Me.PanelTimeout.TabIndex = 1
        '
        'TextBoxTimeout
        '
        Me.TextBoxTimeout.AutoSize = False
        Me.TextBoxTimeout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxTimeout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxTimeout.Location = New System.Drawing.Point(88, 0)
        Me.TextBoxTimeout.Name = "TextBoxTimeout"
        Me.TextBoxTimeout.Size = New System.Drawing.Size(86, 24)
        Me.TextBoxTimeout.TabIndex = 0
        Me.TextBoxTimeout.Text = "0"
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 24)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Timeout (ms)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelSprachbefehle
        '
        Me.PanelSprachbefehle.Controls.Add(Me.ButtonSprachbefehle)
        Me.PanelSprachbefehle.Controls.Add(Me.Label10)
        Me.PanelSprachbefehle.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSprachbefehle.Location = New System.Drawing.Point(0, 0)
        Me.PanelSprachbefehle.Name = "PanelSprachbefehle"
        Me.PanelSprachbefehle.Size = New System.Drawing.Size(174, 24)
        Me.PanelSprachbefehle.TabIndex = 0
        '
        'ButtonSprachbefehle
        '
        Me.ButtonSprachbefehle.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonSprachbefehle.Location = New System.Drawing.Point(150, 0)
        Me.ButtonSprachbefehle.Name = "ButtonSprachbefehle"
        Me.ButtonSprachbefehle.Size = New System.Drawing.Size(24, 24)
        Me.ButtonSprachbefehle.TabIndex = 0
        Me.ButtonSprachbefehle.Text = "..."
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 24)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Sprachbefehle"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelID
        '
        Me.PanelID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelID.Controls.Add(Me.TextBoxID)
        Me.PanelID.Controls.Add(Me.LabelID)
        Me.PanelID.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelID.Location = New System.Drawing.Point(0, 0)
        Me.PanelID.Name = "PanelID"
        Me.PanelID.Size = New System.Drawing.Size(176, 24)
        Me.PanelID.TabIndex = 9
        '
        'TextBoxID
        '
        Me.TextBoxID.AutoSize = False
        Me.TextBoxID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxID.Location = New System.Drawing.Point(24, 0)
        Me.TextBoxID.Name = "TextBoxID"
        Me.TextBoxID.Size = New System.Drawing.Size(150, 22)
        Me.TextBoxID.TabIndex = 21
        Me.TextBoxID.Text = ""
        '
        'LabelID
        '
        Me.LabelID.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelID.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelID.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelID.ImageList = Me.ImageList1
        Me.LabelID.Location = New System.Drawing.Point(0, 0)
        Me.LabelID.Name = "LabelID"
        Me.LabelID.Size = New System.Drawing.Size(24, 22)
        Me.LabelID.TabIndex = 1
        Me.LabelID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PEDEigenschaftenControl
        '
        Me.Controls.Add(Me.PanelSpracheingabe)
        Me.Controls.Add(Me.PanelSpeak)
        Me.Controls.Add(Me.PanelLinienLabel)
        Me.Controls.Add(Me.PanelGewicht)
        Me.Controls.Add(Me.PanelLimit)
        Me.Controls.Add(Me.PanelMarken)
        Me.Controls.Add(Me.PanelBezeichnung)
        Me.Controls.Add(Me.PanelTextPos)
        Me.Controls.Add(Me.PanelID)
        Me.Name = "PEDEigenschaftenControl"
        Me.Size = New System.Drawing.Size(176, 464)
        Me.PanelTextPos.ResumeLayout(False)
        Me.PanelTextPosButtons.ResumeLayout(False)
        Me.PanelBezeichnung.ResumeLayout(False)
        Me.PanelMarken.ResumeLayout(False)
        Me.PanelLimit.ResumeLayout(False)
        Me.PanelGewicht.ResumeLayout(False)
        Me.PanelLinienLabel.ResumeLayout(False)
        Me.PanelLinienLabelDeltaY.ResumeLayout(False)
        CType(Me.TrackBarDeltaY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLinienLabelDeltaX.ResumeLayout(False)
        CType(Me.TrackBarDeltaX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSpeak.ResumeLayout(False)
        Me.PanelSpeakAndWaitFor.ResumeLayout(False)
        Me.PanelSpeakToBuffer.ResumeLayout(False)
        Me.PanelClearBuffer.ResumeLayout(False)
        Me.PanelSpracheingabe.ResumeLayout(False)
        Me.PanelPrompt.ResumeLayout(False)
        Me.PanelGrammer.ResumeLayout(False)
        Me.PanelErkennungsBufferEcho.ResumeLayout(False)
        Me.PanelErkennungsBufferLöschen.ResumeLayout(False)
        Me.PanelTimeout.ResumeLayout(False)
        Me.PanelSprachbefehle.ResumeLayout(False)
        Me.PanelID.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
