Imports System.Runtime.InteropServices
Imports Ixtelix.Core

''' <summary>
''' Indicates how the IDocDefinition expects the data from the period control.
''' </summary>
''' <remarks></remarks>
<Guid("2D6D53DC-7101-44C6-9DE2-DB3C227EE59D"),
ComVisible(True),
SRDescription(GetType(ResMngr), "EnumCtrlPeriodsMaskTypeDescription")>
Public Enum CtrlPeriodsMaskType

    ''' <summary>
    ''' indicating that the document expects checkboxes.
    ''' </summary>
    ''' <remarks></remarks>
    <SRDisplayName(GetType(ResMngr), "CtrlPeriodsMaskTypeCheckboxesDisplayName"),
    SRDescription(GetType(ResMngr), "CtrlPeriodsMaskTypeCheckboxesDescription")>
    Checkboxes = &H1

    ''' <summary>
    ''' indicating that the document expects from-to comboboxes.
    ''' </summary>
    ''' <remarks></remarks>
    <SRDisplayName(GetType(ResMngr), "CtrlPeriodsMaskTypeFromToComboboxesDisplayName"),
    SRDescription(GetType(ResMngr), "CtrlPeriodsMaskTypeFromToDescription")>
    FromToComboboxes = &H2

    ''' <summary>
    ''' indicating that the document expects a single combobox.
    ''' </summary>
    ''' <remarks></remarks>
    <SRDisplayName(GetType(ResMngr), "CtrlPeriodsMaskTypeSingleSelectionDisplayName"),
    SRDescription(GetType(ResMngr), "CtrlPeriodsMaskTypeSingleSelectionDescription")>
    SingleCombobox = &H3

End Enum
