''' <summary>
''' Holds a place's Marken count and Limit, and reads or writes them as a "place" XML element along
''' with the ID and Text from PNElement.
''' </summary>
Public Class PNStelle
    Inherits PNElement
    Protected _marken As Integer = 0
    ''' <summary>
    ''' A Limit of 0 or less means no bound, because PNTransition.canFire tests the limit only when
    ''' it is greater than 0.
    ''' </summary>
    Protected _limit As Integer = 0

    Public Sub New(ByVal engine As PNEngine)
        MyBase.New(engine)
    End Sub

#Region "Properties"
    Public Property Limit() As Integer
        Get
            Return _limit
        End Get
        Set(ByVal Value As Integer)
            _limit = Value

        End Set

    End Property
    Public Property Marken() As Integer
        Get
            Return _marken
        End Get
        Set(ByVal Value As Integer)
            _marken = Value
        End Set
    End Property

#End Region

#Region "XML"

    Public Overrides Sub loadXML(ByVal reader As System.Xml.XmlTextReader)
        ' Elements not named "place" are ignored. The value and limit attributes must be present
        ' and numeric, or Integer.Parse throws.
        If reader.Name.Equals("place") Then
            Me.ID = reader.GetAttribute("id")
            Me.Marken = Integer.Parse(reader.GetAttribute("value"))
            Me.Limit = Integer.Parse(reader.GetAttribute("limit"))
            Me.Text = reader.GetAttribute("text")
        End If
    End Sub

    Public Overrides Sub saveXML(ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("place")
        writer.WriteAttributeString("id", Me.ID)
        writer.WriteAttributeString("value", "" & Me.Marken)
        writer.WriteAttributeString("limit", "" & Me.Limit)
        writer.WriteAttributeString("text", "" & Me.Text)
        writer.WriteEndElement()
    End Sub
#End Region

End Class
