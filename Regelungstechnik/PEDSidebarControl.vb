''' <summary>
''' A sidebar that builds a properties panel, a splitter, a structure panel and an overview panel
''' inside ContentPanel. Each panel copies PEDClient when it is created, so that property must be
''' set before createAll. Every panel is docked Top. WinForms stacks the last added Top control
''' highest, so the overview appears at the top, above the structure panel, the splitter and the
''' properties. The overview is rescaled whenever the sidebar is resized.
''' </summary>
Public Class PEDSidebarControl
	Inherits System.Windows.Forms.UserControl

	Protected _pedClient As PEDForm
	Protected _overView As OverviewControl
	Protected _splitterTop As New Splitter
	Protected _structure As PEDStructureControl
	Protected _property As PEDEigenschaftenControl

	Public Property PEDClient() As PEDForm
		Get
			Return _pedClient
		End Get
		Set(ByVal Value As PEDForm)
			_pedClient = Value
		End Set
	End Property

	Public ReadOnly Property Content() As Panel
		Get
			Return Me.ContentPanel
		End Get
	End Property

	Public ReadOnly Property OverView() As OverviewControl
		Get
			Return _overView
		End Get
	End Property

	Public ReadOnly Property StructureControl() As PEDStructureControl
		Get
			Return _structure
		End Get
	End Property

	Public ReadOnly Property OverViewControl() As OverviewControl
		Get
			Return _overView
		End Get
	End Property

	Public ReadOnly Property PropertyControl() As PEDEigenschaftenControl
		Get
			Return _property
		End Get
	End Property

	Public Sub createAll()
		' Layout is suspended so that all four docked controls are arranged in one pass at
		' ResumeLayout.
		Me.SuspendLayout()
		_property = New PEDEigenschaftenControl
		_property.PEDClient = Me.PEDClient
		_property.Dock = System.Windows.Forms.DockStyle.Top
		_property.createAll()
		Me.Content.Controls.Add(_property)
		_property.Parent = Me.Content

		_splitterTop.Dock = Windows.Forms.DockStyle.Top
		Me.Content.Controls.Add(_splitterTop)
		_splitterTop.Parent = Me.Content

		_structure = New PEDStructureControl
		_structure.PEDClient = Me.PEDClient
		_structure.createAll()
		_structure.Dock = DockStyle.Top
		Me.Content.Controls.Add(_structure)
		_structure.Parent = Me.Content

		_overView = New OverviewControl
		_overView.PEDClient = Me.PEDClient
		_overView.createAll()
		_overView.Location = New Point(0, 0)
		_overView.Dock = DockStyle.Top
		Me.Content.Controls.Add(_overView)
		_overView.Parent = Me.Content

		Me.ResumeLayout(True)
		Me.Refresh()
	End Sub

	''' <summary>
	''' SizeChanged can fire before createAll has run, which is why _overView is checked for
	''' Nothing.
	''' </summary>
	Private Sub PEDSidebarControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		If Not _overView Is Nothing Then
			_overView.updateScaleFactor()
		End If
	End Sub
End Class
