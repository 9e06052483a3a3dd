' Entry point and base state of the main window: Main runs a new mainForm as the application's
' message loop. The form's fields hold startup flags, a properties manager, two untyped
' ArrayLists, default file names, an optional speaker and a clipboard list.
Imports System.Math
Imports System.Security
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports Regelungstechnik.PetriNetze
Imports Regelungstechnik.Automatisierungstechnik
Imports Regelungstechnik.Mechanik
Imports Regelungstechnik.Signale_und_Systeme
Imports System.Threading
Imports SpeechLib

Partial Public Class mainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Windows Forms and COM components need a single-threaded apartment; Run blocks until this
    ''' form is closed.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New mainForm)
    End Sub

#Region " Vom Windows Form Designer generierter Code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Designer components are released only when Dispose is called explicitly, not from the
    ''' finalizer path.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Deklarationen"

#Region "Regelkreise und PetriNetze"
    Public startup As Boolean = True
    Public startupProps As New PropertiesManager
    Public regelungstechnik As New ArrayList
    Public petrinetze As New ArrayList
    Private _firstActivation As Boolean = True
    ''' <summary>
    ''' Starts as Nothing, so any use needs a check first.
    ''' </summary>
    Public theVoice As Speaker = Nothing
    Public RegelungstechnikÖffnenFName As String = "Neu"
    Public PetriNetzÖffnenFName As String = "Neu"
    Private _clipboardListPetriNet As New ArrayList

#End Region

#Region "Debugging"

    ''' <summary>
    ''' Wenn gesetzt, wird die Debuggausgabe gemacht
    ''' </summary>
    ''' <remarks></remarks>
    Public _debug As Boolean = True

#End Region

#End Region

End Class
