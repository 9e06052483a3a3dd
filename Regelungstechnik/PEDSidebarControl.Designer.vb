Partial Class PEDSidebarControl
	Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents ContentPanel As System.Windows.Forms.Panel

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ContentPanel = New System.Windows.Forms.Panel
		Me.SuspendLayout()
		'
		'ContentPanel
		'
		Me.ContentPanel.AutoScroll = True
		Me.ContentPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ContentPanel.Location = New System.Drawing.Point(0, 0)
		Me.ContentPanel.Name = "ContentPanel"
		Me.ContentPanel.Size = New System.Drawing.Size(200, 200)
		Me.ContentPanel.TabIndex = 0
		'
		'PEDSidebarControl
		'
		Me.Controls.Add(Me.ContentPanel)
		Me.Name = "PEDSidebarControl"
		Me.Size = New System.Drawing.Size(200, 200)
		Me.ResumeLayout(False)

	End Sub

End Class
