' Base class for net elements. It holds the engine, id, text, user data, speak-buffer flags and
' one list of connections. An element keeps each PNVerbindung it takes part in, and input and
' output connections are derived by filtering on whether the element is the connection's
' EndElement or StartElement. loadXML, saveXML and doSpeak are empty here, so subclasses supply
' that behaviour.
Imports System.Collections
Imports System.Xml

Public Class PNElement
    Protected _engine As PNEngine
    Protected _id As String = ""
    Protected _text As String = ""
    ''' <summary>
    ''' Holds PNVerbindung objects only, because the filter and bulk methods cast every item to that
    ''' type.
    ''' </summary>
    Protected _connectionsList As New ArrayList
    Protected _userData As Object = Nothing

    ''' <summary>
    ''' These three flags are only stored here; nothing in this class reads them.
    ''' </summary>
    Protected _clearSpeakBuffer As Boolean = False
    Protected _addToSpeakBuffer As Boolean = False
    Protected _speakAndWaitFor As Boolean = False

    Public ReadOnly Property Engine() As PNEngine
        Get
            Return _engine
        End Get
    End Property

    Public Property ID() As String
        Get
            Return _id
        End Get
        Set(ByVal Value As String)
            _id = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the live list rather than a copy, so callers that add to it directly bypass the
    ''' duplicate check in addConnection.
    ''' </summary>
    Public ReadOnly Property Connections() As ArrayList
        Get
            Return _connectionsList
        End Get
    End Property

    Public Property UserData() As Object
        Get
            Return _userData
        End Get
        Set(ByVal value As Object)
            _userData = value
        End Set
    End Property

    Public Overridable Property ClearSpeakBuffer() As Boolean
        Get
            Return _clearSpeakBuffer
        End Get
        Set(ByVal value As Boolean)
            _clearSpeakBuffer = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing by default; subclasses override it to produce speech.
    ''' </summary>
    Public Overridable Sub doSpeak(ByVal text As String, Optional ByVal waitFor As Boolean = False)
    End Sub


    Public Property AddToSpeakBuffer() As Boolean
        Get
            Return _addToSpeakBuffer
        End Get
        Set(ByVal value As Boolean)
            _addToSpeakBuffer = value
        End Set
    End Property

    Public Property SpeakAndWaitFor() As Boolean
        Get
            Return _speakAndWaitFor
        End Get
        Set(ByVal value As Boolean)
            _speakAndWaitFor = value
        End Set
    End Property


    Public Sub New(ByVal engine As PNEngine)
        _engine = engine
    End Sub

    ''' <summary>
    ''' A connection whose StartElement and EndElement are both this element shows up here and in
    ''' getOutputConnections.
    ''' </summary>
    Public Function getInputConnections() As ArrayList
        Dim result As New ArrayList
        Dim i As Integer
        For i = 0 To Connections.Count - 1
            ' Throws InvalidCastException if the list holds anything other than a PNVerbindung.
            Dim vb As PNVerbindung = CType(Connections.Item(i), PNVerbindung)
            If (vb.EndElement Is Me) Then
                result.Add(vb)
            End If
        Next
        Return result
    End Function

    Public Function getOutputConnections() As ArrayList
        Dim result As New ArrayList
        Dim i As Integer
        For i = 0 To Connections.Count - 1
            Dim vb As PNVerbindung = CType(Connections.Item(i), PNVerbindung)
            If (vb.StartElement Is Me) Then
                result.Add(vb)
            End If
        Next
        Return result
    End Function


    ''' <summary>
    ''' A connection already in the list is skipped, so adding it twice leaves a single entry.
    ''' </summary>
    Public Sub addConnection(ByVal con As PNVerbindung)
        If Not Connections.Contains(con) Then
            Connections.Add(con)
        End If
    End Sub

    ''' <summary>
    ''' Every item in arr must be a PNVerbindung. Repeated items are added only once.
    ''' </summary>
    Public Sub addConnections(ByVal arr As ArrayList)
        Dim i As Integer
        For i = 0 To arr.Count - 1
            addConnection(CType(arr.Item(i), PNVerbindung))
        Next
    End Sub

    ''' <summary>
    ''' Removing a connection that is not in the list does nothing.
    ''' </summary>
    Public Sub removeConnection(ByVal con As PNVerbindung)
        If Connections.Contains(con) Then
            Connections.Remove(con)
        End If
    End Sub

    Public Sub removeConnections(ByVal arr As ArrayList)
        Dim i As Integer
        For i = 0 To arr.Count - 1
            removeConnection(CType(arr.Item(i), PNVerbindung))
        Next
    End Sub

    ''' <summary>
    ''' Clears only this element's list; the element at the other end of each connection keeps its
    ''' reference.
    ''' </summary>
    Public Sub removeAllConnections()
        Connections.Clear()
    End Sub

    ''' <summary>
    ''' Empty by default, so elements that are not overridden read nothing.
    ''' </summary>
    Public Overridable Sub loadXML(ByVal reader As XmlTextReader)
    End Sub

    Public Overridable Sub saveXML(ByVal writer As XmlTextWriter)
    End Sub


End Class
