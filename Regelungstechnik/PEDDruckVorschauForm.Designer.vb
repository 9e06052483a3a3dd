Partial Class PEDDruckVorschauForm
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelLeiste As System.Windows.Forms.Panel
    Friend WithEvents ButtonZurück As System.Windows.Forms.Button
    Friend WithEvents LabelSeite As System.Windows.Forms.Label
    Friend WithEvents ButtonWeiter As System.Windows.Forms.Button
    Friend WithEvents CheckBoxQuerformat As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonDrucken As System.Windows.Forms.Button
    Friend WithEvents ButtonSchließen As System.Windows.Forms.Button
    Friend WithEvents C1PrintPreview1 As C1.C1PrintDocument.C1PrintPreview

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PanelLeiste = New System.Windows.Forms.Panel
        Me.ButtonZurück = New System.Windows.Forms.Button
        Me.LabelSeite = New System.Windows.Forms.Label
        Me.ButtonWeiter = New System.Windows.Forms.Button
        Me.CheckBoxQuerformat = New System.Windows.Forms.CheckBox
        Me.ButtonDrucken = New System.Windows.Forms.Button
        Me.ButtonSchließen = New System.Windows.Forms.Button
        Me.C1PrintPreview1 = New C1.C1PrintDocument.C1PrintPreview
        Me.PanelLeiste.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelLeiste
        '
        Me.PanelLeiste.Controls.Add(Me.ButtonZurück)
        Me.PanelLeiste.Controls.Add(Me.LabelSeite)
        Me.PanelLeiste.Controls.Add(Me.ButtonWeiter)
        Me.PanelLeiste.Controls.Add(Me.CheckBoxQuerformat)
        Me.PanelLeiste.Controls.Add(Me.ButtonDrucken)
        Me.PanelLeiste.Controls.Add(Me.ButtonSchließen)
        Me.PanelLeiste.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLeiste.Location = New System.Drawing.Point(0, 0)
        Me.PanelLeiste.Name = "PanelLeiste"
        Me.PanelLeiste.Size = New System.Drawing.Size(640, 32)
        Me.PanelLeiste.TabIndex = 0
        '
        'ButtonZurück
        '
        Me.ButtonZurück.Location = New System.Drawing.Point(8, 4)
        Me.ButtonZurück.Name = "ButtonZurück"
        Me.ButtonZurück.Size = New System.Drawing.Size(32, 24)
        Me.ButtonZurück.TabIndex = 0
        Me.ButtonZurück.Text = "<"
        '
        'LabelSeite
        '
        Me.LabelSeite.Location = New System.Drawing.Point(48, 8)
        Me.LabelSeite.Name = "LabelSeite"
        Me.LabelSeite.Size = New System.Drawing.Size(112, 16)
        Me.LabelSeite.TabIndex = 1
        Me.LabelSeite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonWeiter
        '
        Me.ButtonWeiter.Location = New System.Drawing.Point(168, 4)
        Me.ButtonWeiter.Name = "ButtonWeiter"
        Me.ButtonWeiter.Size = New System.Drawing.Size(32, 24)
        Me.ButtonWeiter.TabIndex = 2
        Me.ButtonWeiter.Text = ">"
        '
        'CheckBoxQuerformat
        '
        Me.CheckBoxQuerformat.Location = New System.Drawing.Point(224, 8)
        Me.CheckBoxQuerformat.Name = "CheckBoxQuerformat"
        Me.CheckBoxQuerformat.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxQuerformat.TabIndex = 3
        Me.CheckBoxQuerformat.Text = "Querformat"
        '
        'ButtonDrucken
        '
        Me.ButtonDrucken.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDrucken.Location = New System.Drawing.Point(440, 4)
        Me.ButtonDrucken.Name = "ButtonDrucken"
        Me.ButtonDrucken.Size = New System.Drawing.Size(88, 24)
        Me.ButtonDrucken.TabIndex = 4
        Me.ButtonDrucken.Text = "Drucken"
        '
        'ButtonSchließen
        '
        Me.ButtonSchließen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSchließen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonSchließen.Location = New System.Drawing.Point(536, 4)
        Me.ButtonSchließen.Name = "ButtonSchließen"
        Me.ButtonSchließen.Size = New System.Drawing.Size(88, 24)
        Me.ButtonSchließen.TabIndex = 5
        Me.ButtonSchließen.Text = "Schließen"
        '
        'C1PrintPreview1
        '
        Me.C1PrintPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1PrintPreview1.Location = New System.Drawing.Point(0, 32)
        Me.C1PrintPreview1.Name = "C1PrintPreview1"
        Me.C1PrintPreview1.Size = New System.Drawing.Size(640, 688)
        Me.C1PrintPreview1.TabIndex = 1
        '
        'PEDDruckVorschauForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonSchließen
        Me.ClientSize = New System.Drawing.Size(640, 720)
        Me.Controls.Add(Me.C1PrintPreview1)
        Me.Controls.Add(Me.PanelLeiste)
        Me.Name = "PEDDruckVorschauForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Druckvorschau"
        Me.PanelLeiste.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
