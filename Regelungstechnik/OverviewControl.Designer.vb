Partial Public Class OverviewControl
    Inherits System.Windows.Forms.UserControl

#Region "Designer generated code"

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' 
        ' OverviewControl
        ' 
        Me.Name = "OverviewControl"
        Me.Size = New System.Drawing.Size(248, 256)

    End Sub

#End Region

End Class
