' A dialog for editing a lamp element: createAll copies the lamp's text, its on/off state and its
' switch-on and switch-off transition lists into a text box, two radio buttons and two grids, and
' ButtonOk_Click writes all of them back to the lamp. In between, the drop-down handlers fill the
' combo boxes with the IDs of the editor's transition components, the add buttons append a chosen
' transition to a grid at most once, and the delete buttons remove the selected row. Lampe and
' PEDClient must be set before createAll or any button is used. In every grid loop, row 0 is
' skipped as a header and the data starts at row 1.
Option Strict Off
Option Explicit On 

Imports C1.Win.C1FlexGrid
Imports System.ComponentModel


Public Class PEDLampenForm
   Inherits System.Windows.Forms.Form

#Region "#### Declarations ####"

   Protected _pedClient As PEDForm
   Protected _lampe As PEDLampenControl = Nothing
   ''' <summary>
   ''' True only while createAll is filling the controls.
   ''' </summary>
   Protected _ignoreChange As Boolean = False

#End Region

#Region "#### Windows Form Designer generated code ####"

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

   End Sub

#End Region

#Region "#### Properties ####"

   Public Property Lampe() As PEDLampenControl
      Get
         Return _lampe
      End Get
      Set(ByVal Value As PEDLampenControl)
         _lampe = Value
      End Set
   End Property

   Public Property PEDClient() As PEDForm
      Get
         Return _pedClient
      End Get
      Set(ByVal Value As PEDForm)
         _pedClient = Value
      End Set
   End Property

   Public ReadOnly Property Properties() As PropertiesManager
      Get
         ' Returns Nothing when no client is set, instead of throwing.
         If PEDClient Is Nothing Then
            Return Nothing
         Else
            Return PEDClient.Properties
         End If
      End Get
   End Property

    ''' <summary>
    ''' Unlike Properties, this has no guard, so it fails if PEDClient has not been set.
    ''' </summary>
    Public ReadOnly Property Editor() As PEDGraphicEditorControl
        Get
            Return PEDClient.Editor
        End Get
    End Property

#End Region

