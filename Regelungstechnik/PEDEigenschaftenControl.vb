' Shows and edits the properties of one selected net element in a panel whose visible sections
' depend on the element's type. Assigning GraphicComponent calls updateView, which fills the
' controls from the element, hides the sections that do not apply and sizes the control to fit the
' visible ones. createAll does the same and also rebuilds the control collection and the tab
' order. Each edit handler writes the changed value straight back into the element, mostly
' refreshes the editor, and marks the PEDForm as modified through setDirty. The shared
' _ignoreChange flag stops those handlers from writing back while updateView fills the controls,
' and LostFocus handlers reset each text box to the value actually stored.
Imports System.ComponentModel
Public Class PEDEigenschaftenControl

    ''' <summary>
    ''' Owning form that the edit handlers use to reach Editor, Manager, Properties, SideBar and
    ''' setDirty, and that decides through TTSEnabled and SREnabled whether the speech sections
    ''' appear. It must be set before a speech recognizer or transition is shown and before any
    ''' edit, or those paths dereference Nothing.
    ''' </summary>
    Protected _pedClient As PEDForm
    Property PEDClient() As PEDForm
        Get
            Return _pedClient
        End Get
        Set(ByVal Value As PEDForm)
            _pedClient = Value
        End Set
    End Property


    ''' <summary>
    ''' Element currently being edited. Nothing means no selection, and updateView then hides every
    ''' section except the ID row.
    ''' </summary>
    Protected _graphicComponent As GraphicComponent = Nothing
    Public Property GraphicComponent() As GraphicComponent
        Get
            Return _graphicComponent
        End Get
        Set(ByVal Value As GraphicComponent)
            ' The view is rebuilt at once, so callers only need to assign the property to switch
            ' the panel to another element.
            _graphicComponent = Value
            updateView()
        End Set
    End Property

    Public Sub createAll()
        ' The view is filled before the controls are re-added, so the panels already have their
        ' final visibility and heights when layout resumes.
        updateView()
        ' Removing every control and adding the panels back in a fixed order fixes their z-order,
        ' which is the order the loop below uses for tabbing.
        Me.Controls.Clear()
        Me.SuspendLayout()
        Me.Controls.Add(Me.PanelSpracheingabe)
        Me.Controls.Add(Me.PanelSpeak)
        Me.Controls.Add(Me.PanelLinienLabel)
        Me.Controls.Add(Me.PanelGewicht)
        Me.Controls.Add(Me.PanelLimit)
        Me.Controls.Add(Me.PanelMarken)
        Me.Controls.Add(Me.PanelBezeichnung)
        Me.Controls.Add(Me.PanelTextPos)
        Me.Controls.Add(Me.PanelID)
        Dim i As Integer
        ' The loop starts at the highest index but gives each control a TabIndex equal to its own
        ' index in the collection. PanelSpracheingabe, added first, gets 0 and PanelID gets 8, so
        ' tab order follows the order of the Add calls.
        For i = 0 To Me.Controls.Count - 1
            Me.Controls(Me.Controls.Count - i - 1).TabIndex = Me.Controls.Count - i - 1
        Next i
        Me.ResumeLayout()
        Refresh()
    End Sub

    ''' <summary>
    ''' Checks the radio button that matches the stored text position. A position other than these
    ''' eight checks nothing new, and whichever button was checked before stays checked.
    ''' </summary>
    Public Sub updateTextPosition()
        Select Case _graphicComponent.TextPosition
            Case SelectionPoint.TopLeft
                RBTopLeft.Checked = True
            Case SelectionPoint.TopCenter
                RBTopCenter.Checked = True
            Case SelectionPoint.TopRight
                RBTopRight.Checked = True
            Case SelectionPoint.MiddleLeft
                RBMiddleLeft.Checked = True
            Case SelectionPoint.MiddleRight
                RBMiddleRight.Checked = True
            Case SelectionPoint.BottomLeft
                RBBottomLeft.Checked = True
            Case SelectionPoint.BottomCenter
                RBBottomCenter.Checked = True
            Case SelectionPoint.BottomRight
                RBBottomRight.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Stays True from construction until the first updateView ends, and is True again during every
    ''' later updateView. While it is set, the handlers that honour it ignore the TextChanged,
    ''' CheckedChanged and Click events raised by the code's own writes to the controls.
    ''' </summary>
    Protected _ignoreChange As Boolean = True
    Public Sub updateView()
        _ignoreChange = True
        ' Height is built from the ID row plus each section made visible below, and the total
        ' becomes the control's own height at the end, so hidden sections take no space.
        Dim totalHeight As Integer = PanelID.Height
        ' With no element the ID box is blanked and disabled and every other section hidden, so
        ' only the ID row's height counts.
        If _graphicComponent Is Nothing Then
            Me.LabelID.Image = Nothing
            Me.LabelID.Text = ""
            Me.TextBoxID.Text = ""
            Me.TextBoxID.Enabled = False
            Me.PanelTextPos.Visible = False
            Me.PanelBezeichnung.Visible = False
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
        ElseIf TypeOf _graphicComponent Is PEDStellenComponent Then
            Me.LabelID.Image = Me.ImageList1.Images(0)
            Me.TextBoxID.Text = "" + _graphicComponent.ID
            Me.TextBoxID.Enabled = True


            Me.PanelTextPos.Visible = True
            Me.LabelTyp.Image = Me.ImageList1.Images(0)
            updateTextPosition()

            Me.PanelBezeichnung.Visible = True
            Me.TextBoxBezeichnung.Text = "" + _graphicComponent.Text
            ' Concatenating with & turns the integer count into text, so 3 tokens shows "3".
            Me.TextBoxMarken.Text = "" & CType(_graphicComponent, PEDStellenComponent).Marken
            Me.TextBoxLimit.Text = "" & CType(_graphicComponent, PEDStellenComponent).Limit
            Me.PanelMarken.Visible = True
            Me.PanelLimit.Visible = True
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
            totalHeight += Me.PanelTextPos.Height + Me.PanelBezeichnung.Height + Me.PanelMarken.Height + Me.PanelLimit.Height
        ElseIf TypeOf _graphicComponent Is PEDSpracherkennerComponent Then
            Me.LabelID.Image = Me.ImageList1.Images(9)
            Me.TextBoxID.Text = "" + _graphicComponent.ID
            Me.TextBoxID.Enabled = True

            Me.PanelTextPos.Visible = True
            Me.LabelTyp.Image = Me.ImageList1.Images(1)
            updateTextPosition()

            Me.PanelBezeichnung.Visible = True
            Me.TextBoxBezeichnung.Text = "" + _graphicComponent.Text
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            totalHeight += Me.PanelTextPos.Height + Me.PanelBezeichnung.Height
            If PEDClient.TTSEnabled Then
                Me.PanelSpeak.Visible = True
                Me.CheckBoxClearSpeakBuffer.Checked = _graphicComponent.ClearSpeakBuffer
                Me.CheckBoxAddToSpeakBuffer.Checked = _graphicComponent.AddToSpeakBuffer
                Me.CheckBoxFlushSpeakBuffer.Checked = _graphicComponent.SpeakAndWaitFor
                totalHeight += Me.PanelSpeak.Height
            End If
            ' The timeout is shown as the stored number of milliseconds, and the grammar box shows
            ' the stored relative grammar path or the placeholder text.
            If PEDClient.SREnabled Then
                Me.PanelSpracheingabe.Visible = True
                Me.CheckBoxErkennungsBufferLöschen.Checked = CType(_graphicComponent, PEDSpracherkennerComponent).ClearRecognitionBuffer
                Me.CheckBoxErkennungsBufferEcho.Checked = CType(_graphicComponent, PEDSpracherkennerComponent).Echo
                Me.TextBoxTimeout.Text = "" & CType(_graphicComponent, PEDSpracherkennerComponent).Timeout
                Me.TextBoxGrammatik.Text = "" + CType(_graphicComponent, PEDSpracherkennerComponent).GrammerFile
                Me.CheckBoxPromptAlways.Checked = CType(_graphicComponent, PEDSpracherkennerComponent).AlwaysSpeakPrompt
                totalHeight += Me.PanelSpracheingabe.Height
            End If
        ElseIf TypeOf _graphicComponent Is PEDTransitionComponent Then
            Me.LabelID.Image = Me.ImageList1.Images(1)
            Me.TextBoxID.Text = "" + _graphicComponent.ID
            Me.TextBoxID.Enabled = True

            Me.PanelTextPos.Visible = True
            Me.LabelTyp.Image = Me.ImageList1.Images(1)
            updateTextPosition()

            Me.PanelBezeichnung.Visible = True
            Me.TextBoxBezeichnung.Text = "" + _graphicComponent.Text
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            totalHeight += Me.PanelTextPos.Height + Me.PanelBezeichnung.Height
            If PEDClient.TTSEnabled Then
                Me.PanelSpeak.Visible = True
                Me.CheckBoxClearSpeakBuffer.Checked = _graphicComponent.ClearSpeakBuffer
                Me.CheckBoxAddToSpeakBuffer.Checked = _graphicComponent.AddToSpeakBuffer
                Me.CheckBoxFlushSpeakBuffer.Checked = _graphicComponent.SpeakAndWaitFor
                totalHeight += Me.PanelSpeak.Height
            End If
            Me.PanelSpracheingabe.Visible = False
        ElseIf TypeOf _graphicComponent Is PEDBeschriftungsComponent Then
            Me.LabelID.Image = Me.ImageList1.Images(2)
            Me.TextBoxID.Text = "" + _graphicComponent.ID
            Me.TextBoxID.Enabled = True

            Me.PanelTextPos.Visible = False
            Me.PanelBezeichnung.Visible = True
            Me.TextBoxBezeichnung.Text = "" + _graphicComponent.Text
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
            totalHeight += Me.PanelBezeichnung.Height
        ElseIf TypeOf _graphicComponent Is PEDPathComponent Then
            Dim graphicPath As PEDPathComponent = CType(_graphicComponent, PEDPathComponent)
            If (graphicPath.Type = PEDPathType.Normal) Then
                Me.LabelID.Image = Me.ImageList1.Images(3)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True

                Me.PanelLinienLabel.Visible = False
            ElseIf (graphicPath.Type = PEDPathType.Positiv) Then
                Me.LabelID.Image = Me.ImageList1.Images(4)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True

                Me.PanelLinienLabel.Visible = True
                ' The stored factor is shown in steps of 0.1. A factor of 0.5 gives slider value
                ' 5, and -0.3 gives -3. CInt rounds, and TrackBar.Value throws if the result lies
                ' outside the slider's Minimum to Maximum range.
                Me.TrackBarDeltaX.Value = CInt(CType(_graphicComponent, PEDPathComponent)._labelFactorX / 0.1)
                Me.TrackBarDeltaY.Value = CInt(CType(_graphicComponent, PEDPathComponent)._labelFactorY / 0.1)
                totalHeight += Me.PanelLinienLabel.Height
            ElseIf (graphicPath.Type = PEDPathType.Negativ) Then
                Me.LabelID.Image = Me.ImageList1.Images(5)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True

                Me.PanelLinienLabel.Visible = True
                Me.TrackBarDeltaX.Value = CInt(CType(_graphicComponent, PEDPathComponent)._labelFactorX / 0.1)
                Me.TrackBarDeltaY.Value = CInt(CType(_graphicComponent, PEDPathComponent)._labelFactorY / 0.1)
                totalHeight += Me.PanelLinienLabel.Height
            End If

            Me.PanelTextPos.Visible = False
            Me.PanelBezeichnung.Visible = False
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = True
            Me.TextBoxGewicht.Text = "" & CType(_graphicComponent, PEDPathComponent).Value

            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
            totalHeight += Me.PanelGewicht.Height
        ElseIf TypeOf _graphicComponent Is PEDPathPointComponent Then
            Dim point As PEDPathPointComponent = CType(_graphicComponent, PEDPathPointComponent)
            If point.StartPoint = True Then
                Me.LabelID.Image = Me.ImageList1.Images(7)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True
            ElseIf point.EndPoint = True Then
                Me.LabelID.Image = Me.ImageList1.Images(7)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True
            Else
                Me.LabelID.Image = Me.ImageList1.Images(8)
                Me.TextBoxID.Text = "" + _graphicComponent.ID
                Me.TextBoxID.Enabled = True
            End If

            Me.PanelTextPos.Visible = False
            Me.PanelBezeichnung.Visible = False
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
        Else
            Me.LabelID.Image = Me.ImageList1.Images(6)
            Me.TextBoxID.Text = "Error"
            Me.TextBoxID.Enabled = False

            Me.PanelTextPos.Visible = False
            Me.PanelBezeichnung.Visible = False
            Me.PanelMarken.Visible = False
            Me.PanelLimit.Visible = False
            Me.PanelGewicht.Visible = False
            Me.PanelLinienLabel.Visible = False
            Me.PanelSpeak.Visible = False
            Me.PanelSpracheingabe.Visible = False
        End If
        ' Cleared before the height change, so the handlers react to user edits from here on.
        _ignoreChange = False
        Me.Height = totalHeight
    End Sub

    ''' <summary>
    ''' Each of the eight position buttons handles Click rather than CheckedChanged. There is no
    ''' null check, because PanelTextPos is visible only for a place, speech recognizer or
    ''' transition.
    ''' </summary>
    Private Sub RBTopLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTopLeft.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.TopLeft
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBTopCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTopCenter.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.TopCenter
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBTopRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTopRight.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.TopRight
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBMiddleLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMiddleLeft.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.MiddleLeft
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBMiddleRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMiddleRight.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.MiddleRight
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBBottomLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBBottomLeft.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.BottomLeft
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBBottomCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBBottomCenter.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.BottomCenter
        PEDClient.setDirty(True)
    End Sub

    Private Sub RBBottomRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBBottomRight.Click
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.TextPosition = SelectionPoint.BottomRight
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' The label is written to the element on every keystroke, not only when the box loses focus.
    ''' </summary>
    Private Sub TextBoxBezeichnung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBezeichnung.TextChanged
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.Text = "" + Me.TextBoxBezeichnung.Text
        PEDClient.setDirty(True)
    End Sub


    ''' <summary>
    ''' Token count (Marken) input is normalised before storing. An empty box gives 0, a negative
    ''' number is made positive, and anything above Manager.MaxMarkenProStelle is capped. With a
    ''' maximum of 5, "-7" becomes 7 and then 5. The box keeps showing what was typed until
    ''' LostFocus writes back the stored value.
    ''' </summary>
    Private Sub TextBoxMarken_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMarken.TextChanged
        If _ignoreChange Then
            Return
        End If
        If Me.TextBoxMarken.Text.Length = 0 Then
            CType(_graphicComponent, PEDStellenComponent).Marken = 0
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
        Else
            Try
                Dim value As Integer = Integer.Parse(Me.TextBoxMarken.Text)
                If (value < 0) Then
                    value = value * -1
                End If
                If (value > PEDClient.Manager.MaxMarkenProStelle) Then
                    value = PEDClient.Manager.MaxMarkenProStelle
                End If
                CType(_graphicComponent, PEDStellenComponent).Marken = value
                PEDClient.Editor.Refresh()
                PEDClient.setDirty(True)
            Catch e2 As Exception
                Me.TextBoxMarken.Text = "" & CType(_graphicComponent, PEDStellenComponent).Marken
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The limit follows the same rules as the token count. Empty gives 0, the sign is dropped, and
    ''' the value is capped at the same MaxMarkenProStelle maximum.
    ''' </summary>
    Private Sub TextBoxLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLimit.TextChanged
        If _ignoreChange Then
            Return
        End If
        If Me.TextBoxLimit.Text.Length = 0 Then
            CType(_graphicComponent, PEDStellenComponent).Limit = 0
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
        Else
            Try
                Dim value As Integer = Integer.Parse(Me.TextBoxLimit.Text)
                If (value < 0) Then
                    value = value * -1
                End If
                If (value > PEDClient.Manager.MaxMarkenProStelle) Then
                    value = PEDClient.Manager.MaxMarkenProStelle
                End If
                CType(_graphicComponent, PEDStellenComponent).Limit = value
                PEDClient.Editor.Refresh()
                PEDClient.setDirty(True)
            Catch e2 As Exception
                Me.TextBoxLimit.Text = "" & CType(_graphicComponent, PEDStellenComponent).Limit
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On leaving the box, the text is replaced by what the element holds, so the box always ends
    ''' up showing the stored value.
    ''' </summary>
    Private Sub TextBoxBezeichnung_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBezeichnung.LostFocus
        If _graphicComponent Is Nothing Then
            Return
        End If
        Me.TextBoxBezeichnung.Text = _graphicComponent.Text
    End Sub

    ''' <summary>
    ''' Shows the normalised count, so "-7" typed earlier turns into the capped value actually
    ''' stored.
    ''' </summary>
    Private Sub TextBoxMarken_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMarken.LostFocus
        If _graphicComponent Is Nothing Then
            Return
        End If
        Me.TextBoxMarken.Text = "" & CType(_graphicComponent, PEDStellenComponent).Marken
    End Sub

    Private Sub TextBoxLimit_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLimit.LostFocus
        If _graphicComponent Is Nothing Then
            Return
        End If
        Me.TextBoxLimit.Text = "" & CType(_graphicComponent, PEDStellenComponent).Limit
    End Sub


    ''' <summary>
    ''' The path weight is normalised so that it is never 0. Empty or "0" gives 1, the sign is
    ''' dropped, and values above MaxMarkenProStelle are capped. "-4" gives 4, and "0" gives 1.
    ''' </summary>
    Private Sub TextBoxGewicht_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGewicht.TextChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        If Me.TextBoxGewicht.Text.Length = 0 Then
            CType(_graphicComponent, PEDPathComponent).Value = 1
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
        Else
            Try
                Dim value As Integer = Integer.Parse(Me.TextBoxGewicht.Text)
                If (value < 0) Then
                    value = value * -1
                End If
                If (value > PEDClient.Manager.MaxMarkenProStelle) Then
                    value = PEDClient.Manager.MaxMarkenProStelle
                End If
                ' The zero check comes after the sign and cap steps, so "-0" also ends up as 1.
                If (value = 0) Then
                    value = 1
                End If
                CType(_graphicComponent, PEDPathComponent).Value = value
                PEDClient.Editor.Refresh()
                PEDClient.setDirty(True)
            Catch e2 As Exception
                Me.TextBoxGewicht.Text = "" & CType(_graphicComponent, PEDPathComponent).Value
            End Try
        End If
    End Sub

    Private Sub TextBoxGewicht_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGewicht.LostFocus
        If _graphicComponent Is Nothing Then
            Return
        End If
        Me.TextBoxGewicht.Text = "" & CType(_graphicComponent, PEDPathComponent).Value
    End Sub

    ''' <summary>
    ''' Inverse of the mapping in updateView: slider value 5 gives a factor of 0.5, and -3 gives
    ''' -0.3. The editor is refreshed so the path label moves as the slider is dragged.
    ''' </summary>
    Private Sub TrackBarDeltaX_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarDeltaX.Scroll
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        CType(_graphicComponent, PEDPathComponent)._labelFactorX = 0.1 * Me.TrackBarDeltaX.Value
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    Private Sub TrackBarDeltaY_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarDeltaY.Scroll
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        CType(_graphicComponent, PEDPathComponent)._labelFactorY = 0.1 * Me.TrackBarDeltaY.Value
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' The three speech buffer check boxes write directly to properties of the base
    ''' GraphicComponent, so they work for both transitions and speech recognizers.
    ''' </summary>
    Private Sub CheckBoxClearSpeakBuffer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxClearSpeakBuffer.CheckedChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.ClearSpeakBuffer = Me.CheckBoxClearSpeakBuffer.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    Private Sub CheckBoxAddToSpeakBuffer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAddToSpeakBuffer.CheckedChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.AddToSpeakBuffer = Me.CheckBoxAddToSpeakBuffer.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    Private Sub CheckBoxFlushSpeakBuffer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFlushSpeakBuffer.CheckedChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If _ignoreChange Then
            Return
        End If
        _graphicComponent.SpeakAndWaitFor = Me.CheckBoxFlushSpeakBuffer.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Opens the speech command list for the current recognizer as a modal dialog owned by
    ''' PEDClient. The dialog gets its client and recognizer before createAll builds its content.
    ''' </summary>
    Private Sub ButtonSprachbefehle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSprachbefehle.Click
        Dim e1 As Windows.Forms.DialogResult
        Dim pedCommandListForm As New PEDCommandListForm()
        With pedCommandListForm
            .PEDClient = PEDClient
            .Spracherkenner = CType(_graphicComponent, PEDSpracherkennerComponent)
            .createAll()
        End With
        e1 = pedCommandListForm.ShowDialog(PEDClient)
        ' An OK result triggers no further action here.
        If e1 = DialogResult.OK Then

        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly.
        pedCommandListForm.Dispose()
    End Sub

    ''' <summary>
    ''' The type check runs before the _ignoreChange check, so for any non-recognizer element the
    ''' handler leaves without touching the element.
    ''' </summary>
    Private Sub TextBoxTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTimeout.TextChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If Not (TypeOf _graphicComponent Is PEDSpracherkennerComponent) Then
            'FEHLER
            Return
        End If
        Dim currentStellenComponent As PEDSpracherkennerComponent = CType(_graphicComponent, PEDSpracherkennerComponent)
        If _ignoreChange Then
            Return
        End If
        ' An empty box stores 5000 ms. Otherwise the sign is dropped, values above 60000 are
        ' capped at 60000, and anything under 1000 after that becomes 0. "-2500" gives 2500,
        ' "70000" gives 60000, and "500" gives 0.
        If Me.TextBoxTimeout.Text.Length = 0 Then
            currentStellenComponent.Timeout = 5000
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
        Else
            Try
                Dim value As Integer = Integer.Parse(Me.TextBoxTimeout.Text)
                If (value < 0) Then
                    value = value * -1
                End If
                If (value > 60000) Then
                    value = 60000
                End If
                If (value < 1000) Then
                    value = 0
                End If
                currentStellenComponent.Timeout = value
                PEDClient.Editor.Refresh()
                PEDClient.setDirty(True)
            Catch e2 As Exception
                Me.TextBoxTimeout.Text = "" & currentStellenComponent.Timeout
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Both recognition check boxes are written only when the element is a speech recognizer. For
    ''' any other type they return without change.
    ''' </summary>
    Private Sub CheckBoxErkennungsBufferLöschen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxErkennungsBufferLöschen.CheckedChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If Not (TypeOf _graphicComponent Is PEDSpracherkennerComponent) Then
            'FEHLER
            Return
        End If
        Dim currentStellenComponent As PEDSpracherkennerComponent = CType(_graphicComponent, PEDSpracherkennerComponent)
        If _ignoreChange Then
            Return
        End If
        currentStellenComponent.ClearRecognitionBuffer = Me.CheckBoxErkennungsBufferLöschen.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    Private Sub CheckBoxErkennungsBufferEcho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxErkennungsBufferEcho.CheckedChanged
        If _graphicComponent Is Nothing Then
            Return
        End If
        If Not (TypeOf _graphicComponent Is PEDSpracherkennerComponent) Then
            'FEHLER
            Return
        End If
        Dim currentStellenComponent As PEDSpracherkennerComponent = CType(_graphicComponent, PEDSpracherkennerComponent)
        If _ignoreChange Then
            Return
        End If
        currentStellenComponent.Echo = Me.CheckBoxErkennungsBufferEcho.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Resets the box to the stored timeout, so a typed "500" shows as 0 once focus leaves.
    ''' </summary>
    Private Sub TextBoxTimeout_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTimeout.LostFocus
        If _graphicComponent Is Nothing Then
            Return
        End If
        If Not (TypeOf _graphicComponent Is PEDSpracherkennerComponent) Then
            'FEHLER
            Return
        End If
        Dim currentStellenComponent As PEDSpracherkennerComponent = CType(_graphicComponent, PEDSpracherkennerComponent)
        Me.TextBoxTimeout.Text = "" & currentStellenComponent.Timeout
    End Sub

    ''' <summary>
    ''' Lets the user pick a grammar file and stores its path relative to the working directory. The
    ''' net must have been saved first, and otherwise the user is told so and nothing changes.
    ''' </summary>
    Private Sub ButtonGrammatik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGrammatik.Click
        If PEDClient.isNewFile Then

            MessageBox.Show("Das Petri-Netz wurde noch nicht gespeichert!" + Chr(13) + _
                            "Bitte speichern sie zuerst das Petri-Netz!", _
                            "Information", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1, _
                            MessageBoxOptions.DefaultDesktopOnly)
            Refresh()
            Return
        End If
        Dim filename As String = ""
        Dim e1 As Windows.Forms.DialogResult
        Dim pfad As String
        ' The dialog starts at the recognizer's current grammar file when it uses one. Otherwise
        ' it starts at grammatik.xml in the folder of the preferences path, so "C:\w\p.cfg" gives
        ' "C:\w\grammatik.xml". A missing preference, or one without a backslash, gives
        ' "\grammatik.xml".
        If CType(_graphicComponent, PEDSpracherkennerComponent).useGrammerFile Then
            filename = CType(_graphicComponent, PEDSpracherkennerComponent).GrammerFile
        Else
            pfad = PEDClient.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH")
            If Not (pfad Is Nothing) Then
                If pfad.LastIndexOf("\") > -1 Then ' path setzen auf welches durchsucht werden soll
                    pfad = pfad.Substring(0, pfad.LastIndexOf("\"))
                    filename = pfad & "\grammatik.xml"
                Else
                    filename = "\grammatik.xml"
                End If
            Else
                filename = "\grammatik.xml"
            End If
        End If
        ' A new dialog is created for each click and replaces the one held in the field.
        OpenFileDialogGrammer = New Windows.Forms.OpenFileDialog()
        With Me.OpenFileDialogGrammer
            .Title = "Grammatik öffnen"
            .FileName = filename
            .Filter = _
                "Grammatik (*.xml)|*.xml|" + _
                "Alle Dateien (*.*)|*.*"
            .FilterIndex = 1
            .ValidateNames = True
        End With
        e1 = OpenFileDialogGrammer.ShowDialog(Me)
        Dim IsOk As Boolean = True
        If e1 = DialogResult.OK Then
            filename = OpenFileDialogGrammer.FileName
            ' Appending "data" before cutting at the last \ or / yields the working directory
            ' both when the setting ends in "\" and when it names a file. "C:\w\" and "C:\w\p.cfg"
            ' both give "C:\w".
            pfad = PEDClient.Properties.getPropertyString("APP_WORKING_PREFERENCES_PATH") + "data"
            pfad = pfad.Substring(0, pfad.LastIndexOfAny("\/".ToCharArray()))
            ' The chosen file must lie below the working directory. Its name must start with pfad,
            ' and the first separator after that prefix must sit right at its end. With pfad
            ' "C:\w", "C:\w\g\x.xml" is stored as "g\x.xml", while "C:\wx\a.xml" is rejected
            ' because its next separator comes one character later.
            If filename.StartsWith(pfad) AndAlso filename.IndexOfAny("\/".ToCharArray(), pfad.Length) = pfad.Length Then
                filename = filename.Substring(pfad.Length + 1)
                Dim SR As PEDSpracherkennerComponent = CType(_graphicComponent, PEDSpracherkennerComponent)
                SR.GrammerFile = filename
                TextBoxGrammatik.Text = filename
                Refresh()
                PEDClient.setDirty(True)
            Else
                MessageBox.Show("Die Grammatik befindet sich nicht im Baum des Arbeitsverzeichnisses:" & Chr(13) & _
                "Grammatik: " & OpenFileDialogGrammer.FileName & Chr(13) & _
                "Arbeitsverzeichnis: " & pfad, _
                "Fehler", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1, _
                MessageBoxOptions.DefaultDesktopOnly)
                Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Typed grammar paths are stored as typed. An emptied box is refilled with the placeholder
    ''' "[Sprachbefehle]", which is also stored. Setting the text raises this handler again, and
    ''' that second pass stores the same placeholder.
    ''' </summary>
    Private Sub TextBoxGrammatik_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGrammatik.TextChanged
        If _ignoreChange Then
            Return
        End If
        If _graphicComponent Is Nothing Then
            Return
        End If
        If TextBoxGrammatik.Text.Length = 0 Then
            TextBoxGrammatik.Text = "[Sprachbefehle]"
            CType(_graphicComponent, PEDSpracherkennerComponent).GrammerFile = "[Sprachbefehle]"
        Else
            CType(_graphicComponent, PEDSpracherkennerComponent).GrammerFile = TextBoxGrammatik.Text
        End If
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' Resyncs the box with the stored grammar path when focus leaves, unless updateView is
    ''' running.
    ''' </summary>
    Private Sub TextBoxGrammatik_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxGrammatik.LostFocus
        If _ignoreChange Then
            Return
        End If
        If _graphicComponent Is Nothing Then
            Return
        End If
        TextBoxGrammatik.Text = CType(_graphicComponent, PEDSpracherkennerComponent).GrammerFile
    End Sub

    ''' <summary>
    ''' Typing in the ID box changes nothing yet. The new ID is checked and committed only in
    ''' TextBoxID_LostFocus.
    ''' </summary>
    Private Sub TextBoxID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxID.TextChanged
        If _ignoreChange Then
            Return
        End If
        If _graphicComponent Is Nothing Then
            Return
        End If
    End Sub

    Private Sub TextBoxID_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxID.LostFocus
        If _ignoreChange Then
            Return
        End If
        If _graphicComponent Is Nothing Then
            Return
        End If
        ' The editor decides whether the typed ID may be used for this element. On success the
        ' element, the editor view and the side bar structure view are all updated and the net is
        ' marked as modified.
        If PEDClient.Editor.testNewIDValidity(_graphicComponent, Me.TextBoxID.Text) Then
            _graphicComponent.ID = Me.TextBoxID.Text
            PEDClient.Editor.Refresh()
            PEDClient.setDirty(True)
            PEDClient.SideBar.StructureControl.RefreshAll()
        Else
            MessageBox.Show("Diese ID existiert bereits!", _
            "Fehler", _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error, _
            MessageBoxDefaultButton.Button1, _
            MessageBoxOptions.DefaultDesktopOnly)
            Me.TextBoxID.Text = _graphicComponent.ID
        End If

    End Sub

    ''' <summary>
    ''' Writes the always-prompt flag. Its check box sits in the speech input section, which is
    ''' shown only for speech recognizers.
    ''' </summary>
    Private Sub CheckBoxPromptAlways_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPromptAlways.CheckedChanged
        If _ignoreChange Then
            Return
        End If
        If _graphicComponent Is Nothing Then
            Return
        End If
        CType(_graphicComponent, PEDSpracherkennerComponent).AlwaysSpeakPrompt = Me.CheckBoxPromptAlways.Checked
        PEDClient.Editor.Refresh()
        PEDClient.setDirty(True)
    End Sub

    ''' <summary>
    ''' InitializeComponent creates all child controls, so it has to run before GraphicComponent is
    ''' assigned or createAll is called, since both go through updateView.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
