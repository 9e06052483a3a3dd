Partial Class PEDBottombarControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides Dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents LogGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents LogContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem_Log_Löschen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Log_Druckvorschau As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Log_Drucken As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Log_SpeichernUnter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Log_Rollback As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog_Log As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.LogGrid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.LogContextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem_Log_Löschen = New System.Windows.Forms.MenuItem
        Me.MenuItem_Log_Druckvorschau = New System.Windows.Forms.MenuItem
        Me.MenuItem_Log_Drucken = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Log_SpeichernUnter = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Log_Rollback = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog_Log = New System.Windows.Forms.SaveFileDialog
        Me.ContentPanel.SuspendLayout()
        CType(Me.LogGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContentPanel.Controls.Add(Me.LogGrid)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(700, 150)
        Me.ContentPanel.TabIndex = 1
        '
        'LogGrid
        '
        Me.LogGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.LogGrid.AllowEditing = False
        Me.LogGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.LogGrid.BackColor = System.Drawing.SystemColors.Window
        Me.LogGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.LogGrid.ColumnInfo = "3,0,0,0,0,85,Columns:0{Caption:""Schritt"";TextAlign:CenterCenter;TextAlignFixed:C" & _
            "enterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Transition ID"";TextAlign:LeftCenter;TextAlignFixed:CenterCen" & _
            "ter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:112;Caption:""Bezeichnung"";TextAlign:LeftCenter;TextAlignFixed:CenterCente" & _
            "r;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.LogGrid.ContextMenu = Me.LogContextMenu
        Me.LogGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogGrid.ExtendLastCol = True
        Me.LogGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.LogGrid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LogGrid.Location = New System.Drawing.Point(0, 0)
        Me.LogGrid.Name = "LogGrid"
        Me.LogGrid.Rows.Count = 1
        Me.LogGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.LogGrid.Size = New System.Drawing.Size(698, 148)
        Me.LogGrid.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Frozen{BackColor:Beige;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9))
        Me.LogGrid.TabIndex = 2
        Me.LogGrid.Tree.Column = 1
        '
        'LogContextMenu
        '
        Me.LogContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_Log_Rollback, Me.MenuItem3, Me.MenuItem_Log_Löschen, Me.MenuItem1, Me.MenuItem_Log_SpeichernUnter, Me.MenuItem2, Me.MenuItem_Log_Druckvorschau, Me.MenuItem_Log_Drucken})
        '
        'MenuItem_Log_Löschen
        '
        Me.MenuItem_Log_Löschen.Index = 2
        Me.MenuItem_Log_Löschen.Text = "Löschen"
        '
        'MenuItem_Log_Druckvorschau
        '
        Me.MenuItem_Log_Druckvorschau.Index = 6
        Me.MenuItem_Log_Druckvorschau.Text = "Druckvorschau..."
        '
        'MenuItem_Log_Drucken
        '
        Me.MenuItem_Log_Drucken.Index = 7
        Me.MenuItem_Log_Drucken.Text = "Drucken..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'MenuItem_Log_SpeichernUnter
        '
        Me.MenuItem_Log_SpeichernUnter.Index = 4
        Me.MenuItem_Log_SpeichernUnter.Text = "Spreichern Unter..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 5
        Me.MenuItem2.Text = "-"
        '
        'MenuItem_Log_Rollback
        '
        Me.MenuItem_Log_Rollback.Index = 0
        Me.MenuItem_Log_Rollback.Text = "Rollback"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'PEDBottombarControl
        '
        Me.Controls.Add(Me.ContentPanel)
        Me.Name = "PEDBottombarControl"
        Me.Size = New System.Drawing.Size(700, 150)
        Me.ContentPanel.ResumeLayout(False)
        CType(Me.LogGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
