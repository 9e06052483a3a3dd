Partial Public Class PEDForm

#Region " Windows Form Designer generated code "

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents SaveFileDialog_PED As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImageList_PED As System.Windows.Forms.ImageList
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PEDForm))
        Me.SaveFileDialog_PED = New System.Windows.Forms.SaveFileDialog
        Me.ImageList_PED = New System.Windows.Forms.ImageList(Me.components)
        '
        'ImageList_PED
        '
        Me.ImageList_PED.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList_PED.ImageStream = CType(resources.GetObject("ImageList_PED.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_PED.TransparentColor = System.Drawing.Color.Transparent
        '
        'PEDForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScale = False
        Me.ClientSize = New System.Drawing.Size(680, 581)
        Me.Name = "PEDForm"
        Me.Text = "PEDForm"

    End Sub

#End Region

End Class
