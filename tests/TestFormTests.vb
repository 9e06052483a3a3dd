Imports PetriNet
Imports Xunit

''' <summary>
''' Tests TestForm, a window around a PNEngine: check boxes mark the start places, Run executes the
''' net, and the outcome comes back as checked boxes and a lamp image. RunToTheEnd clicks Run and
''' pumps messages until the engine is no longer executing. The second test checks that Abort stops
''' a net that keeps running.
''' </summary>
Public Class TestFormTests
    Private Shared Sub RunToTheEnd(ByVal form As TestForm)
        form.ButtonRun.PerformClick()
        ' The run ticks on the message loop, so it needs WaitFor to pump messages rather than a
        ' plain wait.
        WaitFor(Function() Not form.engine.isExecuting)
    End Sub

    <Fact>
    Public Sub RunSetsTheStartPlacesAndShowsTheOutcome()
        Using form As New TestForm()
            form.Show()
            form.engine.loadFromFile(PNEngineTests.DataFile("waage.ped"))
            form.CheckBoxGewicht.Checked = True
            form.CheckBoxAbstand.Checked = True
            RunToTheEnd(form)
            Assert.True(form.CheckBoxGleichgewicht.Checked)
            Assert.False(form.CheckBoxUngleichgewicht.Checked)
            Assert.Equal(1, form.Lamp1.ImageIndex)

            ' Init puts back the marking of the load; the next run takes the boxes again.
            form.ButtonInit.PerformClick()
            ' Init reset the marking of the load, so gleichgewicht is back at 0 before the second
            ' run.
            Assert.Equal(0, form.engine.Marken("gleichgewicht"))
            form.CheckBoxAbstand.Checked = False
            form.CheckBoxProdukte.Checked = True
            RunToTheEnd(form)
            Assert.Equal(1, form.engine.Marken("ungleichgewicht"))
            Assert.True(form.CheckBoxUngleichgewicht.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AbortStopsARunningNet()
        Using form As New TestForm()
            form.Show()
            form.engine.loadFromFile(PNEngineTests.DataFile("schleife.ped"))
            form.CheckBoxGewicht.Checked = True
            form.ButtonRun.PerformClick()
            ' Twenty passes of the message loop let the run start so that isExecuting is true
            ' before Abort.
            For i As Integer = 1 To 20
                Application.DoEvents()
            Next
            Assert.True(form.engine.isExecuting)
            form.ButtonAbort.PerformClick()
            WaitFor(Function() Not form.engine.isExecuting)
            ' A step count under 100000 shows the looping net was stopped rather than left
            ' running.
            Assert.True(form.engine.StepCounter < 100000)
        End Using
    End Sub
End Class
