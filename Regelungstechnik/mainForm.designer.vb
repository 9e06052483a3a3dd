Partial Class mainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents C1CommandLinkTB_RT_Formeln As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ImageList_Main As System.Windows.Forms.ImageList
    Friend WithEvents C1CommandLink_PetriNetz_Beschriftung As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_PetriNetz_Beschriftung As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkTB_PetriNetz_Beschriftung As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandMenu_Bearbeiten As C1.Win.C1Command.C1CommandMenu
    Friend WithEvents C1CommandLink_Bearbeiten_Ausschneiden As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_Bearbeiten_Ausschneiden As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink_Bearbeiten_Kopieren As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_Bearbeiten_Kopieren As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink_Bearbeiten_Einfügen As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_Bearbeiten_Einfügen As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink_Bearbeiten_Löschen As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_Bearbeiten_Löschen As C1.Win.C1Command.C1Command
    Friend WithEvents ToolBar_Bearbeiten As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLinkTB_Bearbeiten_Ausschneiden As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkTB_Bearbeiten_Kopieren As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkTB_Bearbeiten_Einfügen As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkTB_Bearbeiten_Löschen As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink_PetriNetz_Positiv As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_PetriNetz_Positiv As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLink_PetriNetz_Negativ As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_PetriNetz_Negativ As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkTB_PetriNetz_Positiv As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLinkTB_PetriNetz_Negativ As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink11 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1CommandLink12 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink13 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink14 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink15 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink16 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_PetriNetz_SaveGraphic As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkTB_PetriNetz_SaveGraphic As C1.Win.C1Command.C1CommandLink
    Friend WithEvents HelpProviderMain As System.Windows.Forms.HelpProvider
    Friend WithEvents AudioBar As System.Windows.Forms.ProgressBar
    Friend WithEvents C1CommandLink_PetriNetz_Spracherkenner As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1Command_PetriNetz_Spracherkenner As C1.Win.C1Command.C1Command
    Friend WithEvents C1CommandLinkTB_PetriNetz_Spracherkenner As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink_Bearbeiten_SelectAll As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandSelectAll As C1.Win.C1Command.C1Command
End Class
