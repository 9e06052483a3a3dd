Imports C1.Win.C1FlexGrid

Partial Class PEDLampenForm
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLampenText As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RBSwitchOn As System.Windows.Forms.RadioButton
    Friend WithEvents RBSwitchOff As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxSwitchOn As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonAddSwitchOn As System.Windows.Forms.Button
    Friend WithEvents ButtonDeleteSwitchOn As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GridSwitchOn As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonDeleteSwitchOff As System.Windows.Forms.Button
    Friend WithEvents ButtonAddSwitchOff As System.Windows.Forms.Button
    Friend WithEvents ComboBoxSwitchOff As System.Windows.Forms.ComboBox
    Friend WithEvents GridSwitchOff As C1.Win.C1FlexGrid.C1FlexGrid

    'Windows Form Designer requires the following procedure
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDLampenForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RBSwitchOff = New System.Windows.Forms.RadioButton
        Me.RBSwitchOn = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxLampenText = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonDeleteSwitchOn = New System.Windows.Forms.Button
        Me.ButtonAddSwitchOn = New System.Windows.Forms.Button
        Me.ComboBoxSwitchOn = New System.Windows.Forms.ComboBox
        Me.GridSwitchOn = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonDeleteSwitchOff = New System.Windows.Forms.Button
        Me.ButtonAddSwitchOff = New System.Windows.Forms.Button
        Me.ComboBoxSwitchOff = New System.Windows.Forms.ComboBox
        Me.GridSwitchOff = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.GridSwitchOn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.GridSwitchOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 504)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 3)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(232, 512)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(112, 24)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(352, 512)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(112, 24)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "Ok"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBSwitchOff)
        Me.GroupBox2.Controls.Add(Me.RBSwitchOn)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBoxLampenText)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 72)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Allgemein"
        '
        'RBSwitchOff
        '
        Me.RBSwitchOff.Checked = True
        Me.RBSwitchOff.Location = New System.Drawing.Point(120, 48)
        Me.RBSwitchOff.Name = "RBSwitchOff"
        Me.RBSwitchOff.Size = New System.Drawing.Size(48, 16)
        Me.RBSwitchOff.TabIndex = 4
        Me.RBSwitchOff.TabStop = True
        Me.RBSwitchOff.Text = "Aus"
        '
        'RBSwitchOn
        '
        Me.RBSwitchOn.Location = New System.Drawing.Point(72, 48)
        Me.RBSwitchOn.Name = "RBSwitchOn"
        Me.RBSwitchOn.Size = New System.Drawing.Size(40, 16)
        Me.RBSwitchOn.TabIndex = 3
        Me.RBSwitchOn.Text = "An"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Zustand:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxLampenText
        '
        Me.TextBoxLampenText.Location = New System.Drawing.Point(48, 16)
        Me.TextBoxLampenText.Name = "TextBoxLampenText"
        Me.TextBoxLampenText.Size = New System.Drawing.Size(400, 20)
        Me.TextBoxLampenText.TabIndex = 1
        Me.TextBoxLampenText.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Text"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.ButtonDeleteSwitchOn)
        Me.GroupBox3.Controls.Add(Me.ButtonAddSwitchOn)
        Me.GroupBox3.Controls.Add(Me.ComboBoxSwitchOn)
        Me.GroupBox3.Controls.Add(Me.GridSwitchOn)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(456, 200)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Zustand An"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Element"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonDeleteSwitchOn
        '
        Me.ButtonDeleteSwitchOn.Location = New System.Drawing.Point(368, 168)
        Me.ButtonDeleteSwitchOn.Name = "ButtonDeleteSwitchOn"
        Me.ButtonDeleteSwitchOn.Size = New System.Drawing.Size(80, 24)
        Me.ButtonDeleteSwitchOn.TabIndex = 3
        Me.ButtonDeleteSwitchOn.Text = "Löschen"
        '
        'ButtonAddSwitchOn
        '
        Me.ButtonAddSwitchOn.Location = New System.Drawing.Point(280, 168)
        Me.ButtonAddSwitchOn.Name = "ButtonAddSwitchOn"
        Me.ButtonAddSwitchOn.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAddSwitchOn.TabIndex = 2
        Me.ButtonAddSwitchOn.Text = "Hinzufügen"
        '
        'ComboBoxSwitchOn
        '
        Me.ComboBoxSwitchOn.Location = New System.Drawing.Point(64, 168)
        Me.ComboBoxSwitchOn.Name = "ComboBoxSwitchOn"
        Me.ComboBoxSwitchOn.Size = New System.Drawing.Size(208, 21)
        Me.ComboBoxSwitchOn.TabIndex = 1
        '
        'GridSwitchOn
        '
        Me.GridSwitchOn.AllowEditing = False
        Me.GridSwitchOn.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridSwitchOn.BackColor = System.Drawing.SystemColors.Window
        Me.GridSwitchOn.ColumnInfo = "2,0,0,0,0,85,Columns:0{Caption:""Element ID"";TextAlign:LeftCenter;TextAlignFixed:" & _
            "CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Beschreibung"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.GridSwitchOn.ExtendLastCol = True
        Me.GridSwitchOn.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GridSwitchOn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GridSwitchOn.Location = New System.Drawing.Point(8, 16)
        Me.GridSwitchOn.Name = "GridSwitchOn"
        Me.GridSwitchOn.Rows.Count = 1
        Me.GridSwitchOn.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.GridSwitchOn.Size = New System.Drawing.Size(440, 144)
        Me.GridSwitchOn.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.GridSwitchOn.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.ButtonDeleteSwitchOff)
        Me.GroupBox4.Controls.Add(Me.ButtonAddSwitchOff)
        Me.GroupBox4.Controls.Add(Me.ComboBoxSwitchOff)
        Me.GroupBox4.Controls.Add(Me.GridSwitchOff)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 296)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(456, 200)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Zustand Aus"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 24)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Element"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonDeleteSwitchOff
        '
        Me.ButtonDeleteSwitchOff.Location = New System.Drawing.Point(368, 168)
        Me.ButtonDeleteSwitchOff.Name = "ButtonDeleteSwitchOff"
        Me.ButtonDeleteSwitchOff.Size = New System.Drawing.Size(80, 24)
        Me.ButtonDeleteSwitchOff.TabIndex = 8
        Me.ButtonDeleteSwitchOff.Text = "Löschen"
        '
        'ButtonAddSwitchOff
        '
        Me.ButtonAddSwitchOff.Location = New System.Drawing.Point(280, 168)
        Me.ButtonAddSwitchOff.Name = "ButtonAddSwitchOff"
        Me.ButtonAddSwitchOff.Size = New System.Drawing.Size(80, 24)
        Me.ButtonAddSwitchOff.TabIndex = 7
        Me.ButtonAddSwitchOff.Text = "Hinzufügen"
        '
        'ComboBoxSwitchOff
        '
        Me.ComboBoxSwitchOff.Location = New System.Drawing.Point(64, 168)
        Me.ComboBoxSwitchOff.Name = "ComboBoxSwitchOff"
        Me.ComboBoxSwitchOff.Size = New System.Drawing.Size(208, 21)
        Me.ComboBoxSwitchOff.TabIndex = 6
        '
        'GridSwitchOff
        '
        Me.GridSwitchOff.AllowEditing = False
        Me.GridSwitchOff.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridSwitchOff.BackColor = System.Drawing.SystemColors.Window
        Me.GridSwitchOff.ColumnInfo = "2,0,0,0,0,85,Columns:0{Caption:""Element ID"";TextAlign:LeftCenter;TextAlignFixed:" & _
            "CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Beschreibung"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.GridSwitchOff.ExtendLastCol = True
        Me.GridSwitchOff.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GridSwitchOff.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GridSwitchOff.Location = New System.Drawing.Point(8, 16)
        Me.GridSwitchOff.Name = "GridSwitchOff"
        Me.GridSwitchOff.Rows.Count = 1
        Me.GridSwitchOff.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.GridSwitchOff.Size = New System.Drawing.Size(440, 144)
        Me.GridSwitchOff.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.GridSwitchOff.TabIndex = 5
        '
        'PEDLampenForm
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(474, 543)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PEDLampenForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lampeneinstellungen"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.GridSwitchOn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.GridSwitchOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
