' A Windows form that closes itself when its own surface is clicked; InitializeComponent builds
' its controls.
Partial Public Class AboutForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        '
        ' Erforderlich für Windows Form-Designer-Unterstützung
        '
        InitializeComponent()
    End Sub

    Private Sub AboutForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Me.Close()
    End Sub

End Class
