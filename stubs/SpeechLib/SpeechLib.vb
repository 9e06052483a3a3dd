' Stand-in for SpeechLib, the interop assembly of Microsoft's SAPI 5 speech COM library.
' A speech engine is a device: the voice writes each text it is asked to speak to standard
' output, and the shared recognition context hears the lines typed on standard input.
Imports System.Threading

Namespace SpeechLib

    Public Enum SpeechRecoEvents
        SREAllEvents = 393215
    End Enum

    Public Enum SpeechRuleState
        SGDSInactive = 0
        SGDSActive = 1
    End Enum

    Public Enum SpeechLoadOption
        SLOStatic = 0
        SLODynamic = 1
    End Enum

    <Flags()> Public Enum SpeechRuleAttributes
        SRATopLevel = 1
        SRADynamic = 32
    End Enum

    Public Enum SpeechGrammarWordType
        SGDisplay = 0
        SGLexical = 1
    End Enum

    Public Enum SpeechRecognitionType
        SRTStandard = 0
    End Enum

    Public Interface ISpVoice
        Sub SetRate(ByVal RateAdjust As Integer)
        Sub SetVolume(ByVal usVolume As UShort)
        Sub Speak(ByVal pwcs As String, ByVal dwFlags As UInteger, ByRef pulStreamNumber As UInteger)
        Sub WaitUntilDone(ByVal msTimeout As UInteger)
    End Interface

    ''' <summary>Writes each spoken text to standard output; rate and volume do not apply there.</summary>
    Public Class SpVoice
        Implements ISpVoice

        Public Sub SetRate(ByVal RateAdjust As Integer) Implements ISpVoice.SetRate
        End Sub

        Public Sub SetVolume(ByVal usVolume As UShort) Implements ISpVoice.SetVolume
        End Sub

        ''' <summary>
        ''' dwFlags is ignored and pulStreamNumber is never set. SAPI's Speak honours flags such as
        ''' asynchronous speaking and returns the stream number, while here the text is written
        ''' before Speak returns.
        ''' </summary>
        Public Sub Speak(ByVal pwcs As String, ByVal dwFlags As UInteger, ByRef pulStreamNumber As UInteger) Implements ISpVoice.Speak
            Console.Out.WriteLine("[Speak] " & pwcs)
            Console.Out.Flush()
        End Sub

        ''' <summary>
        ''' Returns at once, whereas SAPI's WaitUntilDone blocks until speaking ends or the timeout
        ''' passes. Here that makes no difference, since Speak has already finished.
        ''' </summary>
        Public Sub WaitUntilDone(ByVal msTimeout As UInteger) Implements ISpVoice.WaitUntilDone
        End Sub
    End Class

    Public Class SpVoiceClass
        Inherits SpVoice
    End Class

    Public Interface ISpeechPhraseInfo
        Function GetText(Optional ByVal StartElement As Integer = 0, Optional ByVal Elements As Integer = -1, Optional ByVal UseReplacements As Boolean = True) As String
    End Interface

    Public Interface ISpeechRecoResult
        ReadOnly Property PhraseInfo() As ISpeechPhraseInfo
    End Interface

    ''' <summary>A heard phrase; its words are the typed line.</summary>
    Public Class SpeechRecoResult
        Implements ISpeechRecoResult, ISpeechPhraseInfo

        Private ReadOnly words As String()

        Public Sub New(ByVal text As String)
            words = text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        End Sub

        Public ReadOnly Property PhraseInfo() As ISpeechPhraseInfo Implements ISpeechRecoResult.PhraseInfo
            Get
                Return Me
            End Get
        End Property

        Public Function GetText(Optional ByVal StartElement As Integer = 0, Optional ByVal Elements As Integer = -1, Optional ByVal UseReplacements As Boolean = True) As String Implements ISpeechPhraseInfo.GetText
            If Elements < 0 Then Elements = words.Length - StartElement
            Return String.Join(" ", words, StartElement, Elements)
        End Function
    End Class

    Public Interface ISpeechGrammarRuleState
        Sub AddWordTransition(ByVal DestState As ISpeechGrammarRuleState, ByVal Words As String, Optional ByVal Separators As String = " ", Optional ByVal Type As SpeechGrammarWordType = SpeechGrammarWordType.SGLexical, Optional ByVal PropertyName As String = "", Optional ByVal PropertyId As Integer = 0, Optional ByRef PropertyValue As Object = Nothing, Optional ByVal Weight As Single = 1)
    End Interface

    Public Interface ISpeechGrammarRule
        ReadOnly Property Name() As String
        ReadOnly Property InitialState() As ISpeechGrammarRuleState
    End Interface

    Public Interface ISpeechGrammarRules
        Function Add(ByVal RuleName As String, ByVal Attributes As SpeechRuleAttributes, Optional ByVal RuleId As Integer = 0) As ISpeechGrammarRule
        Sub Commit()
    End Interface

    Public Interface ISpeechRecoGrammar
        ReadOnly Property Rules() As ISpeechGrammarRules
        Sub DictationSetState(ByVal State As SpeechRuleState)
        Sub DictationUnload()
        Sub CmdLoadFromFile(ByVal FileName As String, Optional ByVal LoadOption As SpeechLoadOption = SpeechLoadOption.SLOStatic)
        Sub CmdSetRuleState(ByVal Name As String, ByVal State As SpeechRuleState)
    End Interface

    ''' <summary>A rule of a grammar: the phrases its word transitions add.</summary>
    Public Class SpeechGrammarRule
        Implements ISpeechGrammarRule, ISpeechGrammarRuleState

        Private ReadOnly _name As String
        Public ReadOnly Phrases As New List(Of String)
        Public Active As Boolean

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name() As String Implements ISpeechGrammarRule.Name
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property InitialState() As ISpeechGrammarRuleState Implements ISpeechGrammarRule.InitialState
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Only the Words string is kept, as one whole phrase. The destination state, separators,
        ''' word type and properties are ignored, so no state graph is built as SAPI builds one.
        ''' </summary>
        Public Sub AddWordTransition(ByVal DestState As ISpeechGrammarRuleState, ByVal Words As String, Optional ByVal Separators As String = " ", Optional ByVal Type As SpeechGrammarWordType = SpeechGrammarWordType.SGLexical, Optional ByVal PropertyName As String = "", Optional ByVal PropertyId As Integer = 0, Optional ByRef PropertyValue As Object = Nothing, Optional ByVal Weight As Single = 1) Implements ISpeechGrammarRuleState.AddWordTransition
            Phrases.Add(Words)
        End Sub
    End Class

    ''' <summary>
    ''' A grammar keeps the rules built or loaded for it. A grammar file is XML whose PHRASE
    ''' (or P) elements inside a RULE element give that rule's phrases.
    ''' </summary>
    Public Class SpeechRecoGrammar
        Implements ISpeechRecoGrammar, ISpeechGrammarRules

        Public ReadOnly RuleList As New List(Of SpeechGrammarRule)

        Public ReadOnly Property Rules() As ISpeechGrammarRules Implements ISpeechRecoGrammar.Rules
            Get
                Return Me
            End Get
        End Property

        Public Function Add(ByVal RuleName As String, ByVal Attributes As SpeechRuleAttributes, Optional ByVal RuleId As Integer = 0) As ISpeechGrammarRule Implements ISpeechGrammarRules.Add
            Dim rule As New SpeechGrammarRule(RuleName)
            RuleList.Add(rule)
            Return rule
        End Function

        Public Sub Commit() Implements ISpeechGrammarRules.Commit
        End Sub

        ''' <summary>
        ''' Dictation is never turned on in this stub, while SAPI's DictationSetState starts or
        ''' stops free dictation.
        ''' </summary>
        Public Sub DictationSetState(ByVal State As SpeechRuleState) Implements ISpeechRecoGrammar.DictationSetState
        End Sub

        Public Sub DictationUnload() Implements ISpeechRecoGrammar.DictationUnload
        End Sub

        Public Sub CmdLoadFromFile(ByVal FileName As String, Optional ByVal LoadOption As SpeechLoadOption = SpeechLoadOption.SLOStatic) Implements ISpeechRecoGrammar.CmdLoadFromFile
            Dim doc As New XmlDocument()
            doc.Load(FileName)
            For Each ruleNode As XmlElement In doc.GetElementsByTagName("RULE")
                Dim rule As SpeechGrammarRule = CType(Add(ruleNode.GetAttribute("NAME"), SpeechRuleAttributes.SRATopLevel), SpeechGrammarRule)
                For Each node As XmlNode In ruleNode.SelectNodes(".//PHRASE | .//P")
                    rule.AddWordTransition(Nothing, node.InnerText.Trim())
                Next
            Next
        End Sub

        Public Sub CmdSetRuleState(ByVal Name As String, ByVal State As SpeechRuleState) Implements ISpeechRecoGrammar.CmdSetRuleState
            Dim rule As SpeechGrammarRule = RuleList.Find(Function(r) r.Name = Name)
            If rule Is Nothing Then Throw New ArgumentException("Rule not found: " & Name)
            rule.Active = (State = SpeechRuleState.SGDSActive)
        End Sub
    End Class

    ''' <summary>
    ''' Hears the lines typed on standard input: each line raises AudioLevel and then Recognition
    ''' on the thread that made the context (the UI thread), while the context is not paused.
    ''' </summary>
    Public Class SpSharedRecoContext
        Public Event AudioLevel(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal AudioLevel As Integer)
        Public Event Recognition(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal RecognitionType As SpeechRecognitionType, ByVal Result As ISpeechRecoResult)

        ''' <summary>
        ''' Ignored here, since every typed line raises both events whatever this holds. SAPI raises
        ''' only the events it names.
        ''' </summary>
        Public EventInterests As SpeechRecoEvents
        Public Paused As Boolean
        Private ReadOnly context As SynchronizationContext = SynchronizationContext.Current
        Private streamNumber As Integer

        Private Shared ReadOnly contexts As New List(Of SpSharedRecoContext)
        Private Shared reader As Thread

        Public Sub New()
            SyncLock contexts
                contexts.Add(Me)
                If reader Is Nothing Then
                    reader = New Thread(AddressOf ReadInput)
                    reader.IsBackground = True
                    reader.Start()
                End If
            End SyncLock
        End Sub

        Public Function CreateGrammar(Optional ByVal GrammarId As Object = 0) As ISpeechRecoGrammar
            Return New SpeechRecoGrammar()
        End Function

        Public Sub Pause()
            Paused = True
        End Sub

        Public Sub [Resume]()
            Paused = False
        End Sub

        ''' <summary>Hears one phrase, as if it had been spoken.</summary>
        Public Sub Hear(ByVal text As String)
            If Paused Then Return
            streamNumber += 1
            ' Ten per typed character, capped at 100, so "yes" gives 30. SAPI reports the level of
            ' the audio it hears instead.
            RaiseEvent AudioLevel(streamNumber, 0, Math.Min(100, text.Length * 10))
            ' Raised for any typed line, whether or not it matches a phrase of an active rule.
            ' SAPI recognizes only what an active grammar or dictation allows.
            RaiseEvent Recognition(streamNumber, 0, SpeechRecognitionType.SRTStandard, New SpeechRecoResult(text))
        End Sub

        Private Shared Sub ReadInput()
            Dim line As String = Console.In.ReadLine()
            While line IsNot Nothing
                Dim heard As String = line.Trim()
                If heard.Length > 0 Then
                    SyncLock contexts
                        For Each ctx As SpSharedRecoContext In contexts
                            If ctx.context Is Nothing Then
                                ctx.Hear(heard)
                            Else
                                ctx.context.Post(Sub(state) ctx.Hear(heard), Nothing)
                            End If
                        Next
                    End SyncLock
                End If
                line = Console.In.ReadLine()
            End While
        End Sub
    End Class

    Public Class SpSharedRecoContextClass
        Inherits SpSharedRecoContext
    End Class

End Namespace
