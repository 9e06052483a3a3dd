Imports C1.C1PrintDocument

''' <summary>
''' Druckvorschau eines gerenderten Dokuments: Seiten blättern, Hoch-/Querformat wechseln, drucken.
''' </summary>
Public Class PEDDruckVorschauForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected _document As C1PrintDocument
    Protected _properties As PropertiesManager
    Protected _client As PrintPreviewFormInterface
    Protected _ignoreChange As Boolean = False

    ''' <summary>
    ''' Das angezeigte Dokument; die Vorschau beginnt mit der ersten Seite.
    ''' </summary>
    Public Property document() As C1PrintDocument
        Get
            Return _document
        End Get
        Set(ByVal Value As C1PrintDocument)
            _document = Value
            C1PrintPreview1.Document = Value
            C1PrintPreview1.StartPage = 0
            ' Unter Mono zeichnet die Vorschau ein neues Dokument erst nach InvalidatePreview.
            C1PrintPreview1.InvalidatePreview()
            _ignoreChange = True
            CheckBoxQuerformat.Checked = Value.PageSettings.Landscape
            _ignoreChange = False
            showPage()
        End Set
    End Property

    ''' <summary>
    ''' Die Einstellungen des Netzes, dessen Dokument gezeigt wird.
    ''' </summary>
    Public Property Properties() As PropertiesManager
        Get
            Return _properties
        End Get
        Set(ByVal Value As PropertiesManager)
            _properties = Value
        End Set
    End Property

    ''' <summary>
    ''' Rendert das Dokument neu, wenn das Format gewechselt wird.
    ''' </summary>
    Public Property Client() As PrintPreviewFormInterface
        Get
            Return _client
        End Get
        Set(ByVal Value As PrintPreviewFormInterface)
            _client = Value
        End Set
    End Property

    ''' <summary>
    ''' Die Seiten kommen erst mit document, hier ist nichts vorzubereiten.
    ''' </summary>
    Public Sub createAll()
    End Sub

    Protected Sub showPage()
        LabelSeite.Text = "Seite " & (C1PrintPreview1.StartPage + 1) & " von " & document.Pages.Count
        ButtonZurück.Enabled = C1PrintPreview1.StartPage > 0
        ButtonWeiter.Enabled = C1PrintPreview1.StartPage < document.Pages.Count - 1
    End Sub

    Private Sub ButtonZurück_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonZurück.Click
        C1PrintPreview1.StartPage -= 1
        showPage()
    End Sub

    Private Sub ButtonWeiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonWeiter.Click
        C1PrintPreview1.StartPage += 1
        showPage()
    End Sub

    ''' <summary>
    ''' Der Client rendert mit den Rändern des bisherigen Dokuments im anderen Format neu.
    ''' </summary>
    Private Sub CheckBoxQuerformat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxQuerformat.CheckedChanged
        If _ignoreChange Then Return
        With document.PageSettings.Margins
            document = Client.documentRenderer(CheckBoxQuerformat.Checked, .Top, .Bottom, .Left, .Right)
        End With
    End Sub

    Private Sub ButtonDrucken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDrucken.Click
        C1PrintPreview1.Print()
    End Sub

End Class
