Imports System
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Ixtelix.Core

''' <summary>
''' The available diff types.
''' </summary>
''' <remarks></remarks>
<Guid("06F49D36-F84C-4050-8CC9-09A6613B5C29"),
ComVisible(True),
SRDescription(GetType(ResMngr), "EnumDiffTypesDescription")>
Public Enum DiffTypes

    ''' <summary>
    ''' Calculates the differnce between two columns by subtracting the data from
    ''' the right column form the data from the left column.
    ''' </summary>
    <SRDisplayName(GetType(ResMngr), "DiffTypesDiffValueDisplayName"),
    SRDescription(GetType(ResMngr), "DiffTypesDiffValueDescription")>
    DiffValue = 0

    ''' <summary>
    ''' Calculates the percentual differnce of two column by getting the percent from the
    ''' right column and subtracting theis value form the percen from the left column.
    ''' Thus the returned data is in percent.
    ''' </summary>
    <SRDisplayName(GetType(ResMngr), "DiffTypesDiffPercDisplayName"),
    SRDescription(GetType(ResMngr), "DiffTypesDiffPercDescription")>
    DiffPerc = 1

End Enum
