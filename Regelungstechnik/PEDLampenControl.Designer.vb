Partial Public Class PEDLampenControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuItemDeleteLamp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemInsertLampAfter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents LabelImage As System.Windows.Forms.Label
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageListLampe As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuLampe As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemInsertLampBefore As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSwitchLamp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAllLampsOff As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAllLampsOn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLampProperties As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAktualisieren As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem

    ''' <summary> 
    ''' Bereinigen der verwendeten Ressourcen.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


#Region " Vom Komponenten-Designer generierter Code "
    ''' <summary> 
    ''' Erforderliche Designervariable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary> 
    ''' Erforderliche Methode für die Designerunterstützung. 
    ''' Der Inhalt der Methode darf nicht mit dem Code-Editor geändert 
    ''' werden.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDLampenControl))
        Me.LabelImage = New System.Windows.Forms.Label
        Me.ContextMenuLampe = New System.Windows.Forms.ContextMenu
        Me.MenuItemSwitchLamp = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItemAllLampsOn = New System.Windows.Forms.MenuItem
        Me.MenuItemInsertLampBefore = New System.Windows.Forms.MenuItem
        Me.MenuItemInsertLampAfter = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItemDeleteLamp = New System.Windows.Forms.MenuItem
        Me.ImageListLampe = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelText = New System.Windows.Forms.Label
        Me.MenuItemAllLampsOff = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemLampProperties = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItemAktualisieren = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'LabelImage
        '
        Me.LabelImage.BackColor = System.Drawing.Color.Gainsboro
        Me.LabelImage.ContextMenu = Me.ContextMenuLampe
        Me.LabelImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelImage.ImageIndex = 0
        Me.LabelImage.ImageList = Me.ImageListLampe
        Me.LabelImage.Location = New System.Drawing.Point(0, 0)
        Me.LabelImage.Name = "LabelImage"
        Me.LabelImage.Size = New System.Drawing.Size(32, 48)
        Me.LabelImage.TabIndex = 0
        Me.LabelImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuLampe
        '
        Me.ContextMenuLampe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSwitchLamp, Me.MenuItem5, Me.MenuItemAllLampsOn, Me.MenuItemAllLampsOff, Me.MenuItem9, Me.MenuItemInsertLampBefore, Me.MenuItemInsertLampAfter, Me.MenuItem6, Me.MenuItemDeleteLamp, Me.MenuItem1, Me.MenuItemLampProperties, Me.MenuItem2, Me.MenuItemAktualisieren})
        '
        'MenuItemSwitchLamp
        '
        Me.MenuItemSwitchLamp.Index = 0
        Me.MenuItemSwitchLamp.Text = "Lampe an/aus"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'MenuItemAllLampsOn
        '
        Me.MenuItemAllLampsOn.Index = 2
        Me.MenuItemAllLampsOn.Text = "Alle Lampen an"
        '
        'MenuItemInsertLampBefore
        '
        Me.MenuItemInsertLampBefore.Index = 5
        Me.MenuItemInsertLampBefore.Text = "Lampe einfügen davor"
        '
        'MenuItemInsertLampAfter
        '
        Me.MenuItemInsertLampAfter.Index = 6
        Me.MenuItemInsertLampAfter.Text = "Lampe einfügen danach"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 7
        Me.MenuItem6.Text = "-"
        '
        'MenuItemDeleteLamp
        '
        Me.MenuItemDeleteLamp.Index = 8
        Me.MenuItemDeleteLamp.Text = "Lampe entfernen"
        '
        'ImageListLampe
        '
        Me.ImageListLampe.ImageSize = New System.Drawing.Size(30, 47)
        Me.ImageListLampe.ImageStream = CType(resources.GetObject("ImageListLampe.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLampe.TransparentColor = System.Drawing.Color.Transparent
        '
        'LabelText
        '
        Me.LabelText.ContextMenu = Me.ContextMenuLampe
        Me.LabelText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelText.Location = New System.Drawing.Point(0, 48)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(32, 24)
        Me.LabelText.TabIndex = 1
        Me.LabelText.Text = "1"
        Me.LabelText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuItemAllLampsOff
        '
        Me.MenuItemAllLampsOff.Index = 3
        Me.MenuItemAllLampsOff.Text = "Alle Lampen aus"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "-"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 9
        Me.MenuItem1.Text = "-"
        '
        'MenuItemLampProperties
        '
        Me.MenuItemLampProperties.Index = 10
        Me.MenuItemLampProperties.Text = "Eigenschaften"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 11
        Me.MenuItem2.Text = "-"
        '
        'MenuItemAktualisieren
        '
        Me.MenuItemAktualisieren.Index = 12
        Me.MenuItemAktualisieren.Text = "Aktualisieren"
        '
        'PEDLampenControl
        '
        Me.Controls.Add(Me.LabelText)
        Me.Controls.Add(Me.LabelImage)
        Me.Name = "PEDLampenControl"
        Me.Size = New System.Drawing.Size(32, 72)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
