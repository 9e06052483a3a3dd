' Edits the settings of a Petri net editor window in a dialog. createAll copies values from the
' client's property store into the controls and into the print fields. The page setup button lets
' the user change paper and margins through the standard Windows Forms dialog. The OK button
' checks, clamps and writes everything back, then pushes the new values into the live client and
' resizes its editor canvas from the page counts and the printable area. PEDClient must be set
' before createAll or the OK handler runs, because Properties resolves through it.
Imports System.Drawing.Printing
Imports Basics.Petrinetz
Imports Basics.Utilities

Public Class PEDEinstellungenForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Client whose property store and live components this dialog reads and updates; it stays
    ''' Nothing until the caller assigns it.
    ''' </summary>
    Protected _pedClient As PEDForm
    Public Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no client is assigned, so every member below that reads or writes
    ''' settings depends on PEDClient being set first.
    ''' </summary>
    Public ReadOnly Property Properties() As PropertiesManager
        Get
            If PEDClient Is Nothing Then
                Return Nothing
            Else
                Return PEDClient.Properties
            End If
        End Get
    End Property

    ' Attributes concerning the print properties
    Protected _paperSize As String = "A4"
    Public Property PaperSize() As String
        Get
            Return _paperSize
        End Get
        Set(ByVal Value As String)
            _paperSize = Value
        End Set
    End Property

    ''' <summary>
    ''' These defaults hold only until createAll loads stored values or the page setup dialog
    ''' returns new ones; the OK handler subtracts the margins from them to get the printable area
    ''' per page.
    ''' </summary>
    Protected _paperWidth As Integer = 670
    Public Property PaperWidth() As Integer
        Get
            Return _paperWidth
        End Get
        Set(ByVal Value As Integer)
            _paperWidth = Value
        End Set
    End Property

    Protected _paperHeight As Integer = 1000
    Public Property PaperHeight() As Integer
        Get
            Return _paperHeight
        End Get
        Set(ByVal Value As Integer)
            _paperHeight = Value
        End Set
    End Property

    Protected _marginLeft As Integer = 20
    Public Property MarginLeft() As Integer
        Get
            Return _marginLeft
        End Get
        Set(ByVal Value As Integer)
            _marginLeft = Value
        End Set
    End Property
    Protected _marginRight As Integer = 20
    Public Property MarginRight() As Integer
        Get
            Return _marginRight
        End Get
        Set(ByVal Value As Integer)
            _marginRight = Value
        End Set
    End Property
    Protected _marginTop As Integer = 20
    Public Property MarginTop() As Integer
        Get
            Return _marginTop
        End Get
        Set(ByVal Value As Integer)
            _marginTop = Value
        End Set
    End Property
    Protected _marginBottom As Integer = 20
    Public Property MarginBottom() As Integer
        Get
            Return _marginBottom
        End Get
        Set(ByVal Value As Integer)
            _marginBottom = Value
        End Set
    End Property
    ''' <summary>
    ''' True means portrait; when it is False the OK handler swaps which paper dimension counts as
    ''' horizontal.
    ''' </summary>
    Protected _paperPortrait As Boolean = True
    Public Property PaperPortrait() As Boolean
        Get
            Return _paperPortrait
        End Get
        Set(ByVal Value As Boolean)
            _paperPortrait = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the controls and print fields from the property store, turning integers into text by
    ''' concatenating them with an empty string. Nothing is written back here, so closing the dialog
    ''' without OK leaves the store unchanged.
    ''' </summary>
    Public Sub createAll()
        TextBoxBezeichnung.Text = Properties.getPropertyString("PREF_PETRINETZ_BEZEICHNUNG")
        TextBoxMaxMarksPerPlace.Text = "" & Properties.getPropertyInteger("PREF_PETRINETZ_MAXMARKSPERPLACE")
        CheckBoxShowStructure.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_SHOWSTRUCTURE")
        CheckBoxVisitEditmodes.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES")
        TextBoxPagesHorizontal.Text = "" & Properties.getPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT")
        TextBoxPagesVertikal.Text = "" & Properties.getPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT")
        CheckBoxJustierungen.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_PRINT_EDGES")
        CheckBoxClearSelectionOnRunningMode.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE")
        CheckBoxLogTrace.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_LOGTRACE")
        CheckBoxAnimateSimulation.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_ANIMATESIMULATION")
        TextBoxAnimationIntervall.Text = "" & Properties.getPropertyInteger("PREF_PETRINETZ_ANIMATIONINTERVALL")
        CheckBoxTTSEnabled.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_TTSENABLED")
        CheckBoxSprachausgabeEmulieren.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_TTSEMULATE")
        ' Speech output controls are enabled only when the application's startup properties allow
        ' it; their stored checked state is still shown, and the OK handler still saves it while
        ' they are disabled.
        If Not PEDClient.mainApp.startupProps.getPropertyBoolean("APP_TTSENABLED") Then
            CheckBoxTTSEnabled.Enabled = False
            CheckBoxSprachausgabeEmulieren.Enabled = False
        Else
            CheckBoxTTSEnabled.Enabled = True
            CheckBoxSprachausgabeEmulieren.Enabled = True
        End If
        CheckBoxSpracheingabe.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_SRENABLED")
        CheckBoxSpracheingabeEmulieren.Checked = Properties.getPropertyBoolean("PREF_PETRINETZ_SREMULATE")
        ' Same gating for speech input, driven by a separate startup flag.
        If Not PEDClient.mainApp.startupProps.getPropertyBoolean("APP_SRENABLED") Then
            CheckBoxSpracheingabe.Enabled = False
            CheckBoxSpracheingabeEmulieren.Enabled = False
        Else
            CheckBoxSpracheingabe.Enabled = True
            CheckBoxSpracheingabeEmulieren.Enabled = True
        End If
        ' Print settings go into the form's fields rather than controls, because only the page
        ' setup dialog edits them.
        PaperSize = Properties.getPropertyString("PREF_PETRINETZ_PRINT_PAPERSIZE")
        PaperWidth = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_PAPERWIDTH")
        PaperHeight = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_PAPERHEIGHT")
        PaperPortrait = Properties.getPropertyBoolean("PREF_PETRINETZ_PORTRAIT")
        MarginLeft = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_LEFT")
        MarginRight = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_RIGHT")
        MarginTop = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_TOP")
        MarginBottom = Properties.getPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_BOTTOM")
    End Sub

    ''' <summary>
    ''' Each numeric text box is parsed in its own Try block. A parse failure silently skips that
    ''' one setting, leaving the previously stored value in place, and the handler carries on with
    ''' the rest.
    ''' </summary>
    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Dim clearSelectionOnRunningMode, logTrace, animate, isOpen As Boolean
        Dim i_pageCountX, i_pageCountY As Integer
        Dim i_marksPerPlace, i_animationIntervall As Integer
        Dim neueGroesse As Size
        Dim pixelXProPage, pixelYProPage As Integer
        Dim TTSEnabled, TTSEmulated, SREnabled, SREmulated As Boolean
        ' "Bezeichnung"
        Try
            ' The title is stored and applied before the marks value is parsed, so an invalid
            ' marks entry still keeps the new title.
            Properties.setPropertyString("PREF_PETRINETZ_BEZEICHNUNG", TextBoxBezeichnung.Text)
            PEDClient.setPEDTitle()
            i_marksPerPlace = Integer.Parse(TextBoxMaxMarksPerPlace.Text)
            ' Clamps to 10..999; for example 5 becomes 10 and 1500 becomes 999.
            If i_marksPerPlace < 10 Then
                i_marksPerPlace = 10
            End If
            If i_marksPerPlace >= 1000 Then
                i_marksPerPlace = 999
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_MAXMARKSPERPLACE", i_marksPerPlace)
            PEDClient.Manager.MaxMarkenProStelle = i_marksPerPlace
        Catch ex As Exception
        End Try
        ' The structure panel's visibility follows the checkbox right away, not only on the next
        ' start.
        isOpen = CheckBoxShowStructure.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_SHOWSTRUCTURE", isOpen)
        PEDClient.SideBar.StructureControl.Visible = isOpen
        PEDClient.SideBar.Refresh()
        Properties.setPropertyBoolean("PREF_PETRINETZ_VISITEDITMODES", CheckBoxVisitEditmodes.Checked)
        Try
            i_pageCountX = Integer.Parse(TextBoxPagesHorizontal.Text)
            ' Page counts are clamped to 1..10 in each direction.
            If i_pageCountX < 1 Then
                i_pageCountX = 1
            ElseIf i_pageCountX > 10 Then
                i_pageCountX = 10
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT", i_pageCountX)
        Catch ex As Exception
        End Try
        Try
            i_pageCountY = Integer.Parse(TextBoxPagesVertikal.Text)
            If i_pageCountY < 1 Then
                i_pageCountY = 1
            ElseIf i_pageCountY > 10 Then
                i_pageCountY = 10
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT", i_pageCountY)
        Catch ex As Exception
        End Try

        Try
            ' Printable width per page: in portrait it is the paper width minus the left and right
            ' margins, which with the defaults gives 670 - 20 - 20 = 630. In landscape the paper
            ' height minus the top and bottom margins takes its place, since the page is turned.
            If PaperPortrait Then
                pixelXProPage = Me.PaperWidth - Me.MarginLeft - Me.MarginRight
            Else
                pixelXProPage = Me.PaperHeight - Me.MarginTop - Me.MarginBottom
            End If
            ' Clamped to 100..10000, so margins larger than the paper cannot yield a zero or
            ' negative page size.
            If pixelXProPage < 100 Then
                pixelXProPage = 100
            ElseIf pixelXProPage > 10000 Then
                pixelXProPage = 10000
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_PIXELXPERPAGE", pixelXProPage)
        Catch ex As Exception
        End Try
        Try
            ' Mirror of the horizontal case; the defaults give 1000 - 20 - 20 = 960 in portrait.
            If PaperPortrait Then
                pixelYProPage = Me.PaperHeight - Me.MarginTop - Me.MarginBottom
            Else
                pixelYProPage = Me.PaperWidth - Me.MarginLeft - Me.MarginRight
            End If
            If pixelYProPage < 100 Then
                pixelYProPage = 100
            ElseIf pixelYProPage > 10000 Then
                pixelYProPage = 10000
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_PIXELYPERPAGE", pixelYProPage)
        Catch ex As Exception
        End Try
        ' Values are read back from the store instead of taken from the locals. A setting whose
        ' parse failed therefore falls back to its last stored value rather than to an unset local
        ' of 0.
        i_pageCountX = Properties.getPropertyInteger("PREF_PETRINETZ_HORIZONTALPAGECOUNT")
        i_pageCountY = Properties.getPropertyInteger("PREF_PETRINETZ_VERTICALPAGECOUNT")
        pixelXProPage = Properties.getPropertyInteger("PREF_PETRINETZ_PIXELXPERPAGE")
        pixelYProPage = Properties.getPropertyInteger("PREF_PETRINETZ_PIXELYPERPAGE")

        ' Alle Werte klar: Setzte diese endlich! (not)
        neueGroesse = New Size(i_pageCountX * pixelXProPage, i_pageCountY * pixelYProPage)
        ' Canvas size is the page count times the printable area per page; for example 2 by 1
        ' pages of 630 by 960 give 1260 by 960. The overview control then recomputes its scale for
        ' the new size.
        With PEDClient.Editor
            ._horizontalPageCount = i_pageCountX
            ._verticalPageCount = i_pageCountY
            ._pixelProPageX = pixelXProPage
            ._pixelProPageY = pixelYProPage
            ._maxWidth = i_pageCountX * pixelXProPage
            ._maxHeight = i_pageCountY * pixelYProPage
            .Size = neueGroesse
        End With
        PEDClient.SideBar.OverViewControl.updateScaleFactor()

        Properties.setPropertyBoolean("PREF_PETRINETZ_PRINT_EDGES", CheckBoxJustierungen.Checked)

        clearSelectionOnRunningMode = CheckBoxClearSelectionOnRunningMode.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_CLEARSELECTIONONRUNNINGMODE", clearSelectionOnRunningMode)
        ' These flags are both stored and pushed into the running editor and manager, so they take
        ' effect without reopening anything.
        PEDClient.Editor.clearSelectionOnRunningMode = clearSelectionOnRunningMode

        logTrace = CheckBoxLogTrace.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_LOGTRACE", logTrace)
        PEDClient.Manager.logTrace = logTrace

        animate = CheckBoxAnimateSimulation.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_ANIMATESIMULATION", animate)
        PEDClient.Manager.animate = animate

        Try
            i_animationIntervall = Integer.Parse(TextBoxAnimationIntervall.Text)
            ' The animation interval is clamped to 50..10000 and reaches the manager only when
            ' parsing succeeds.
            If i_animationIntervall < 50 Then
                i_animationIntervall = 50
            ElseIf i_animationIntervall > 10000 Then
                i_animationIntervall = 10000
            End If
            Properties.setPropertyInteger("PREF_PETRINETZ_ANIMATIONINTERVALL", i_animationIntervall)
            PEDClient.Manager.AnimationInterval = i_animationIntervall
        Catch ex As Exception
        End Try

        ' Speech settings are only stored here; no live component is updated with them.
        TTSEnabled = CheckBoxTTSEnabled.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_TTSENABLED", TTSEnabled)
        TTSEmulated = CheckBoxSprachausgabeEmulieren.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_TTSEMULATE", TTSEmulated)
        SREnabled = CheckBoxSpracheingabe.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_SRENABLED", SREnabled)
        SREmulated = CheckBoxSpracheingabeEmulieren.Checked
        Properties.setPropertyBoolean("PREF_PETRINETZ_SREMULATE", SREmulated)

        Dim obj As GraphicComponent
        ' Clearing and then reassigning the same component makes the property control go through
        ' its assignment again, so its display is rebuilt against the changed settings. This is
        ' skipped when there is no control or no component.
        If Not PEDClient.SideBar.PropertyControl Is Nothing AndAlso Not PEDClient.SideBar.PropertyControl.GraphicComponent Is Nothing Then
            obj = PEDClient.SideBar.PropertyControl.GraphicComponent
            PEDClient.SideBar.PropertyControl.GraphicComponent = Nothing
            PEDClient.SideBar.PropertyControl.GraphicComponent = obj
        End If
        ' Print fields are persisted last, after the canvas has already been sized from them
        ' above.
        Properties.setPropertyString("PREF_PETRINETZ_PRINT_PAPERSIZE", Me.PaperSize)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_PAPERWIDTH", Me.PaperWidth)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_PAPERHEIGHT", Me.PaperHeight)
        Properties.setPropertyBoolean("PREF_PETRINETZ_PORTRAIT", Me.PaperPortrait)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_LEFT", Me.MarginLeft)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_RIGHT", Me.MarginRight)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_TOP", Me.MarginTop)
        Properties.setPropertyInteger("PREF_PETRINETZ_PRINT_MARGIN_BOTTOM", Me.MarginBottom)

        ' Marks the client as changed and redraws it; setting DialogResult closes a modally shown
        ' form with OK.
        PEDClient.setDirty(True)
        PEDClient.Refresh()
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Looks up a paper size of the document's printer by exact, case-sensitive name. If none
    ''' matches it falls back to the first size the printer offers, and it returns Nothing only when
    ''' the printer lists no sizes at all.
    ''' </summary>
    Public Function getPaperSize(ByVal name As String, ByVal doc As System.Drawing.Printing.PrintDocument) As System.Drawing.Printing.PaperSize
        Dim i%
        Dim sizes As New System.Collections.ArrayList(doc.PrinterSettings.PaperSizes)
        Dim size As System.Drawing.Printing.PaperSize
        For i = 0 To sizes.Count - 1 Step 1
            size = DirectCast(sizes(i), System.Drawing.Printing.PaperSize)
            If size.PaperName.Equals(name) Then
                Return size
            End If
        Next
        If sizes.Count > 0 Then
            Return DirectCast(sizes(0), System.Drawing.Printing.PaperSize)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds a PrintDocument preset with the form's paper, orientation and margins, and shows the
    ''' standard page setup dialog for it. Only on OK are the chosen values copied back into the
    ''' form's fields; nothing is persisted until this form's own OK button.
    ''' </summary>
    Private Sub ButtonPageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPageSetup.Click
        Dim pageSetup As New System.Windows.Forms.PageSetupDialog
        Dim val As DialogResult
        Dim doc As PrintDocument
        Dim settings As PageSettings
        Dim paper As System.Drawing.Printing.PaperSize
        With pageSetup
            doc = New PrintDocument
            settings = New PageSettings
            paper = getPaperSize(Me.PaperSize, doc)
            If Not paper Is Nothing Then
                settings.PaperSize = paper
            End If
            ' Stored width and height are applied only for a paper named custom, compared ignoring
            ' case; named sizes keep the printer's own dimensions.
            If Not paper Is Nothing AndAlso paper.PaperName.ToLower.Equals("custom") Then
                settings.PaperSize.Width = Me.PaperWidth
                settings.PaperSize.Height = Me.PaperHeight
            End If
            ' Margins are multiplied by 2.54 and rounded before being handed to the dialog; for
            ' example 20 becomes 51.
            settings.Margins.Left = CInt(Me.MarginLeft * 2.54)
            settings.Margins.Right = CInt(Me.MarginRight * 2.54)
            settings.Margins.Top = CInt(Me.MarginTop * 2.54)
            settings.Margins.Bottom = CInt(Me.MarginBottom * 2.54)
            settings.Landscape = Not Me.PaperPortrait
            doc.DefaultPageSettings = settings
            .Document = doc
        End With
        val = pageSetup.ShowDialog(Me)
        If val = DialogResult.OK Then
            With pageSetup
                ' Values are taken as the dialog reports them, with landscape inverted into the
                ' portrait flag.
                Me.PaperSize = .PageSettings.PaperSize.PaperName
                Me.PaperWidth = .PageSettings.PaperSize.Width
                Me.PaperHeight = .PageSettings.PaperSize.Height
                Me.PaperPortrait = Not .PageSettings.Landscape
                Me.MarginLeft = .PageSettings.Margins.Left
                Me.MarginRight = .PageSettings.Margins.Right
                Me.MarginTop = .PageSettings.Margins.Top
                Me.MarginBottom = .PageSettings.Margins.Bottom
            End With
        End If
    End Sub

End Class
