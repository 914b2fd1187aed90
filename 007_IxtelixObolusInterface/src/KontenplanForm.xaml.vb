' Dialog that asks for a design name and a design type and imports the Kontenplan into a new
' design through FibuHandler. Confirm rejects a blank name or one already used in App.Designs,
' then calls ImportKontenplan and keeps the returned id in NewDesignId. DialogResult is True only
' when that id is 1 or greater. FibuHandler must be set before confirming.
Imports System.Windows
Imports System.Windows.Data
Imports Ixtelix.Data
Imports Ixtelix.ThirdParty.FibuInterface
Imports Ixtelix.ThirdParty.PreInterface
Imports Ixtelix.Windows.Tools
Imports Ixtelix.Obolus.Api

Public Class KontenplanForm

   Private _fibuHandler As FibuHandlerUI
   ''' <summary>
   ''' Stays 0 until Confirm runs, then holds whatever ImportKontenplan returned, including values
   ''' below 1.
   ''' </summary>
   Private _newDesignId As Integer

#Region "Properties"

   Public Property FibuHandler As FibuHandlerUI
      Get
         Return Me._fibuHandler
      End Get
      Set(ByVal value As FibuHandlerUI)
         If Not Object.Equals(value, Me._fibuHandler) Then
            Me._fibuHandler = value
         End If
      End Set
   End Property

   Public ReadOnly Property NewDesignId As Integer
      Get
         Return Me._newDesignId
      End Get
   End Property

#End Region

#Region "private"

   ''' <summary>
   ''' "BAB" maps to BabDesign, "Budget" to BudgetDesign, and "BAB und Budget" to
   ''' BabBudgetDesign. Throws when no option is checked.
   ''' </summary>
   Private Function GetCheckedTyp() As DesignType
      ' A nullable IsChecked of Nothing counts as False here; the options are tested in this fixed
      ' order.
      If rBabBudgetDesign.IsChecked Then
         Return DesignType.BabBudgetDesign
      ElseIf rBabDesign.IsChecked Then
         Return DesignType.BabDesign
      ElseIf rBudgetDesign.IsChecked Then
         Return DesignType.BudgetDesign
      Else
         Throw New ValueUnavailableException
      End If
   End Function

   Private Sub Confirm()
      Dim designName As String = txt_name.Text
      ' The type is read before the name is checked, so with no option checked the dialog throws
      ' even when the name is blank.
      Dim designType = Me.GetCheckedTyp()

      If String.IsNullOrWhiteSpace(designName) Then
         MessageBox.Show("Bitte geben Sie einen Namen ein", "Fehler", MessageBoxButton.OK, MessageBoxImage.Exclamation)
         ' Re-enables the window that the confirm button disabled, so the user can correct the
         ' name.
         Me.IsEnabled = True
         Exit Sub
      ElseIf Me.FibuHandler.App.Designs.Where(Function(x) x.Name = designName).Count > 0 Then
         MessageBox.Show("Dieser Name wird bereits verwendet.", "Fehler", MessageBoxButton.OK, MessageBoxImage.Exclamation)
         Me.IsEnabled = True
         Exit Sub
      End If

      BasicUtility.ActivateWaitCursor()
      Me._newDesignId = Me._fibuHandler.ImportKontenplan(designName, designType)
      ' Any id below 1 is treated as a failed import.
      If Me._newDesignId < 1 Then
         Me.DialogResult = False
      Else
         Me.DialogResult = True
      End If
      BasicUtility.DeactivateWaitCursor()

      Me.Close()

   End Sub

#End Region

#Region "protected"


#End Region

#Region "EventHandlers"

   Private Sub btn_cancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btn_cancel.Click
      Me.DialogResult = False
      Me.Close()
   End Sub

   Private Sub btn_confirm_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btn_confirm.Click
      If Me.FibuHandler Is Nothing Then
         Throw New InvalidOperationException("FibuHandler nicht gesetzt.")
      End If
      IsEnabled = False
      System.Threading.Thread.Sleep(20)
      Me.Confirm()
   End Sub

   Private Sub KontenplanForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
      If e.Key = Input.Key.Enter Then
         ' Enter runs Confirm directly, without the null check and window disabling of the button
         ' path.
         Me.Confirm()
      End If
   End Sub

   Private Sub KontenplanForm_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized
      If Not ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then
         WinStateSaver.Current.GetWindowSizeAndPosition(Me)
         ' Focuses the name box so the user can type and press Enter right away.
         txt_name.Focus()
         AddHandler Me.Closing, Sub() WinStateSaver.Current.SetWindowSizeAndPosition(Me)
      End If
   End Sub

#End Region

End Class
