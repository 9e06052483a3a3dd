Imports C1.Win.C1Command

Partial Class PEDGraphicEditorControl
    Inherits GraphicEditorControl

    Friend WithEvents C1CommandShowID As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandToFront As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkShowID As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkShowGrid As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkToBack As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkToFront As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkShowText As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkAddPathPoint As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandShowText As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandShowPageBorder As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkAnzeige As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkPageBorder As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkEigenschaften As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkShowLamps As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandShowLamps As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandToBack As C1.Win.C1Command.C1Command
    Friend WithEvents C1ContextMenuPED As C1.Win.C1Command.C1ContextMenu
    Friend WithEvents C1CommandLinkLöschen As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandMenuAnzeige As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandHolderPED As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandAusschneiden As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandKopieren As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandShowGrid As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandEinfügen As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLöschen As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandEigenschaften As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkAusschneiden As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandAddPathPoint As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkKopieren As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkEinfügen As C1.Win.C1Command.C1CommandLink

    Private Sub InitializeComponent()
        Me.C1ContextMenuPED = New C1.Win.C1Command.C1ContextMenu()
        Me.C1CommandLinkAusschneiden = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandAusschneiden = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkKopieren = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandKopieren = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkEinfügen = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandEinfügen = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkLöschen = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandLöschen = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkAddPathPoint = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandAddPathPoint = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkToFront = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandToFront = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkToBack = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandToBack = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkEigenschaften = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandEigenschaften = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkAnzeige = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandMenuAnzeige = New C1.Win.C1Command.C1CommandMenu()
        Me.C1CommandLinkShowGrid = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandShowGrid = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkPageBorder = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandShowPageBorder = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkShowID = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandShowID = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkShowText = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandShowText = New C1.Win.C1Command.C1Command()
        Me.C1CommandLinkShowLamps = New C1.Win.C1Command.C1CommandLink()
        Me.C1CommandShowLamps = New C1.Win.C1Command.C1Command()
        Me.C1CommandHolderPED = New C1.Win.C1Command.C1CommandHolder()
        CType(Me.C1CommandHolderPED, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkAusschneiden)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkKopieren)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkEinfügen)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkLöschen)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkAddPathPoint)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkToFront)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkToBack)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkEigenschaften)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1CommandMenu).CommandLinks.Add(Me.C1CommandLinkAnzeige)
        CType(Me.C1ContextMenuPED, C1.Win.C1Command.C1Command).Name = "C1ContextMenuPED"
        Me.C1CommandLinkAusschneiden.Command = Me.C1CommandAusschneiden
        Me.C1CommandAusschneiden.Enabled = False
        Me.C1CommandAusschneiden.Name = "C1CommandAusschneiden"
        Me.C1CommandAusschneiden.Text = "Auschneiden"
        Me.C1CommandLinkKopieren.Command = Me.C1CommandKopieren
        Me.C1CommandKopieren.Enabled = False
        Me.C1CommandKopieren.Name = "C1CommandKopieren"
        Me.C1CommandKopieren.Text = "Kopieren"
        Me.C1CommandLinkEinfügen.Command = Me.C1CommandEinfügen
        Me.C1CommandEinfügen.Enabled = False
        Me.C1CommandEinfügen.Name = "C1CommandEinfügen"
        Me.C1CommandEinfügen.Text = "Einfügen"
        Me.C1CommandLinkLöschen.Command = Me.C1CommandLöschen
        Me.C1CommandLinkLöschen.Delimiter = True
        Me.C1CommandLöschen.Enabled = False
        Me.C1CommandLöschen.Name = "C1CommandLöschen"
        Me.C1CommandLöschen.Text = "Löschen"
        Me.C1CommandLinkAddPathPoint.Command = Me.C1CommandAddPathPoint
        Me.C1CommandLinkAddPathPoint.Delimiter = True
        Me.C1CommandAddPathPoint.Enabled = False
        Me.C1CommandAddPathPoint.Name = "C1CommandAddPathPoint"
        Me.C1CommandAddPathPoint.Text = "Stützpunkt hinzufügen"
        Me.C1CommandAddPathPoint.Visible = False
        Me.C1CommandLinkToFront.Command = Me.C1CommandToFront
        Me.C1CommandLinkToFront.Delimiter = True
        Me.C1CommandToFront.Enabled = False
        Me.C1CommandToFront.Name = "C1CommandToFront"
        Me.C1CommandToFront.Text = "In den Vordergrund"
        Me.C1CommandLinkToBack.Command = Me.C1CommandToBack
        Me.C1CommandToBack.Enabled = False
        Me.C1CommandToBack.Name = "C1CommandToBack"
        Me.C1CommandToBack.Text = "In den Hintergrund"
        Me.C1CommandLinkEigenschaften.Command = Me.C1CommandEigenschaften
        Me.C1CommandLinkEigenschaften.Delimiter = True
        Me.C1CommandEigenschaften.Enabled = False
        Me.C1CommandEigenschaften.Name = "C1CommandEigenschaften"
        Me.C1CommandEigenschaften.Text = "Eigenschaften"
        Me.C1CommandLinkAnzeige.Command = Me.C1CommandMenuAnzeige
        Me.C1CommandLinkAnzeige.Delimiter = True
        Me.C1CommandMenuAnzeige.CommandLinks.Add(Me.C1CommandLinkShowGrid)
        Me.C1CommandMenuAnzeige.CommandLinks.Add(Me.C1CommandLinkPageBorder)
        Me.C1CommandMenuAnzeige.CommandLinks.Add(Me.C1CommandLinkShowID)
        Me.C1CommandMenuAnzeige.CommandLinks.Add(Me.C1CommandLinkShowText)
        Me.C1CommandMenuAnzeige.CommandLinks.Add(Me.C1CommandLinkShowLamps)
        Me.C1CommandMenuAnzeige.Name = "C1CommandMenuAnzeige"
        Me.C1CommandMenuAnzeige.Text = "Anzeige"
        Me.C1CommandLinkShowGrid.Command = Me.C1CommandShowGrid
        Me.C1CommandShowGrid.Checked = True
        Me.C1CommandShowGrid.Name = "C1CommandShowGrid"
        Me.C1CommandShowGrid.Text = "Zeige Gitternetz"
        Me.C1CommandLinkPageBorder.Command = Me.C1CommandShowPageBorder
        Me.C1CommandShowPageBorder.Checked = True
        Me.C1CommandShowPageBorder.Name = "C1CommandShowPageBorder"
        Me.C1CommandShowPageBorder.Text = "Zeige Seitenbegrenzungen"
        Me.C1CommandLinkShowID.Command = Me.C1CommandShowID
        Me.C1CommandShowID.Checked = True
        Me.C1CommandShowID.Name = "C1CommandShowID"
        Me.C1CommandShowID.Text = "Zeige ID"
        Me.C1CommandLinkShowText.Command = Me.C1CommandShowText
        Me.C1CommandShowText.Checked = True
        Me.C1CommandShowText.Name = "C1CommandShowText"
        Me.C1CommandShowText.Text = "Zeige Bezeichnung"
        Me.C1CommandLinkShowLamps.Command = Me.C1CommandShowLamps
        Me.C1CommandShowLamps.Checked = True
        Me.C1CommandShowLamps.Name = "C1CommandShowLamps"
        Me.C1CommandShowLamps.Text = "Zeige Lampen"
        Me.C1CommandHolderPED.Commands.Add(Me.C1ContextMenuPED)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandAusschneiden)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandKopieren)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandEinfügen)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandLöschen)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandEigenschaften)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandAddPathPoint)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandToFront)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandToBack)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandMenuAnzeige)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandShowGrid)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandShowID)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandShowText)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandShowPageBorder)
        Me.C1CommandHolderPED.Commands.Add(Me.C1CommandShowLamps)
        Me.C1CommandHolderPED.Owner = Me
        Me.Name = "PEDGraphicEditorControl"
        Me.Size = New System.Drawing.Size(672, 416)
        CType(Me.C1CommandHolderPED, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub 'InitializeComponent

End Class
