' Dialog that imports bookings through FibuHandler, either all of them or only the changes since
' the last import date. FibuHandler must be set before an import button is clicked; its setter
' fills the last-update text and preselects an option. ImportBookings calls the handler, builds a
' summary from the returned counts, stores the current time as the new last import date, saves the
' business year and closes the dialog with a result. ToDistribute tells the caller after closing
' whether distribution was requested, and in that case no summary message is shown.
Imports System.Threading
Imports System.Windows

Imports Ixtelix.ThirdParty.PreInterface
Imports Ixtelix.Windows.Tools

Public Class ImportBookingsWindow

   Private _fibuHandler As FibuHandlerUI
   ''' <summary>
   ''' True only after a successful import started from the import-and-distribute button; reset to
   ''' False at the start of each import.
   ''' </summary>
   Private _ToDistribute As Boolean

#Region "Properties"

   Public Property FibuHandler As FibuHandlerUI
      Get
         Return Me._fibuHandler
      End Get
      Set(ByVal value As FibuHandlerUI)
         ' Assigning the same handler again leaves the user's option choice untouched.
         If Not Object.Equals(value, Me._fibuHandler) Then
            Me._fibuHandler = value
            Dim lastUpdate = Me._fibuHandler.App.SelectedBusinessYear.LastDateImportBookings
            ' The 1900-01-01 date marks a year that was never imported; it preselects the full
            ' import, any other date preselects the change import.
            If lastUpdate = #1/1/1900# Then
               Me.txtLastUpdate.Text = "Noch nie"
               Me.optAll.IsChecked = True
            Else
               Me.txtLastUpdate.Text = lastUpdate.ToShortDateString
               Me.optMutationen.IsChecked = True
            End If

         End If
      End Set
   End Property

   Public ReadOnly Property ToDistribute As Boolean
      Get
         Return Me._ToDistribute
      End Get
   End Property

#End Region

#Region "private"

   Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdCancel.Click
      Me.DialogResult = False
      Me.Close()
   End Sub

   Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdImport.Click
      If Me.FibuHandler Is Nothing Then
         Throw New InvalidOperationException("FibuHandler nicht gesetzt.")
      End If
      ' Disables the window against repeated clicks, since the import runs synchronously on the UI
      ' thread.
      Me.IsEnabled = False
      Thread.Sleep(20)
      Me.ImportBookings(False)
   End Sub

   Private Sub cmdImportAndDistribute_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdImportAndDistribute.Click
      If Me.FibuHandler Is Nothing Then
         Throw New InvalidOperationException("FibuHandler nicht gesetzt.")
      End If
      Me.IsEnabled = False
      Thread.Sleep(20)
      Me.ImportBookings(True)
   End Sub

   Private Sub ImportBookings(ByVal andDistribute As Boolean)

      BasicUtility.ActivateWaitCursor()
      Me._ToDistribute = False
      Dim maxUpdate As Boolean = False

      Dim summary As Integer() = Nothing
      ' IsChecked is a nullable Boolean, so it is tested for Nothing first; when neither option is
      ' checked, summary stays Nothing and the dialog closes with False.
      If optAll.IsChecked IsNot Nothing AndAlso Me.optAll.IsChecked Then
         summary = Me.FibuHandler.ImportBuchungen()
      ElseIf optMutationen.IsChecked IsNot Nothing AndAlso Me.optMutationen.IsChecked Then
         ' Imports changes from the stored last import date up to today; maxUpdate selects the
         ' three-count summary.
         summary = Me.FibuHandler.ImportBuchungen(Me.FibuHandler.App.SelectedBusinessYear.LastDateImportBookings, Date.Today)
         maxUpdate = True
      End If

      ' A Nothing result closes the dialog without updating the last import date.
      If summary Is Nothing Then
         BasicUtility.DeactivateWaitCursor()
         Me.DialogResult = False
         Me.Close()
         Exit Sub
      End If

      Dim text As String
      ' Index 0 counts imported bookings and index 1 existing or updated ones; index 2, read only
      ' for the change import, counts deleted ones, so a result of {5, 2, 1} reports 5 imported, 2
      ' updated and 1 deleted.
      Dim imported As Integer = summary(0)
      Dim exists As Integer = summary(1)
      If maxUpdate Then
         ' In VB strings "\n" is two plain characters, so any line break comes from FormatString.
         text = BasicUtility.FormatString("{0} Buchungen importiert." & "\n" &
                                          "{1} Buchungen aktualisiert." & "\n" &
                                          "{2} Buchungen gelöscht.",
                                          summary(0), summary(1), summary(2))
      Else
         If exists = 0 Then
            ' A full import with no existing bookings gets the one-line message.
            text = $"{imported} Buchungen importiert."
         Else
            text = BasicUtility.FormatString("{0} Buchungen importiert." & " \n" &
                                             "{1} Buchungen schon vorhanden.",
                                             imported, exists)
         End If

      End If

      'save the date
      Me._fibuHandler.App.SelectedBusinessYear.LastDateImportBookings = Date.Now
      ' Stores Date.Now with its time of day, although the change import passes Date.Today as the
      ' end of its range.
      Me._fibuHandler.App.SelectedBusinessYear.Save(False)

      'beenden
      BasicUtility.DeactivateWaitCursor()
      Me._ToDistribute = andDistribute

      ' On the distribute path the caller continues after the dialog, so the summary box is
      ' skipped.
      If Not Me._ToDistribute Then
         MessageBox.Show(text, "Buchungen erfolgreich importiert", MessageBoxButton.OK, MessageBoxImage.Information)
      End If

      ' Both import buttons end with DialogResult True; the caller tells them apart through
      ' ToDistribute.
      Me.DialogResult = True
      Me.Close()

   End Sub

#End Region
    
#Region "EventHandlers"

   Private Sub ImportBookingsWindow_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized
      If Not ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then
         WinStateSaver.Current.GetWindowSizeAndPosition(Me)
         AddHandler Me.Closing, Sub() WinStateSaver.Current.SetWindowSizeAndPosition(Me)
      End If
   End Sub
#End Region

End Class
