Partial Public Class PEDSpracherkennerEmulForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents TextBoxSpracheingabe As System.Windows.Forms.TextBox
	Friend WithEvents ButtonOk As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Prompt As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDSpracherkennerEmulForm))
		Me.Label1 = New System.Windows.Forms.Label
		Me.TextBoxSpracheingabe = New System.Windows.Forms.TextBox
		Me.ButtonOk = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.Prompt = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 40)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(56, 24)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Eingabe"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextBoxSpracheingabe
		'
		Me.TextBoxSpracheingabe.Location = New System.Drawing.Point(64, 40)
		Me.TextBoxSpracheingabe.Name = "TextBoxSpracheingabe"
		Me.TextBoxSpracheingabe.Size = New System.Drawing.Size(392, 22)
		Me.TextBoxSpracheingabe.TabIndex = 1
		Me.TextBoxSpracheingabe.Text = ""
		'
		'ButtonOk
		'
		Me.ButtonOk.Location = New System.Drawing.Point(344, 80)
		Me.ButtonOk.Name = "ButtonOk"
		Me.ButtonOk.Size = New System.Drawing.Size(112, 24)
		Me.ButtonOk.TabIndex = 2
		Me.ButtonOk.Text = "Ok"
		'
		'GroupBox1
		'
		Me.GroupBox1.Location = New System.Drawing.Point(0, 72)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(464, 3)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(56, 24)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Prompt:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Prompt
		'
		Me.Prompt.Location = New System.Drawing.Point(64, 8)
		Me.Prompt.Name = "Prompt"
		Me.Prompt.Size = New System.Drawing.Size(392, 24)
		Me.Prompt.TabIndex = 5
		Me.Prompt.Text = "-"
		Me.Prompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'PEDSpracherkennerEmulForm
		'
		Me.AcceptButton = Me.ButtonOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
		Me.ClientSize = New System.Drawing.Size(464, 112)
		Me.Controls.Add(Me.Prompt)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.ButtonOk)
		Me.Controls.Add(Me.TextBoxSpracheingabe)
		Me.Controls.Add(Me.Label1)
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "PEDSpracherkennerEmulForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Spracheingabe"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub

End Class
