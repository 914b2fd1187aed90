' Stand-in for the maker's Ixtelix.Utilities controls: WinForms controls that know a view-only state (ExtendedUserControl) or may stay enabled in it (NotDisable).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Ixtelix.Utilities

    ''' <summary>
    ''' A UserControl whose ViewOnly tells its code that nothing may be edited; HelpFunc.ViewOnly
    ''' sets it.
    ''' </summary>
    Public Class ExtendedUserControl
        Inherits UserControl

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ViewOnly As Boolean

    End Class

    ''' <summary>
    ''' A Button that HelpFunc.ViewOnly leaves enabled when NotDisable is set.
    ''' </summary>
    Public Class ExtendedButton
        Inherits Button

        <DefaultValue(False)>
        Public Property NotDisable As Boolean

    End Class

    ''' <summary>
    ''' A CheckBox that HelpFunc.ViewOnly leaves enabled when NotDisable is set.
    ''' </summary>
    Public Class ExtendedCheckBox
        Inherits CheckBox

        <DefaultValue(False)>
        Public Property NotDisable As Boolean

    End Class

    ''' <summary>
    ''' A RadioButton that HelpFunc.ViewOnly leaves enabled when NotDisable is set.
    ''' </summary>
    Public Class ExtendedRadioButton
        Inherits RadioButton

        <DefaultValue(False)>
        Public Property NotDisable As Boolean

    End Class

    ''' <summary>
    ''' A DataGridView that the designer puts into the form's component container.
    ''' </summary>
    Public Class ExtendedDataGridView
        Inherits DataGridView

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

    End Class

End Namespace
