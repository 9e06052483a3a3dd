''' <summary>
''' Borderless, always-on-top splash screen, centred and kept out of the taskbar.
''' </summary>
Public Class StartupShieldForm


    Public Sub New()
        MyBase.New()

        'Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

End Class
