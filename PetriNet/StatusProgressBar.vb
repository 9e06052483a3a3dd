''' <summary>
''' Shows a ProgressBar inside one panel of a StatusBar. borderWidth is the gap in pixels kept
''' between the bar and the panel's edges. Resize fits the bar to the panel again after the
''' status bar has changed its size; the bar is also fitted whenever its owner-drawn panel is drawn.
''' </summary>
Public Class StatusProgressBar
    Private ReadOnly bar As ProgressBar
    Private ReadOnly statusBar As StatusBar
    Private ReadOnly panelIndex As Integer
    Private ReadOnly borderWidth As Integer

    Public Sub New(ByVal progressBar As ProgressBar, ByVal statusBar As StatusBar, ByVal panelIndex As Integer, ByVal borderWidth As Integer)
        Me.bar = progressBar
        Me.statusBar = statusBar
        Me.panelIndex = panelIndex
        Me.borderWidth = borderWidth

        bar.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        bar.Parent = statusBar
        AddHandler statusBar.DrawItem, AddressOf StatusBarDrawItem
        Resize()
        bar.Visible = True
        bar.BringToFront()
    End Sub

    Private Sub StatusBarDrawItem(ByVal sender As Object, ByVal e As StatusBarDrawItemEventArgs)
        If e.Panel Is statusBar.Panels(panelIndex) Then Resize()
    End Sub

    Public Sub Resize()
        Dim left As Integer = 0
        Dim i As Integer
        For i = 0 To panelIndex - 1
            left += statusBar.Panels(i).Width
        Next
        ' The panels sit 2 pixels below the status bar's top edge, with 2 pixels between them.
        bar.Bounds = New Rectangle(left + 2 * panelIndex + borderWidth, 2 + borderWidth, _
                                   statusBar.Panels(panelIndex).Width - 2 * borderWidth, _
                                   statusBar.Height - 4 - 2 * borderWidth)
    End Sub
End Class
