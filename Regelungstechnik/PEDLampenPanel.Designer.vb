Partial Class PEDLampenPanel

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents ContextMenuLampenPanel As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAddLamp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAktualisieren As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFlipLamps As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAllLampsOn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAllLampsOff As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PanelContent = New System.Windows.Forms.Panel
        Me.ContextMenuLampenPanel = New System.Windows.Forms.ContextMenu
        Me.MenuItemAddLamp = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItemAllLampsOn = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItemFlipLamps = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemAktualisieren = New System.Windows.Forms.MenuItem
        Me.MenuItemAllLampsOff = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'PanelContent
        '
        Me.PanelContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelContent.ContextMenu = Me.ContextMenuLampenPanel
        Me.PanelContent.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelContent.Location = New System.Drawing.Point(0, 0)
        Me.PanelContent.Name = "PanelContent"
        Me.PanelContent.Size = New System.Drawing.Size(392, 112)
        Me.PanelContent.TabIndex = 0
        '
        'ContextMenuLampenPanel
        '
        Me.ContextMenuLampenPanel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemAddLamp, Me.MenuItem2, Me.MenuItemAllLampsOn, Me.MenuItemAllLampsOff, Me.MenuItem3, Me.MenuItemFlipLamps, Me.MenuItem1, Me.MenuItemAktualisieren})
        '
        'MenuItemAddLamp
        '
        Me.MenuItemAddLamp.Index = 0
        Me.MenuItemAddLamp.Text = "Lampe hinzufügen"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'MenuItemAllLampsOn
        '
        Me.MenuItemAllLampsOn.Index = 2
        Me.MenuItemAllLampsOn.Text = "Alle Lampen an"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Text = "-"
        '
        'MenuItemFlipLamps
        '
        Me.MenuItemFlipLamps.Index = 5
        Me.MenuItemFlipLamps.Text = "Reihenfolge umkehren"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 6
        Me.MenuItem1.Text = "-"
        '
        'MenuItemAktualisieren
        '
        Me.MenuItemAktualisieren.Index = 7
        Me.MenuItemAktualisieren.Text = "Aktualisieren"
        '
        'MenuItemAllLampsOff
        '
        Me.MenuItemAllLampsOff.Index = 3
        Me.MenuItemAllLampsOff.Text = "Alle Lampen aus"
        '
        'PEDLampenPanel
        '
        Me.AutoScroll = True
        Me.ContextMenu = Me.ContextMenuLampenPanel
        Me.Controls.Add(Me.PanelContent)
        Me.Name = "PEDLampenPanel"
        Me.Size = New System.Drawing.Size(672, 112)
        Me.ResumeLayout(False)

    End Sub

End Class
