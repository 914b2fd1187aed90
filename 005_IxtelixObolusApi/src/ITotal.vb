Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Total eines Designs.
''' </summary>
<ComVisible(True)>
<Guid("7A22B7FE-2D84-4BE3-92BA-82175B2CFED1")>
Public Interface ITotal

    ''' <summary>
    ''' EarningsOrCosts is typed AccountCategory, while DistributionMethodType is a plain Integer.
    ''' </summary>
    Property EarningsOrCosts As AccountCategory
    Property DistributionMethodType As Integer
    Property DistributionId As String
    Property IncludeTotalGroup As Boolean
    Property DischargeOfRow As Boolean
    Property TotalOf As String
    Property TotalTo As String
    ''' <summary>
    ''' Definitions and Formula are read-only, so a caller cannot replace them through this
    ''' interface.
    ''' </summary>
    ReadOnly Property Definitions As TotalDefinitions
    ReadOnly Property Formula As TotalFormula

End Interface
