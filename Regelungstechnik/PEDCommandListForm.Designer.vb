Imports System.ComponentModel
Imports System.Windows.Forms

Partial Class PEDCommandListForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Für Windows Form-Designer erforderlich
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents CommandGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ButtonHinzufügen As System.Windows.Forms.Button
    Friend WithEvents ButtonÄndern As System.Windows.Forms.Button
    Friend WithEvents ButtonLöschen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBefehl As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxStartsWith As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxContains As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConsume As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExact As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxClearBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TBWeight As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxNotRecognizedClearBuffer As System.Windows.Forms.CheckBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDCommandListForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.CommandGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ButtonHinzufügen = New System.Windows.Forms.Button
        Me.ButtonÄndern = New System.Windows.Forms.Button
        Me.ButtonLöschen = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxBefehl = New System.Windows.Forms.TextBox
        Me.CheckBoxStartsWith = New System.Windows.Forms.CheckBox
        Me.CheckBoxContains = New System.Windows.Forms.CheckBox
        Me.CheckBoxConsume = New System.Windows.Forms.CheckBox
        Me.CheckBoxExact = New System.Windows.Forms.CheckBox
        Me.CheckBoxClearBuffer = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TBWeight = New System.Windows.Forms.TrackBar
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxNotRecognizedClearBuffer = New System.Windows.Forms.CheckBox
        CType(Me.CommandGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(0, 360)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(624, 3)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(386, 368)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(112, 24)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(506, 368)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(112, 24)
        Me.ButtonOk.TabIndex = 12
        Me.ButtonOk.Text = "Ok"
        '
        'CommandGrid
        '
        Me.CommandGrid.AllowEditing = False
        Me.CommandGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.CommandGrid.BackColor = System.Drawing.SystemColors.Window
        Me.CommandGrid.ColumnInfo = "7,0,0,0,0,85,Columns:0{Width:176;Caption:""Befehl"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
        "1{Width:72;Caption:""Beginnt mit"";DataType:System.Boolean;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & _
        "2{Width:73;Caption:""Enthält"";DataType:System.Boolean;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & _
        "3{Width:73;Caption:""Exakt"";DataType:System.Boolean;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & _
        "4{Width:75;Caption:""Konsumieren"";DataType:System.Boolean;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & _
        "5{Width:72;Caption:""Löschen"";DataType:System.Boolean;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & _
        "6{Width:48;Caption:""Gewicht"";TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & vbTab
        Me.CommandGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.CommandGrid.ExtendLastCol = True
        Me.CommandGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.CommandGrid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CommandGrid.Location = New System.Drawing.Point(0, 0)
        Me.CommandGrid.Name = "CommandGrid"
        Me.CommandGrid.Rows.Count = 1
        Me.CommandGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.CommandGrid.Size = New System.Drawing.Size(626, 160)
        Me.CommandGrid.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
        "Frozen{BackColor:Beige;}" & vbTab & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.CommandGrid.TabIndex = 0
        '
        'ButtonHinzufügen
        '
        Me.ButtonHinzufügen.Location = New System.Drawing.Point(512, 168)
        Me.ButtonHinzufügen.Name = "ButtonHinzufügen"
        Me.ButtonHinzufügen.Size = New System.Drawing.Size(104, 24)
        Me.ButtonHinzufügen.TabIndex = 8
        Me.ButtonHinzufügen.Text = "Hinzufügen"
        '
        'ButtonÄndern
        '
        Me.ButtonÄndern.Location = New System.Drawing.Point(512, 192)
        Me.ButtonÄndern.Name = "ButtonÄndern"
        Me.ButtonÄndern.Size = New System.Drawing.Size(104, 24)
        Me.ButtonÄndern.TabIndex = 9
        Me.ButtonÄndern.Text = "Ändern"
        '
        'ButtonLöschen
        '
        Me.ButtonLöschen.Location = New System.Drawing.Point(512, 216)
        Me.ButtonLöschen.Name = "ButtonLöschen"
        Me.ButtonLöschen.Size = New System.Drawing.Size(104, 24)
        Me.ButtonLöschen.TabIndex = 10
        Me.ButtonLöschen.Text = "Löschen"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Befehl"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxBefehl
        '
        Me.TextBoxBefehl.Location = New System.Drawing.Point(56, 168)
        Me.TextBoxBefehl.Name = "TextBoxBefehl"
        Me.TextBoxBefehl.Size = New System.Drawing.Size(216, 20)
        Me.TextBoxBefehl.TabIndex = 1
        Me.TextBoxBefehl.Text = ""
        '
        'CheckBoxStartsWith
        '
        Me.CheckBoxStartsWith.Location = New System.Drawing.Point(8, 192)
        Me.CheckBoxStartsWith.Name = "CheckBoxStartsWith"
        Me.CheckBoxStartsWith.Size = New System.Drawing.Size(320, 16)
        Me.CheckBoxStartsWith.TabIndex = 3
        Me.CheckBoxStartsWith.Text = "Wenn Erkennungspuffer mit Befehl beginnt, dann feuern"
        '
        'CheckBoxContains
        '
        Me.CheckBoxContains.Location = New System.Drawing.Point(8, 216)
        Me.CheckBoxContains.Name = "CheckBoxContains"
        Me.CheckBoxContains.Size = New System.Drawing.Size(320, 16)
        Me.CheckBoxContains.TabIndex = 4
        Me.CheckBoxContains.Text = "Wenn Erkennungspuffer den Befehl enthält, dann feuern"
        '
        'CheckBoxConsume
        '
        Me.CheckBoxConsume.Location = New System.Drawing.Point(8, 272)
        Me.CheckBoxConsume.Name = "CheckBoxConsume"
        Me.CheckBoxConsume.Size = New System.Drawing.Size(408, 16)
        Me.CheckBoxConsume.TabIndex = 6
        Me.CheckBoxConsume.Text = "Wenn Befehl gefeuert wird, dann Befehl in Erkennungspuffer konsumieren"
        '
        'CheckBoxExact
        '
        Me.CheckBoxExact.Location = New System.Drawing.Point(8, 240)
        Me.CheckBoxExact.Name = "CheckBoxExact"
        Me.CheckBoxExact.Size = New System.Drawing.Size(368, 16)
        Me.CheckBoxExact.TabIndex = 5
        Me.CheckBoxExact.Text = "Wenn Erkennungspuffer exakt den Befehl enthält, dann feuern"
        '
        'CheckBoxClearBuffer
        '
        Me.CheckBoxClearBuffer.Location = New System.Drawing.Point(8, 296)
        Me.CheckBoxClearBuffer.Name = "CheckBoxClearBuffer"
        Me.CheckBoxClearBuffer.Size = New System.Drawing.Size(408, 16)
        Me.CheckBoxClearBuffer.TabIndex = 7
        Me.CheckBoxClearBuffer.Text = "Wenn Befehl gefeuert wird, dann gesamten Erkennungspuffer löschen"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(296, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Gewicht"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBWeight
        '
        Me.TBWeight.Location = New System.Drawing.Point(352, 168)
        Me.TBWeight.Maximum = 100
        Me.TBWeight.Name = "TBWeight"
        Me.TBWeight.Size = New System.Drawing.Size(152, 45)
        Me.TBWeight.TabIndex = 2
        Me.TBWeight.TickFrequency = 10
        Me.TBWeight.Value = 100
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(0, 320)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(624, 3)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        '
        'CheckBoxNotRecognizedClearBuffer
        '
        Me.CheckBoxNotRecognizedClearBuffer.Location = New System.Drawing.Point(8, 336)
        Me.CheckBoxNotRecognizedClearBuffer.Name = "CheckBoxNotRecognizedClearBuffer"
        Me.CheckBoxNotRecognizedClearBuffer.Size = New System.Drawing.Size(448, 16)
        Me.CheckBoxNotRecognizedClearBuffer.TabIndex = 17
        Me.CheckBoxNotRecognizedClearBuffer.Text = "Wenn ""Nicht erkannt"" gefeuert wird, dann gesamten Erkennungspuffer löschen"
        '
        'PEDCommandListForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(626, 399)
        Me.Controls.Add(Me.CheckBoxNotRecognizedClearBuffer)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TBWeight)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckBoxClearBuffer)
        Me.Controls.Add(Me.CheckBoxExact)
        Me.Controls.Add(Me.CheckBoxConsume)
        Me.Controls.Add(Me.CheckBoxContains)
        Me.Controls.Add(Me.CheckBoxStartsWith)
        Me.Controls.Add(Me.TextBoxBefehl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonLöschen)
        Me.Controls.Add(Me.ButtonÄndern)
        Me.Controls.Add(Me.ButtonHinzufügen)
        Me.Controls.Add(Me.CommandGrid)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PEDCommandListForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sprachbefehle"
        Me.TopMost = True
        CType(Me.CommandGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBWeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
