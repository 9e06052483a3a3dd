Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Typed settings by key name. A key not set here is looked up in DefaultProperties; a key set in
''' neither gives False, 0, Nothing or an empty Point, Size or Rectangle. Every set tells the
''' listeners.
''' </summary>
' Settings file (init.xml, .pep, .peg, .rtp, .rtg): one element per key, named after its type,
' holding the value as invariant text:
'   <properties>
'     <Boolean key="APP_SOUND_ON">True</Boolean>
'     <Size key="APP_WINDOW_SIZE">1024, 768</Size>
'   </properties>
Public Class PropertiesManager
    Private values As New Hashtable
    Private listeners As New ArrayList
    Private _defaultProperties As PropertiesManager = Nothing

    Public Property DefaultProperties() As PropertiesManager
        Get
            Return _defaultProperties
        End Get
        Set(ByVal Value As PropertiesManager)
            _defaultProperties = Value
        End Set
    End Property

    Public Sub addPropertiesManagerListener(ByVal listener As PropertiesManagerListener)
        listeners.Add(listener)
    End Sub

    ''' <summary>
    ''' Only the keys set here count, not those of DefaultProperties.
    ''' </summary>
    Public Function containsKey(ByVal key As String) As Boolean
        Return values.ContainsKey(key)
    End Function

    ''' <summary>
    ''' Removes the keys without telling the listeners.
    ''' </summary>
    Public Sub removeAllStartingWith(ByVal prefix As String)
        Dim keys As New ArrayList(values.Keys)
        For Each key As String In keys
            If key.StartsWith(prefix) Then values.Remove(key)
        Next
    End Sub

    ' oldValue is the value set here before, Nothing if there was none.
    Private Sub setProperty(ByVal key As String, ByVal value As Object)
        Dim e As New PropertiesManagerEvent
        e.source = Me
        e.key = key
        e.oldValue = values(key)
        e.newValue = value
        values(key) = value
        For Each listener As PropertiesManagerListener In listeners
            listener.propertyChanged(e)
        Next
    End Sub

    Private Function getProperty(ByVal key As String) As Object
        If values.ContainsKey(key) Then Return values(key)
        If _defaultProperties Is Nothing Then Return Nothing
        Return _defaultProperties.getProperty(key)
    End Function

    Public Sub setPropertyBoolean(ByVal key As String, ByVal value As Boolean)
        setProperty(key, value)
    End Sub

    Public Sub setPropertyInteger(ByVal key As String, ByVal value As Integer)
        setProperty(key, value)
    End Sub

    Public Sub setPropertyString(ByVal key As String, ByVal value As String)
        setProperty(key, value)
    End Sub

    Public Sub setPropertyPoint(ByVal key As String, ByVal value As Point)
        setProperty(key, value)
    End Sub

    Public Sub setPropertySize(ByVal key As String, ByVal value As Size)
        setProperty(key, value)
    End Sub

    Public Sub setPropertyRectangle(ByVal key As String, ByVal value As Rectangle)
        setProperty(key, value)
    End Sub

    ' CType of Nothing gives the type's empty value: False, 0, Point.Empty and so on.
    Public Function getPropertyBoolean(ByVal key As String) As Boolean
        Return CType(getProperty(key), Boolean)
    End Function

    Public Function getPropertyInteger(ByVal key As String) As Integer
        Return CType(getProperty(key), Integer)
    End Function

    Public Function getPropertyString(ByVal key As String) As String
        Return CType(getProperty(key), String)
    End Function

    Public Function getPropertyPoint(ByVal key As String) As Point
        Return CType(getProperty(key), Point)
    End Function

    Public Function getPropertySize(ByVal key As String) As Size
        Return CType(getProperty(key), Size)
    End Function

    Public Function getPropertyRectangle(ByVal key As String) As Rectangle
        Return CType(getProperty(key), Rectangle)
    End Function

    ''' <summary>
    ''' Writes the keys set here; the defaults stay out of the file. A String key set to Nothing
    ''' is left out.
    ''' </summary>
    Public Sub savePropertiesXML(ByVal path As String)
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        Dim root As XmlElement = doc.CreateElement("properties")
        doc.AppendChild(root)
        For Each key As String In values.Keys
            Dim value As Object = values(key)
            If Not value Is Nothing Then
                ' TypeName gives the VB names: Boolean, Integer, String, Point, Size, Rectangle.
                Dim elem As XmlElement = doc.CreateElement(TypeName(value))
                elem.SetAttribute("key", key)
                elem.InnerText = TypeDescriptor.GetConverter(value).ConvertToInvariantString(value)
                root.AppendChild(elem)
            End If
        Next
        Using stream As New FileStream(path, FileMode.Create)
            doc.Save(stream)
        End Using
    End Sub

    ''' <summary>
    ''' Sets the file's keys over those already here, without telling the listeners. A missing
    ''' file changes nothing.
    ''' </summary>
    Public Sub loadPropertiesXML(ByVal path As String)
        If Not File.Exists(path) Then Return
        Dim doc As XmlDocument = readXML(path)
        For Each elem As XmlElement In doc.DocumentElement.SelectNodes("*")
            Dim valueType As Type = Nothing
            Select Case elem.Name
                Case "Boolean" : valueType = GetType(Boolean)
                Case "Integer" : valueType = GetType(Integer)
                Case "String" : valueType = GetType(String)
                Case "Point" : valueType = GetType(Point)
                Case "Size" : valueType = GetType(Size)
                Case "Rectangle" : valueType = GetType(Rectangle)
            End Select
            values(elem.GetAttribute("key")) = TypeDescriptor.GetConverter(valueType).ConvertFromInvariantString(elem.InnerText)
        Next
    End Sub

    ''' <summary>
    ''' True when the file exists and is XML with a properties root, as savePropertiesXML writes.
    ''' </summary>
    Public Function testPropertiesXML(ByVal path As String) As Boolean
        If Not File.Exists(path) Then Return False
        Try
            Return readXML(path).DocumentElement.Name = "properties"
        Catch ex As XmlException
            Return False
        End Try
    End Function

    ' Read through a FileStream, which follows MONO_IOMAP for backslash paths.
    Private Function readXML(ByVal path As String) As XmlDocument
        Dim doc As New XmlDocument
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
            doc.Load(stream)
        End Using
        Return doc
    End Function
End Class