#Region "#### Methods ####"

   ''' <summary>
   ''' Rows are appended to the grids without clearing them first, so calling this twice lists each
   ''' transition twice.
   ''' </summary>
   Public Sub createAll()
      '////
      _ignoreChange = True
      '////

      '// display basic data of the lampe element
      TextBoxLampenText.Text = Lampe.LampenText
      RBSwitchOn.Checked = Lampe.isSwitchedOn()
      RBSwitchOff.Checked = Lampe.isSwitchedOff()

      '// display basic data of the switch on transitions container
      Dim i As Integer
      For i = 0 To Lampe.switchOnTransitions().Count - 1
         Dim OnTrans As GraphicComponent = CType(Lampe.switchOnTransitions()(i), GraphicComponent)

         GridSwitchOn.Rows.Add()
         Dim row As Integer = GridSwitchOn.Rows.Count - 1
         GridSwitchOn(row, 0) = OnTrans.ID
         ' The text is flattened to one line before preprocessing. A hyphen followed by CR LF is
         ' dropped to rejoin a split word, any remaining CR LF becomes a space, and a lone CR or
         ' LF becomes "|". For example, "Start-" CR LF "bedingung" CR LF "ok" becomes
         ' "Startbedingung ok".
         GridSwitchOn(row, 1) = PEDClient.Manager.preProcessSpeakingText(OnTrans.Text.Replace(ChrW(45) & Chr(13) & Chr(10), "").Replace(Chr(13) & Chr(10), " ").Replace(Chr(13), "|").Replace(Chr(10), "|"), OnTrans, OnTrans, 0)
      Next

      '// display basic data of the switch off transitions container
      For i = 0 To Lampe.switchOffTransitions().Count - 1
         Dim OffTrans As GraphicComponent = CType(Lampe.switchOffTransitions()(i), GraphicComponent)

         GridSwitchOff.Rows.Add()
         Dim row As Integer = GridSwitchOff.Rows.Count - 1
         GridSwitchOff(row, 0) = OffTrans.ID
         GridSwitchOff(row, 1) = PEDClient.Manager.preProcessSpeakingText(OffTrans.Text.Replace(ChrW(45) & Chr(13) & Chr(10), "").Replace(Chr(13) & Chr(10), " ").Replace(Chr(13), "|").Replace(Chr(10), "|"), OffTrans, OffTrans, 0)
      Next
      '////
      _ignoreChange = False
      '////
   End Sub

   ''' <summary>
   ''' Both transition lists are emptied and rebuilt from the grids, so the grid order becomes the
   ''' list order and deleted rows are dropped. Setting DialogResult closes the dialog when it is
   ''' shown modally.
   ''' </summary>
   Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
      '// set the new parameters that where entered by the user to the corresponding manager
      '// basic data of the lampe element
      Lampe.LampenText = TextBoxLampenText.Text
      ' If neither radio button is checked, the lamp is switched off.
      If RBSwitchOn.Checked Then
         Lampe.switchOn()
      Else
         Lampe.switchOff()
      End If

      '// set the new parameters that where entered by the user to the corresponding manager
      '// set all switch on transitions
      Lampe.removeAllSwitchOnTransitions()
      Dim i As Integer
      ' The loop starts at 1 to skip the header row, matching the row indexes used by createAll
      ' and the add buttons.
      For i = 1 To GridSwitchOn.Rows.Count - 1
         Dim OnTransId As String = CStr(GridSwitchOn(i, 0))
         Lampe.addSwitchOnTransition(OnTransId)
      Next

      '// set all switch off transitions
      Lampe.removeAllSwitchOffTransitions()
      For i = 1 To GridSwitchOff.Rows.Count - 1
         Dim OffTransId As String = CStr(GridSwitchOff(i, 0))
         Lampe.addSwitchOffTransition(OffTransId)
      Next

      ' Marks the client as modified, even if nothing was changed.
      PEDClient.setDirty(True)
      MyBase.DialogResult = System.Windows.Forms.DialogResult.OK
   End Sub

   Private Sub ComboBoxSwitchOn_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSwitchOn.DropDown
      ' The list is rebuilt on each drop-down, so transitions added in the editor since the last
      ' opening appear as well.
      ComboBoxSwitchOn.Items.Clear()
      Dim i As Integer
      For i = 0 To Editor.GraphicComponentList.Count - 1
         Dim gc As GraphicComponent = CType(Editor.GraphicComponentList(i), GraphicComponent)
         If TypeOf (gc) Is PEDTransitionComponent Then
            ComboBoxSwitchOn.Items.Add(gc.ID)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Compares column 0 of each data row as a string with the given ID, and ignores header row 0.
   ''' </summary>
   Public Function gridContains(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal idStr As String) As Boolean
      Dim i As Integer
      For i = 1 To grid.Rows.Count - 1
         If CStr(grid(i, 0)) = idStr Then
            Return True
         End If
      Next
      Return False
   End Function

   Private Sub ButtonAddSwitchOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddSwitchOn.Click
      ' The text may be typed by hand, so the ID is looked up again. An unknown ID gives Nothing,
      ' which fails the TypeOf test, so the click is ignored without a message.
      If ComboBoxSwitchOn.Text.Length > 0 Then
         Dim str As String = ComboBoxSwitchOn.Text
         Dim gc As GraphicComponent = Editor.getGraphicComponent(str, Nothing)
         If TypeOf (gc) Is PEDTransitionComponent Then
            If Not gridContains(GridSwitchOn, str) Then
               GridSwitchOn.Rows.Add()
               Dim row As Integer = GridSwitchOn.Rows.Count - 1
               GridSwitchOn(row, 0) = str
               GridSwitchOn(row, 1) = PEDClient.Manager.preProcessSpeakingText(gc.Text.Replace(ChrW(45) & Chr(13) & Chr(10), "").Replace(Chr(13) & Chr(10), " ").Replace(Chr(13), "|").Replace(Chr(10), "|"), gc, gc, 0)

               ' Selects the new row, so the delete button would remove it straight away.
               GridSwitchOn.Select(row, 0, True)
            End If
         End If
      End If
   End Sub

   Private Sub ButtonDeleteSwitchOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteSwitchOn.Click
      Dim actRow As Integer = GridSwitchOn.RowSel
      ' Requiring a row above 0 protects the header row. It also rejects negative or out-of-range
      ' selections.
      If actRow > 0 AndAlso actRow < GridSwitchOn.Rows.Count Then
         GridSwitchOn.Rows.Remove(actRow)
      End If
   End Sub

   Private Sub ComboBoxSwitchOff_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSwitchOff.DropDown
      ComboBoxSwitchOff.Items.Clear()
      Dim i As Integer
      For i = 0 To Editor.GraphicComponentList.Count - 1
         Dim gc As GraphicComponent = CType(Editor.GraphicComponentList(i), GraphicComponent)
         If TypeOf (gc) Is PEDTransitionComponent Then
            ComboBoxSwitchOff.Items.Add(gc.ID)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Works like ButtonAddSwitchOn_Click, but for the switch-off grid.
   ''' </summary>
   Private Sub ButtonAddSwitchOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddSwitchOff.Click
      If ComboBoxSwitchOff.Text.Length > 0 Then
         Dim str As String = ComboBoxSwitchOff.Text
         Dim gc As GraphicComponent = Editor.getGraphicComponent(str, Nothing)
         If TypeOf (gc) Is PEDTransitionComponent Then
            If Not gridContains(GridSwitchOff, str) Then
               GridSwitchOff.Rows.Add()
               Dim row As Integer = GridSwitchOff.Rows.Count - 1
               GridSwitchOff(row, 0) = str
               GridSwitchOff(row, 1) = PEDClient.Manager.preProcessSpeakingText(gc.Text.Replace(ChrW(45) & Chr(13) & Chr(10), "").Replace(Chr(13) & Chr(10), " ").Replace(Chr(13), "|").Replace(Chr(10), "|"), gc, gc, 0)

               GridSwitchOff.Select(row, 0, True)
            End If
         End If
      End If
   End Sub

   Private Sub ButtonDeleteSwitchOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteSwitchOff.Click
      Dim actRow As Integer = GridSwitchOff.RowSel
      ' Uses the same bounds check as the switch-on delete, so the header row is never removed.
      If actRow > 0 AndAlso actRow < GridSwitchOff.Rows.Count Then
         GridSwitchOff.Rows.Remove(actRow)
      End If
   End Sub

#End Region

End Class
