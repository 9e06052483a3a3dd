''' <summary>
''' Connects a start element to an end element with a Gewicht (default 1) and a type (default
''' Normal), which PNTransition reads when checking and firing. connect and disconnect register the
''' connection with both endpoints through addConnection and removeConnection; setting StartElement
''' or EndElement alone does not. Loading reads endpoint IDs from a "path" element, resolves them
''' through Engine.getElement, and then connects.
''' </summary>
Public Class PNVerbindung
    Inherits PNElement
    Protected _startElement As PNElement = Nothing
    Protected _endElement As PNElement = Nothing
    ''' <summary>
    ''' The selection point indices are only stored and saved as startSPI and endSPI; nothing here
    ''' uses them.
    ''' </summary>
    Protected _startSelectionPointIndex As Integer = 0
    Protected _endSelectionPointIndex As Integer = 0
    Protected _gewicht As Integer = 1
    Protected _type As PNVerbindungsTyp = PNVerbindungsTyp.Normal

#Region "Properties"
    Public Property StartElement() As PNElement
        Get
            Return _startElement
        End Get
        Set(ByVal Value As PNElement)
            _startElement = Value
        End Set
    End Property

    Public Property EndElement() As PNElement
        Get
            Return _endElement
        End Get
        Set(ByVal Value As PNElement)
            _endElement = Value
        End Set
    End Property

    Public Property StartSelectionPointIndex() As Integer
        Get
            Return _startSelectionPointIndex
        End Get
        Set(ByVal Value As Integer)
            _startSelectionPointIndex = Value
        End Set
    End Property

    Public Property EndSelectionPointIndex() As Integer
        Get
            Return _endSelectionPointIndex
        End Get
        Set(ByVal Value As Integer)
            _endSelectionPointIndex = Value
        End Set
    End Property

    Public Property Gewicht() As Integer
        Get
            Return _gewicht
        End Get
        Set(ByVal Value As Integer)
            _gewicht = Value
        End Set
    End Property

    Public Property Typ() As PNVerbindungsTyp
        Get
            Return _type
        End Get
        Set(ByVal Value As PNVerbindungsTyp)
            _type = Value
        End Set
    End Property
#End Region

    Public Sub New(ByVal engine As PNEngine)
        MyBase.New(engine)
    End Sub

    Public Sub New(ByVal engine As PNEngine, ByVal _typ As PNVerbindungsTyp)
        MyBase.New(engine)
        Typ = _typ
    End Sub

    ''' <summary>
    ''' Sets the endpoints but does not call connect, so the elements do not list this connection
    ''' until connect is called.
    ''' </summary>
    Public Sub New(ByVal engine As PNEngine, ByVal startElem As PNElement, ByVal endElem As PNElement, ByVal _typ As PNVerbindungsTyp)
        MyBase.New(engine)
        StartElement = startElem
        EndElement = endElem
        Typ = _typ
    End Sub

    ''' <summary>
    ''' Each non-null endpoint drops this connection, while StartElement and EndElement keep their
    ''' values.
    ''' </summary>
    Public Sub disconnect()
        If StartElement IsNot Nothing Then StartElement.removeConnection(Me)
        If EndElement IsNot Nothing Then EndElement.removeConnection(Me)
    End Sub

    ''' <summary>
    ''' Registers with the elements passed in, not with StartElement and EndElement, and does not
    ''' change those properties.
    ''' </summary>
    Public Sub connect(ByVal startElem As PNElement, ByVal endElem As PNElement)
        If startElem IsNot Nothing Then startElem.addConnection(Me)
        If endElem IsNot Nothing Then endElem.addConnection(Me)
    End Sub

#Region "XML"

    Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        If reader.Name.Equals("path") Then
            Dim IDStart As String = ""
            Dim IDEnd As String = ""
            Me.ID = reader.GetAttribute("id")
            Me.Gewicht = Integer.Parse(reader.GetAttribute("value"))
            ' Typ is stored as the enum's integer value, which matches the CInt in saveXML.
            Me.Typ = CType(Integer.Parse(reader.GetAttribute("type")), PNVerbindungsTyp)
            IDStart = reader.GetAttribute("start")
            IDEnd = reader.GetAttribute("end")
            Me.StartSelectionPointIndex = Integer.Parse(reader.GetAttribute("startSPI"))
            Me.EndSelectionPointIndex = Integer.Parse(reader.GetAttribute("endSPI"))
            Me.Text = reader.GetAttribute("text")
            ' Endpoints are looked up by ID at this point and then connected. Missing or
            ' non-integer numeric attributes make Integer.Parse throw before this is reached.
            Me.StartElement = Me.Engine.getElement(IDStart)
            Me.EndElement = Me.Engine.getElement(IDEnd)
            connect(StartElement, EndElement)
        End If
    End Sub

    Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("path")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("value", "" & Me.Gewicht)
        writer.WriteAttributeString("type", "" & CInt(Me.Typ))
        ' Both endpoints have to be set, since their IDs are written.
        writer.WriteAttributeString("start", Me.StartElement.ID)
        writer.WriteAttributeString("startSPI", "" & Me.StartSelectionPointIndex)
        writer.WriteAttributeString("end", Me.EndElement.ID)
        writer.WriteAttributeString("endSPI", "" & Me.EndSelectionPointIndex)
        writer.WriteAttributeString("text", "" & Me.Text)
        writer.WriteEndElement()
    End Sub
#End Region

End Class
