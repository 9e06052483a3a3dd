' Implementers write their own data to an XmlTextWriter and load it back from an XmlTextReader.
Imports System.Xml

Public Interface XMLDataStorage

    Sub saveXML(ByVal writer As XmlTextWriter)
    Sub loadXML(ByVal reader As XmlTextReader)

End Interface
