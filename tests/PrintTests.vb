Imports C1.C1PrintDocument
Imports Regelungstechnik
Imports Xunit

Public Class PrintTests

    ' Needs a default printer (documentRenderer asks it for the paper) and an X display.
    <Fact>
    Public Sub DocumentRendererPutsEachElementOnItsPage()
        Dim form As New PEDForm
        form.Properties = New DefaultValues().writeDefaultPEDValues()   ' 3 x 2 pages of 670 x 1000
        Dim editor As New PEDGraphicEditorControl
        editor.pedClient = form
        Dim place As New PEDStellenComponent(editor)
        place.Bounds = New Rectangle(100, 100, 50, 50)
        Dim transition As New PEDTransitionComponent(editor)
        transition.Bounds = New Rectangle(800, 1200, 66, 15)
        editor.GraphicComponentList.Add(place)
        editor.GraphicComponentList.Add(transition)

        Dim doc As C1PrintDocument = editor.documentRenderer(False, 20, 20, 20, 20)

        Assert.Equal(6, doc.Pages.Count)
        ' Printed shapes are inset by 5; each page shows its own 670 x 1000 piece of the net.
        Assert.Contains(doc.Pages(0), Function(i) i.Kind = "Ellipse" AndAlso i.Bounds = New RectangleF(105, 105, 40, 40))
        Assert.Contains(doc.Pages(4), Function(i) i.Kind = "Rectangle" AndAlso i.Bounds.Location = New PointF(805 - 670, 1205 - 1000))
    End Sub

    <Fact>
    Public Sub StepLogPrintsItsRowsUnderTheCaptionsWithTheTextColumnWidened()
        Dim bar As New PEDBottombarControl
        bar.LogGrid.Rows.Add()
        bar.LogGrid(1, 0) = "1"
        bar.LogGrid(1, 1) = "T1"
        bar.LogGrid(1, 2) = "Start"

        Dim doc As C1PrintDocument = bar.documentRenderer(False, 60, 0, 60, 20)

        Dim texts As String() = doc.Pages(0).FindAll(Function(i) i.Kind = "Text").ConvertAll(Function(i) i.Text).ToArray()
        Assert.Equal(New String() {"Schritt", "Transition ID", "Bezeichnung", "1", "T1", "Start"}, texts)
        ' The text column counts as 500 wide beside the two 85 wide ones, then gets its 112 back.
        Dim cell As RenderedItem = doc.Pages(0).Find(Function(i) i.Kind = "Text" AndAlso i.Text = "Start")
        Assert.Equal(doc.BodyAreaSize.Width * 500 / 670, cell.Bounds.Width + 4, 2)
        Assert.Equal(112, bar.LogGrid.Cols(2).Width)
    End Sub

End Class
