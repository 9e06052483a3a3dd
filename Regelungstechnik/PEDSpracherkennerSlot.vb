' A speech recognizer slot: a command string together with flags that control how it is matched,
' whether the text it reads is consumed, whether the buffer is cleared, and a weight. Clone copies
' every field into a new slot. loadXML reads a "speechRecognizerSlot" element and keeps the
' default for any flag attribute that is absent. saveXML always writes every attribute.
Imports System
Imports System.Xml
Public Class PEDSpracherkennerSlot
	Protected _cmd As String = ""
	Public _startsWith As Boolean = True
	Public _contains As Boolean = False			' löst erst aus, wenn befehl enthalten - sonst ist es nur ein Filter für sonstige Befehle/Texte
	Public _exact As Boolean = False
	Public _consume As Boolean = True			' soll gelesener Code weggeschmissen werden oder als bereits ausgewertet gesetzt werden?
	Public _clearBuffer As Boolean = False
	''' <summary>
	''' The weight is written with two decimals, so a value such as 1.234 is saved as 1.23.
	''' </summary>
	Public _weight As Double = 1
	''' <summary>
	''' The type belongs to neither XML method, so a slot loaded from XML keeps Normal.
	''' </summary>
	Public _type As SlotType = SlotType.Normal

	Public Enum SlotType
		Normal = 0				' auszuwertende Kommandos
		Empty = 1			' Kommandos, die weggeworfen werden
		NotRecognized = 2		' nicht weiter auszuwertende Kommandos
	End Enum

	Public Property Command() As String
		Get
			Return _cmd
		End Get
		Set(ByVal Value As String)
			_cmd = Value
		End Set
	End Property

	Public Function Clone() As PEDSpracherkennerSlot
		Clone = New PEDSpracherkennerSlot
		With Clone
			.Command = Command
			._startsWith = _startsWith
			._contains = _contains
			._exact = _exact
			._consume = _consume
			._clearBuffer = _clearBuffer
			._weight = _weight
			._type = _type
		End With

	End Function

	Public Sub loadXML(ByVal reader As XmlTextReader)
		' Elements with another name are ignored. A missing command sets Command to Nothing.
		' Boolean.Parse accepts "True" or "False" in any case and throws on anything else.
		If reader.Name.Equals("speechRecognizerSlot") Then
			Me.Command = reader.GetAttribute("command")
			If Not reader.GetAttribute("startsWith") Is Nothing Then Me._startsWith = Boolean.Parse(reader.GetAttribute("startsWith"))
			If Not reader.GetAttribute("contains") Is Nothing Then Me._contains = Boolean.Parse(reader.GetAttribute("contains"))
			If Not reader.GetAttribute("exact") Is Nothing Then Me._exact = Boolean.Parse(reader.GetAttribute("exact"))
			If Not reader.GetAttribute("consume") Is Nothing Then Me._consume = Boolean.Parse(reader.GetAttribute("consume"))
			If Not reader.GetAttribute("clear") Is Nothing Then Me._clearBuffer = Boolean.Parse(reader.GetAttribute("clear"))
			If Not reader.GetAttribute("weight") Is Nothing Then Me._weight = Double.Parse(reader.GetAttribute("weight"))
		End If
	End Sub
	Public Sub saveXML(ByVal writer As XmlTextWriter)
		writer.WriteStartElement("speechRecognizerSlot")
		writer.WriteAttributeString("command", Me.Command)
		writer.WriteAttributeString("startsWith", Me._startsWith.ToString())
		writer.WriteAttributeString("contains", Me._contains.ToString())
		writer.WriteAttributeString("exact", Me._exact.ToString())
		writer.WriteAttributeString("consume", Me._consume.ToString())
		writer.WriteAttributeString("clear", Me._clearBuffer.ToString())
		' FormatNumber follows the current culture, so Double.Parse in loadXML reads the value
		' back only under the same culture.
		writer.WriteAttributeString("weight", FormatNumber(_weight, 2))
		writer.WriteEndElement()
	End Sub
End Class
