' Acts as a window that hands delete, new and save requests from its buttons to the embedded
' ControlNumberRanges1, and calls that control's Close whenever the window starts closing.
Imports System.ComponentModel

Public Class FormNumberRanges

#Region "Constructor"

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie eine beliebige Initialisierung nach dem InitializeComponent()-Aufruf hinzu.
        Icon = HelpFunc.GetWindowIcon()

    End Sub

#End Region

#Region "EvenHandler"


    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        ControlNumberRanges1.Delete()

    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click

        ControlNumberRanges1.AddNew()

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ControlNumberRanges1.Save()

    End Sub


    ''' <summary>
    ''' Handling Closing rather than the close button means ControlNumberRanges1.Close also runs
    ''' when the user closes the window by other means.
    ''' </summary>
    Private Sub FormNumberRanges_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        ControlNumberRanges1.Close()

    End Sub


    ''' <summary>
    ''' Close raises the Closing event handled above.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Close()

    End Sub

#End Region

End Class
