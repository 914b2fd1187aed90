' Shows the fibu connections of the selected business year in a grid and lets the user add a
' connection, delete the selected one or close the window. Initialize must run first: it stores
' the handler, binds the grid to the connection collection, adds three columns, hides two
' sub-controls and wires all button and selection handlers. The password button stays visible only
' when the fibu type is fd3. Selection changes keep currItem and the delete button in step. Window
' size and position are restored on initialization and saved on closing.
Imports Ixtelix.ThirdParty.PreInterface
Imports Ixtelix.Windows.Tools

Public Class FibuConnectionManagerWindow

   ''' <summary>
   ''' Set only by Initialize; FibuConns and every click handler go through it, so they fail with a
   ''' null reference before Initialize has run.
   ''' </summary>
   Private _fibuUI As FibuHandlerUI

#Region "Properties"

   Public ReadOnly Property FibuUI As FibuHandlerUI
      Get
         Return Me._fibuUI
      End Get
   End Property

   Private currItem As Api.FibuConnection

   ''' <summary>
   ''' Re-read on every access from the currently selected business year, while the grid keeps the
   ''' collection it was given once in Initialize.
   ''' </summary>
   Private ReadOnly Property FibuConns As Api.FibuConnections
      Get
         Return Me._fibuUI.App.SelectedBusinessYear.FibuConnections
      End Get
   End Property

#End Region

#Region "private"

   ''' <summary>
   ''' Only the delete button depends on a selection; new and close stay enabled.
   ''' </summary>
   Private Sub EnableButtons(ByVal active As Boolean)
      Me.control.btn_delete.IsEnabled = active
   End Sub

#End Region

#Region "protected internal"

   Protected Friend Sub Initialize(ByVal fibuUI As FibuHandlerUI)
      Me._FibuUI = fibuUI
      ' Delete starts disabled because ClickedDelete acts on currItem, which is Nothing until a
      ' row is selected.
      Me.EnableButtons(False)

      Me.control.dgFibuConnection.ItemsSource = Me.FibuConns
      With Me.control.dgFibuConnection.Columns
         .Add(BasicUtility.CreateDateGridColumn("Mandant", "ConnectionInfo"))
         .Add(BasicUtility.CreateDateGridColumn("BeginnGJ", "BusinessYear.Beginning"))
         .Add(BasicUtility.CreateDateGridColumn("EndeGJ", "BusinessYear.Ending"))
      End With

      Me.control.control_verdichtung.Visibility = System.Windows.Visibility.Collapsed
      Me.control.control_nrKreis.Visibility = System.Windows.Visibility.Collapsed

      'ControllEvents
      AddHandler Me.control.dgFibuConnection.SelectionChanged, AddressOf Me.OnConnectionSelectionChanged
      AddHandler Me.control.control_verdichtung.SelectedOptionChanged, AddressOf Me.OnVerdichtedOptionChanged

      AddHandler Me.control.btn_new.Click, AddressOf Me.ClickedAppend
      AddHandler Me.control.btn_delete.Click, AddressOf Me.ClickedDelete
      AddHandler Me.control.btn_close.Click, AddressOf Me.ClickedClose

      If Me._fibuUI.App.GetFibuType <> Api.FibuTypes.fd3 Then
         Me.control.btn_password.Visibility = System.Windows.Visibility.Collapsed
      End If

   End Sub

   Private Sub ClickedAppend(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
      Me._FibuUI.SetupManGjahr()
   End Sub

   Private Sub ClickedDelete(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
      ' Removes the selected connection and persists the whole collection at once, with no
      ' confirmation step.
      Me.FibuConns.Remove(Me.currItem)
      Me.FibuConns.Save()
   End Sub

   Private Sub ClickedClose(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
      ' GetWindow resolves the containing Window; closing it raises Closing, which saves size and
      ' position.
      System.Windows.Window.GetWindow(Me).Close()
   End Sub

   Private Sub OnConnectionSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
      ' TryCast gives Nothing when the selection is cleared or the item is not a FibuConnection,
      ' which disables delete again.
      Me.currItem = TryCast((Me.control.dgFibuConnection.SelectedItem), Api.FibuConnection)
      Me.EnableButtons((Me.currItem IsNot Nothing))
   End Sub

   Private Sub OnVerdichtedOptionChanged(ByVal op As ThirdParty.PreInterface.VerdichtOption)
   End Sub

#End Region

#Region "EventHandlers"

   Private Sub FibuConnectionManagerWindow_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized
      If Not ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then
         control.Focus()
         WinStateSaver.Current.GetWindowSizeAndPosition(Me)
         ' The lambda ignores the event arguments and only stores the window geometry when the
         ' window closes.
         AddHandler Me.Closing, Sub() WinStateSaver.Current.SetWindowSizeAndPosition(Me)
      End If
   End Sub

#End Region

End Class
