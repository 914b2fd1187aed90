' Opens modal WinForms dialogs over an application object that the COM caller assigns through the
' Application property. That property must be set before any Open method runs, since each one
' throws InvalidOperationException otherwise. Each dialog is shown as a child of the window whose
' handle the caller passes, and falls back to a dialog without an owner when a Win32Exception
' occurs. The wait cursor is turned on while a dialog is prepared and shown, and the Finally block
' turns it off again. PerformanceDataActivated decides whether the performance-data part is bound,
' and whether OpenPerfomanceData shows anything at all.
Imports Ixtelix.Obolus.Api
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Ixtelix.LicReader
Imports Ixtelix.TextTranslation


<ComVisible(True),
    ClassInterface(ClassInterfaceType.None),
    ComDefaultInterface(GetType(IPerfData)),
    ProgId("Obolus.PerfData"),
    Guid("31E14CC4-36CA-42BF-A7D6-F648926A1098")> _
	Public Class PerfData
        Implements IPerfData


		Private _app As Ixtelix.Obolus.Api.Application
        Private _performanceDataActivated As Boolean = False

        Public Property Application As Api.Application Implements IPerfData.Application
            Get
                Return _app
            End Get
            Set(value As Api.Application)
                _app = value
            End Set
        End Property

        ''' <summary>
        ''' The value is worked out again from _app on every read and is not cached. Any one of
        ''' three conditions is enough: expert mode, a budget above zero, or a demo license. For
        ''' example, a non-expert with Budget 0 and a full license gets False. There is no null
        ''' check here, so _app must already be set.
        ''' </summary>
        ReadOnly Property PerformanceDataActivated As Boolean Implements IPerfData.PerformanceDataActivated
            Get
                If _app.IsExpert OrElse _app.Budget > 0 OrElse _app.LicReaderManager.License.IsDemoVersion Then
                    PerformanceDataActivated = True
                Else
                    PerformanceDataActivated = False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The account dialog binds the whole account collection and preselects the account with
        ''' the given id. The performance-data part is bound only when the feature is activated.
        ''' </summary>
        Sub OpenAccountInformations(selectAccountById As String, handle As Integer) Implements IPerfData.OpenAccountInformations
            If _app Is Nothing Then
                Throw New InvalidOperationException("Das Application Objekt wurde nicht gesetzt.")
            End If

            Using uiForm As New AccountInformations
                Try
                    Windows.Forms.Application.UseWaitCursor = True
                    uiForm.App = Application
                    ' An empty data member binds the Accounts collection itself rather than one of
                    ' its properties.
                    uiForm.BindingSource = New BindingSource(_app.Accounts, "")

                    uiForm.SelectAccountById = selectAccountById
                    uiForm.PerformanceDataActivated = PerformanceDataActivated

                    If PerformanceDataActivated Then
                        uiForm.PerformanceData1.BindingSource = New BindingSource(_app.PFTypes, Nothing)
                    End If

                    uiForm.ViewOnly = _app.IsViewOnly
                    ' WindowWrapper turns the raw handle into an owner window. If this raises a
                    ' Win32Exception, the handler below opens the same form again without an
                    ' owner.
                    uiForm.ShowDialog(New Utilities.WindowWrapper(handle))
                Catch ex As Win32Exception
                    uiForm.ShowDialog()
                Catch ex As Exception
                    ' Any other exception is not passed on to the COM caller. Its text goes to
                    ' message 8 instead, and no dialog appears.
                    GetLabelsMessages.GetMsg(8, New String() {ex.Message})
                Finally
                    Windows.Forms.Application.UseWaitCursor = False
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' This opens the same form as OpenAccountInformations, but with no account preselected and
        ''' with the performance-data tab in front. If the feature is not activated, it returns
        ''' silently without a dialog.
        ''' </summary>
        Sub OpenPerfomanceData(handle As Integer) Implements IPerfData.OpenPerfomanceData
            If _app Is Nothing Then
                Throw New InvalidOperationException("Das Application Objekt wurde nicht gesetzt.")
            End If

            If PerformanceDataActivated = True Then
                Using UiForm As New AccountInformations
                    Try
                        Windows.Forms.Application.UseWaitCursor = True
                        UiForm.App = Application
                        UiForm.BindingSource = New BindingSource(_app.Accounts, "")

                        UiForm.PerformanceData1.BindingSource = New BindingSource(_app.PFTypes, Nothing)

                        ' The tab is picked by its name before ShowDialog, so the form opens on
                        ' it. If the name is not found, SelectTab raises an error, which ends in
                        ' message 8.
                        UiForm.TabControl1.SelectTab("tbPerfData")

                        UiForm.ViewOnly = _app.IsViewOnly

                        UiForm.ShowDialog(New Utilities.WindowWrapper(handle))
                    Catch ex As Win32Exception
                        UiForm.ShowDialog()
                    Catch ex As Exception
                        GetLabelsMessages.GetMsg(8, New String() {ex.Message})
                    Finally
                        Windows.Forms.Application.UseWaitCursor = False
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' The data-type list gets its own binding source over PFTypes. Errors here are reported
        ''' through message 18 instead of message 8.
        ''' </summary>
        Sub OpenDataTypesList(handle As Integer) Implements IPerfData.OpenDataTypesList
            If _app Is Nothing Then
                Throw New InvalidOperationException("Das Application Objekt wurde nicht gesetzt.")
            End If

            Using UiForm As New DataTypesList
                Try
                    Windows.Forms.Application.UseWaitCursor = True
                    UiForm.BindingSource = New BindingSource(_app.PFTypes, Nothing)
                    UiForm.ViewOnly = _app.IsViewOnly
                    UiForm.ShowDialog(New Utilities.WindowWrapper(handle))
                Catch ex As Win32Exception
                    UiForm.ShowDialog()
                Catch ex As Exception
                    GetLabelsMessages.GetMsg(18, New String() {ex.Message})
                Finally
                    Windows.Forms.Application.UseWaitCursor = False
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' kto is looked up in the "id" property of the performance-data types, and the dialog is
        ''' positioned on that entry.
        ''' </summary>
        Sub OpenDataType(handle As Integer, kto As Integer) Implements IPerfData.OpenDataType
            If _app Is Nothing Then
                Throw New InvalidOperationException("Das Application Objekt wurde nicht gesetzt.")
            End If

            Using UiForm As New DataType
                Try
                    Windows.Forms.Application.UseWaitCursor = True
                    ' Find returns -1 when no entry has this id; an exception from the search ends
                    ' in message 18 and no dialog. The position is set before the form gets the
                    ' source, so that the form's accounts list is the one of this type.
                    Dim bsPFTypes As New BindingSource(_app.PFTypes, Nothing)
                    bsPFTypes.Position = bsPFTypes.Find("id", kto)
                    UiForm.BindingSource = bsPFTypes
                    ' The read-only flag is read through the Application property, which returns
                    ' the same _app field.
                    UiForm.ViewOnly = Application.IsViewOnly

                    UiForm.ShowDialog(New Utilities.WindowWrapper(handle))
                Catch ex As Win32Exception
                    UiForm.ShowDialog()
                Catch ex As Exception
                    GetLabelsMessages.GetMsg(18, New String() {ex.Message})
                Finally
                    Windows.Forms.Application.UseWaitCursor = False
                End Try
            End Using
        End Sub
    End Class
