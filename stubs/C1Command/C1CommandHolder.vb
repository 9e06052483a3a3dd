' Stands in for the C1Command library's C1CommandHolder, which keeps the commands of a form or
' control.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1Command

    ''' <summary>
    ''' Keeps the commands of a form or control: their images come from its ImageList. Owner is
    ''' the form whose MDI children a C1CommandMdiList lists.
    ''' </summary>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _commands As C1Commands
        Private _imageList As ImageList
        Private _owner As Control
        Private _lookAndFeel As LookAndFeelEnum

        Public Sub New()
            _commands = New C1Commands(Me)
        End Sub

        Public ReadOnly Property Commands() As C1Commands
            Get
                Return _commands
            End Get
        End Property

        Public Property ImageList() As ImageList
            Get
                Return _imageList
            End Get
            Set(ByVal value As ImageList)
                _imageList = value
                UpdateImages()
            End Set
        End Property

        Public Property Owner() As Control
            Get
                Return _owner
            End Get
            Set(ByVal value As Control)
                If TypeOf _owner Is Form Then RemoveHandler DirectCast(_owner, Form).MdiChildActivate, AddressOf OwnerMdiChildActivate
                _owner = value
                If TypeOf _owner Is Form Then AddHandler DirectCast(_owner, Form).MdiChildActivate, AddressOf OwnerMdiChildActivate
            End Set
        End Property

        ''' <summary>Only kept: the strips draw in the Windows Forms professional style, close to Office 2003.</summary>
        Public Property LookAndFeel() As LookAndFeelEnum
            Get
                Return _lookAndFeel
            End Get
            Set(ByVal value As LookAndFeelEnum)
                _lookAndFeel = value
            End Set
        End Property

        ''' <summary>A window list changes whenever another MDI child becomes active or one closes.</summary>
        Private Sub OwnerMdiChildActivate(ByVal sender As Object, ByVal e As EventArgs)
            For Each command As C1Command In _commands
                If TypeOf command Is C1CommandMdiList Then
                    For Each link As C1CommandLink In command.Links
                        If link.Parent IsNot Nothing Then link.Parent.Rebuild()
                    Next
                End If
            Next
        End Sub

        Private Sub UpdateImages()
            For Each command As C1Command In _commands
                command.UpdateImage()
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>The designer fills the ImageList after handing it over, so images are taken anew here.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateImages()
        End Sub
    End Class

    Public Class C1Commands
        Inherits Collection(Of C1Command)

        Private ReadOnly _holder As C1CommandHolder

        Friend Sub New(ByVal holder As C1CommandHolder)
            _holder = holder
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal command As C1Command)
            MyBase.InsertItem(index, command)
            command.Holder = _holder
            command.UpdateImage()
        End Sub
    End Class

End Namespace
