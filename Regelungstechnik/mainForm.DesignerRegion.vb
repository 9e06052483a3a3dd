Imports System.IO, System.Xml, System.Math
Imports System.Threading
Imports C1.Win.C1Command
Imports SpeechLib

Partial Public Class mainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "



#End Region

End Class
