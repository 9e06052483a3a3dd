' Stands in for the C1Command library's commands (C1Command, C1CommandMenu, C1ContextMenu,
' C1CommandMdiList, C1CommandControl), shown through the ToolStrip classes of Windows Forms.
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Class ClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' A command: every menu item and toolbar button linked to it shows its Text, image, Enabled,
    ''' Checked and Visible at once, and a click on any of them raises Click.
    ''' </summary>
    Public Class C1Command
        Inherits Component

        Friend ReadOnly Links As New List(Of C1CommandLink)
        Friend Holder As C1CommandHolder
        Friend ShownImage As Image
        Private _name As String = ""
        Private _text As String = ""
        Private _imageIndex As Integer = -1
        Private _shortcut As Shortcut = Shortcut.None
        Private _enabled As Boolean = True
        Private _checked As Boolean
        Private _visible As Boolean = True
        Private _dropDown As Boolean

        Public Event Click(ByVal sender As Object, ByVal e As ClickEventArgs)

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                UpdateLinks()
            End Set
        End Property

        ''' <summary>Index into the holder's ImageList; -1 for none.</summary>
        Public Property ImageIndex() As Integer
            Get
                Return _imageIndex
            End Get
            Set(ByVal value As Integer)
                _imageIndex = value
                UpdateImage()
            End Set
        End Property

        ''' <summary>The key goes to every menu item linked to the command.</summary>
        Public Property Shortcut() As Shortcut
            Get
                Return _shortcut
            End Get
            Set(ByVal value As Shortcut)
                _shortcut = value
                UpdateLinks()
                ' A menu item takes up its key when it is added to a strip, so the strips are filled anew.
                For Each link As C1CommandLink In Links
                    If link.Parent IsNot Nothing Then link.Parent.Rebuild()
                Next
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                UpdateLinks()
            End Set
        End Property

        Public Property Checked() As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                _checked = value
                UpdateLinks()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                UpdateLinks()
            End Set
        End Property

        ''' <summary>Only kept: the commands that set it are linked nowhere.</summary>
        Public Property DropDown() As Boolean
            Get
                Return _dropDown
            End Get
            Set(ByVal value As Boolean)
                _dropDown = value
            End Set
        End Property

        ''' <summary>Raises Click unless the command is disabled, as a click on its item would.</summary>
        Public Sub PerformClick()
            If _enabled Then OnClick()
        End Sub

        Friend Sub OnClick()
            RaiseEvent Click(Me, New ClickEventArgs())
        End Sub

        Friend Sub UpdateImage()
            ShownImage = Nothing
            If Holder IsNot Nothing AndAlso Holder.ImageList IsNot Nothing AndAlso _
                _imageIndex >= 0 AndAlso _imageIndex < Holder.ImageList.Images.Count Then
                ShownImage = Holder.ImageList.Images(_imageIndex)
            End If
            UpdateLinks()
        End Sub

        Friend Sub UpdateLinks()
            For Each link As C1CommandLink In Links
                link.Update()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A command with a submenu. Its links fill the own drop-down of the item last linked to it:
    ''' Windows Forms finds the shortcut keys of menu items only there.
    ''' </summary>
    Public Class C1CommandMenu
        Inherits C1Command

        Private ReadOnly _links As New C1CommandLinks(Nothing, False)
        Private _font As Font

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return _links
            End Get
        End Property

        Public Property Font() As Font
            Get
                Return _font
            End Get
            Set(ByVal value As Font)
                _font = value
                If _links.Strip IsNot Nothing Then _links.Strip.Font = value
            End Set
        End Property

        Friend Sub ShowIn(ByVal dropDown As ToolStripDropDown)
            If _font IsNot Nothing Then dropDown.Font = _font
            _links.Strip = dropDown
        End Sub
    End Class

    Public Class C1ContextMenu
        Inherits C1CommandMenu

        Private ReadOnly _menu As New ContextMenuStrip()

        Public Sub New()
            ShowIn(_menu)
        End Sub

        ''' <summary>Pops the menu up at pos, given in the coordinates of control.</summary>
        Public Sub ShowContextMenu(ByVal control As Control, ByVal pos As Point)
            _menu.Show(control, pos)
        End Sub
    End Class

    ''' <summary>A command standing for a control in a toolbar; here it only has a name.</summary>
    Public Class C1CommandControl
        Inherits C1Command
    End Class

    ''' <summary>
    ''' In a menu, its link becomes one item per MDI child of the holder's Owner form; the item of
    ''' the active child is checked, and choosing an item activates that child.
    ''' </summary>
    Public Class C1CommandMdiList
        Inherits C1Command

        Friend Function WindowItems() As ToolStripItem()
            Dim items As New List(Of ToolStripItem)
            Dim main As Form = Nothing
            If Holder IsNot Nothing Then main = TryCast(Holder.Owner, Form)
            If main IsNot Nothing Then
                For Each child As Form In main.MdiChildren
                    Dim item As New ToolStripMenuItem(child.Text)
                    item.Tag = child
                    item.Checked = child Is main.ActiveMdiChild
                    AddHandler item.Click, AddressOf WindowClick
                    items.Add(item)
                Next
            End If
            Return items.ToArray()
        End Function

        Private Sub WindowClick(ByVal sender As Object, ByVal e As EventArgs)
            DirectCast(DirectCast(sender, ToolStripItem).Tag, Form).Activate()
        End Sub
    End Class

End Namespace
