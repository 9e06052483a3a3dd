Partial Public Class PEDSpracherkennerEmulForm

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Public Property PromptText() As String
		Get
			Return Prompt.Text
		End Get
		Set(ByVal Value As String)
			Prompt.Text = Value
		End Set
	End Property
	Public ReadOnly Property SRInput() As String
		Get
			Return TextBoxSpracheingabe.Text
		End Get
	End Property
	Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
		' Setting DialogResult closes a form shown with ShowDialog; Enter also reaches here
		' through AcceptButton.
		MyBase.DialogResult = DialogResult.OK
	End Sub
End Class
