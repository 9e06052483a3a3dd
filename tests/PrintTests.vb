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

End Class
