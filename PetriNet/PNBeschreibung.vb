''' <summary>
''' Text element kept in XML as a "text" element with id and text attributes. loadXML ignores a
''' reader positioned on any other element. saveXML writes "" &amp; Text, so a Nothing text becomes
''' an empty attribute.
''' </summary>
Public Class PNBeschreibung
    Inherits PNElement


    Public Sub New(ByVal engine As PNEngine)
        MyBase.New(engine)
    End Sub

    Public Overrides Sub loadXML(ByVal reader As Xml.XmlTextReader)
        If reader.Name.Equals("text") Then
            Me.ID = reader.GetAttribute("id")
            Me.Text = reader.GetAttribute("text")
        End If
    End Sub

    Public Overrides Sub saveXML(ByVal writer As Xml.XmlTextWriter)
        With writer
            .WriteStartElement("text")
            .WriteAttributeString("id", Me.ID)
            .WriteAttributeString("text", "" & Me.Text)
            .WriteEndElement()
        End With
    End Sub

End Class
