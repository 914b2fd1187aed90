Imports Ixtelix.TextTranslation
Imports Ixtelix.TextTranslation.Component

Public Class FormCostCenterManagersAndAccounts

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = HelpFunc.GetWindowIcon()
        ' ProductNumber and FileNameSuffix are set before GetLabel because the title lookup below
        ' reads them.
        GetLabelsMessages.ProductNumber = 21

        ' Statement TextReplacement
        GetLabelsMessages.FileNameSuffix = ""
        Me.Text = GetLabelsMessages.GetLabel(133, 1, "Konten einem KST-Leiter zuordnen")
        ' END Statement TextReplacement


    End Sub

End Class
