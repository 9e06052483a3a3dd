' Stands in for the C1Command library's bars (C1MainMenu, C1ToolBar, C1CommandDock) and the enums
' the designer code sets on them, built on MenuStrip, ToolStrip and Panel.
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum LookAndFeelEnum
        Office2003
    End Enum

    Public Enum ButtonLayoutEnum
        TextAfterImage
    End Enum

    <Flags()> _
    Public Enum ButtonLookFlags
        Text = 1
        Image = 2
    End Enum

    ''' <summary>The form's menu bar; each link shows as a top-level menu.</summary>
    Public Class C1MainMenu
        Inherits MenuStrip

        Private ReadOnly _links As C1CommandLinks
        Private _holder As C1CommandHolder

        Public Sub New()
            _links = New C1CommandLinks(Me, False)
        End Sub

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return _links
            End Get
        End Property

        Public Property CommandHolder() As C1CommandHolder
            Get
                Return _holder
            End Get
            Set(ByVal value As C1CommandHolder)
                _holder = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A toolbar of buttons, one per link, showing the command's image. The Button* settings apply
    ''' to vertical docking, which C1CommandDock does not do; they are kept as given.
    ''' </summary>
    Public Class C1ToolBar
        Inherits ToolStrip

        Private ReadOnly _links As C1CommandLinks
        Private _holder As C1CommandHolder
        Private _buttonAlign As StringAlignment
        Private _buttonLayoutVert As ButtonLayoutEnum
        Private _buttonLookVert As ButtonLookFlags
        ''' <summary>Visible as set, even while the form is not shown yet.</summary>
        Friend Shown As Boolean = True

        Public Sub New()
            MyBase.New()
            _links = New C1CommandLinks(Me, True)
            Dock = DockStyle.None
            GripStyle = ToolStripGripStyle.Hidden
        End Sub

        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return _links
            End Get
        End Property

        Public Property CommandHolder() As C1CommandHolder
            Get
                Return _holder
            End Get
            Set(ByVal value As C1CommandHolder)
                _holder = value
            End Set
        End Property

        Public Property ButtonAlign() As StringAlignment
            Get
                Return _buttonAlign
            End Get
            Set(ByVal value As StringAlignment)
                _buttonAlign = value
            End Set
        End Property

        Public Property ButtonLayoutVert() As ButtonLayoutEnum
            Get
                Return _buttonLayoutVert
            End Get
            Set(ByVal value As ButtonLayoutEnum)
                _buttonLayoutVert = value
            End Set
        End Property

        Public Property ButtonLookVert() As ButtonLookFlags
            Get
                Return _buttonLookVert
            End Get
            Set(ByVal value As ButtonLookFlags)
                _buttonLookVert = value
            End Set
        End Property

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            Shown = value
            MyBase.SetVisibleCore(value)
        End Sub
    End Class

    ''' <summary>
    ''' Docks at the top of the form and lines up its visible toolbars from left to right, in the
    ''' order of their Left. Toolbars stay where they are docked: AllowFloat and AutoDock* are kept
    ''' as given.
    ''' </summary>
    Public Class C1CommandDock
        Inherits Panel
        Implements ISupportInitialize

        Private _allowFloat As Boolean = True
        Private _autoDockTop As Boolean = True
        Private _autoDockBottom As Boolean = True
        Private _autoDockLeft As Boolean = True
        Private _autoDockRight As Boolean = True
        Private _id As Integer

        Public Sub New()
            Dock = DockStyle.Top
        End Sub

        Public Property AllowFloat() As Boolean
            Get
                Return _allowFloat
            End Get
            Set(ByVal value As Boolean)
                _allowFloat = value
            End Set
        End Property

        Public Property AutoDockTop() As Boolean
            Get
                Return _autoDockTop
            End Get
            Set(ByVal value As Boolean)
                _autoDockTop = value
            End Set
        End Property

        Public Property AutoDockBottom() As Boolean
            Get
                Return _autoDockBottom
            End Get
            Set(ByVal value As Boolean)
                _autoDockBottom = value
            End Set
        End Property

        Public Property AutoDockLeft() As Boolean
            Get
                Return _autoDockLeft
            End Get
            Set(ByVal value As Boolean)
                _autoDockLeft = value
            End Set
        End Property

        Public Property AutoDockRight() As Boolean
            Get
                Return _autoDockRight
            End Get
            Set(ByVal value As Boolean)
                _autoDockRight = value
            End Set
        End Property

        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim bars As New List(Of C1ToolBar)
            For Each bar As C1ToolBar In Controls
                If bar.Shown Then bars.Add(bar)
            Next
            bars.Sort(AddressOf CompareLeft)
            Dim x As Integer = 0
            For Each bar As C1ToolBar In bars
                bar.Location = New Point(x, 0)
                x += bar.Width + 2
            Next
        End Sub

        Private Shared Function CompareLeft(ByVal a As C1ToolBar, ByVal b As C1ToolBar) As Integer
            Return a.Left.CompareTo(b.Left)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace
