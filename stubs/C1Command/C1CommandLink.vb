' Stands in for the C1Command library's C1CommandLink and its collection: the menu items and
' toolbar buttons that show a command.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1Command

    ''' <summary>
    ''' Puts a command into a menu or toolbar. Text, when set, is shown instead of the command's;
    ''' Delimiter puts a separator before the item.
    ''' </summary>
    Public Class C1CommandLink
        Inherits Component

        Friend Parent As C1CommandLinks
        Friend Item As ToolStripItem
        Friend ReadOnly Separator As New ToolStripSeparator()
        Private _command As C1Command
        Private _text As String = ""
        Private _delimiter As Boolean

        Public Property Command() As C1Command
            Get
                Return _command
            End Get
            Set(ByVal value As C1Command)
                If _command IsNot Nothing Then _command.Links.Remove(Me)
                _command = value
                If _command IsNot Nothing Then _command.Links.Add(Me)
                Item = Nothing
                If Parent IsNot Nothing Then Parent.Rebuild()
            End Set
        End Property

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Update()
            End Set
        End Property

        Public Property Delimiter() As Boolean
            Get
                Return _delimiter
            End Get
            Set(ByVal value As Boolean)
                _delimiter = value
                If Parent IsNot Nothing Then Parent.Rebuild()
            End Set
        End Property

        ''' <summary>A button or drop-down button in a toolbar, a menu item elsewhere.</summary>
        Friend Sub CreateItem(ByVal toolBar As Boolean)
            Dim menu As C1CommandMenu = TryCast(_command, C1CommandMenu)
            If toolBar AndAlso menu IsNot Nothing Then
                Item = New ToolStripDropDownButton()
            ElseIf toolBar Then
                Item = New ToolStripButton()
            Else
                Item = New ToolStripMenuItem()
            End If
            If menu Is Nothing Then
                AddHandler Item.Click, AddressOf ItemClick
            Else
                menu.ShowIn(DirectCast(Item, ToolStripDropDownItem).DropDown)
            End If
            Update()
        End Sub

        Private Sub ItemClick(ByVal sender As Object, ByVal e As EventArgs)
            If _command IsNot Nothing Then _command.OnClick()
        End Sub

        ''' <summary>Shows the command's current state on the item.</summary>
        Friend Sub Update()
            If Item Is Nothing OrElse _command Is Nothing Then Return
            Item.Text = If(_text <> "", _text, _command.Text)
            Item.Image = _command.ShownImage
            Item.Enabled = _command.Enabled
            Item.Visible = _command.Visible
            Separator.Visible = _command.Visible
            If TypeOf Item Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = DirectCast(Item, ToolStripMenuItem)
                menuItem.Checked = _command.Checked
                If Not TypeOf _command Is C1CommandMenu Then menuItem.ShortcutKeys = CType(_command.Shortcut, Keys)
            Else
                ' Toolbar buttons show only the image, the text then being the tooltip.
                Item.DisplayStyle = If(Item.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
                If TypeOf Item Is ToolStripButton Then DirectCast(Item, ToolStripButton).Checked = _command.Checked
            End If
        End Sub
    End Class

    ''' <summary>The links of a menu or toolbar; the strip's items follow them.</summary>
    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)

        Private _strip As ToolStrip
        Private ReadOnly _toolBar As Boolean

        Friend Sub New(ByVal strip As ToolStrip, ByVal toolBar As Boolean)
            _strip = strip
            _toolBar = toolBar
        End Sub

        ''' <summary>Where the items go; a drop-down with a window list is rebuilt before it opens.</summary>
        Friend Property Strip() As ToolStrip
            Get
                Return _strip
            End Get
            Set(ByVal value As ToolStrip)
                If TypeOf _strip Is ToolStripDropDown Then RemoveHandler DirectCast(_strip, ToolStripDropDown).Opening, AddressOf StripOpening
                If _strip IsNot Nothing Then _strip.Items.Clear()
                _strip = value
                If TypeOf _strip Is ToolStripDropDown Then AddHandler DirectCast(_strip, ToolStripDropDown).Opening, AddressOf StripOpening
                Rebuild()
            End Set
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal link As C1CommandLink)
            MyBase.InsertItem(index, link)
            link.Parent = Me
            Rebuild()
        End Sub

        Private Sub StripOpening(ByVal sender As Object, ByVal e As CancelEventArgs)
            For Each link As C1CommandLink In Me
                If TypeOf link.Command Is C1CommandMdiList Then
                    Rebuild()
                    Return
                End If
            Next
        End Sub

        ''' <summary>Fills the strip anew from the links that have a command.</summary>
        Friend Sub Rebuild()
            If _strip Is Nothing Then Return
            _strip.SuspendLayout()
            _strip.Items.Clear()
            For Each link As C1CommandLink In Me
                If TypeOf link.Command Is C1CommandMdiList Then
                    _strip.Items.AddRange(DirectCast(link.Command, C1CommandMdiList).WindowItems())
                ElseIf link.Command IsNot Nothing Then
                    If link.Item Is Nothing Then link.CreateItem(_toolBar)
                    If link.Delimiter Then _strip.Items.Add(link.Separator)
                    _strip.Items.Add(link.Item)
                End If
            Next
            _strip.ResumeLayout()
        End Sub
    End Class

End Namespace
