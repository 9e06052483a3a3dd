Imports System.IO
Imports Regelungstechnik
Imports Xunit

''' <summary>
''' Tests PropertiesManager, a key-value store with typed getters and setters: lookups fall back to
''' DefaultProperties, listeners hear each set with the old and new value, keys are removed by
''' prefix, and testPropertiesXML accepts only a file written by savePropertiesXML. EventRecorder
''' stands in for a listener and keeps every event it is given.
''' </summary>
Public Class PropertiesManagerTests

    Private Class EventRecorder
        Implements PropertiesManagerListener
        Public events As New List(Of PropertiesManagerEvent)
        Public Sub propertyChanged(ByVal e As PropertiesManagerEvent) Implements PropertiesManagerListener.propertyChanged
            events.Add(e)
        End Sub
    End Class

    <Fact>
    Public Sub GetterFallsBackToDefaults()
        Dim props As New PropertiesManager
        props.DefaultProperties = New DefaultValues().writeDefaultPEDValues()
        ' 999 comes from the defaults alone; once a value is set, the store's own entry wins.
        Assert.Equal(999, props.getPropertyInteger(DefaultConstants.PREF_PETRINETZ_MAXMARKSPERPLACE))
        props.setPropertyInteger(DefaultConstants.PREF_PETRINETZ_MAXMARKSPERPLACE, 5)
        Assert.Equal(5, props.getPropertyInteger(DefaultConstants.PREF_PETRINETZ_MAXMARKSPERPLACE))
        ' containsKey looks at the store's own entries only; this key was never set.
        Assert.False(props.containsKey(DefaultConstants.PREF_PETRINETZ_BEZEICHNUNG))
        ' A key in neither gives the type's empty value.
        Assert.False(props.getPropertyBoolean("PREF_PETRINETZ_LOGTRACE"))
        Assert.Null(props.getPropertyString("APP_WORKING_PREFERENCES_PATH"))
    End Sub

    <Fact>
    Public Sub EverySetTellsTheListeners()
        Dim props As New PropertiesManager
        Dim recorder As New EventRecorder
        props.setPropertyBoolean("SYSTEM_IS_CLEAN", True)
        props.addPropertiesManagerListener(recorder)
        ' The first set happens before the recorder is registered, so exactly one event arrives,
        ' carrying True as the old value.
        props.setPropertyBoolean("SYSTEM_IS_CLEAN", False)

        Dim e As PropertiesManagerEvent = Assert.Single(recorder.events)
        Assert.Same(props, e.source)
        Assert.Equal("SYSTEM_IS_CLEAN", e.key)
        Assert.Equal(Of Object)(True, e.oldValue)
        Assert.Equal(Of Object)(False, e.newValue)
    End Sub

    <Fact>
    Public Sub RemoveAllStartingWithDropsOnlyThatPrefix()
        Dim props As New PropertiesManager
        props.setPropertyBoolean("SYSTEM_IS_CLEAN", True)
        props.setPropertyBoolean("SYSTEM_IS_NEW_FILE", False)
        props.setPropertyString("APP_WORKING_PREFERENCES_PATH", "a.pep")
        ' The key under the APP_ prefix must survive removal of everything starting with SYSTEM_.
        props.removeAllStartingWith("SYSTEM_")
        Assert.False(props.containsKey("SYSTEM_IS_CLEAN"))
        Assert.False(props.containsKey("SYSTEM_IS_NEW_FILE"))
        Assert.True(props.containsKey("APP_WORKING_PREFERENCES_PATH"))
    End Sub

    <Fact>
    Public Sub TestPropertiesXMLRefusesOtherFiles()
        Dim path As String = System.IO.Path.GetTempFileName()
        Dim props As New PropertiesManager
        File.WriteAllText(path, "kein XML")
        ' Plain text, well-formed XML of another kind and a deleted file are all refused; only the
        ' file savePropertiesXML just wrote passes.
        Assert.False(props.testPropertiesXML(path))
        File.WriteAllText(path, "<net><place/></net>")
        Assert.False(props.testPropertiesXML(path))
        props.savePropertiesXML(path)
        Assert.True(props.testPropertiesXML(path))
        File.Delete(path)
        Assert.False(props.testPropertiesXML(path))
    End Sub
End Class
