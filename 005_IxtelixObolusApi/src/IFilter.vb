Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Gespeicherter Filter. / Tabelle: sta_fil
''' </summary>
<ComVisible(True)>
<Guid("B355FDC3-01E9-47D5-B811-ACCCA2A16CCB")>
Public Interface IFilter

    ''' <summary>
    ''' Key and Id can only be read through this interface, while every other column property here
    ''' can also be set.
    ''' </summary>
    ReadOnly Property Key As String
    Property [Module] As Integer
    ReadOnly Property Id As Integer
    Property Name As String
    Property [Operator] As Integer
    ''' <summary>
    ''' Every From and To limit is declared as String, including the dates and totals, so callers
    ''' pass and read them as text.
    ''' </summary>
    Property DocumentNumberFrom As String
    Property DocumentNumberTo As String
    Property DateFrom As String
    Property DateTo As String
    Property CostTypeFrom As String
    Property CostTypeTo As String
    Property TotalFrom As String
    Property TotalTo As String
    Property BookingText As String
    Property ExtraCol0 As String
    Property MergeIdFrom As String
    Property MergeIdTo As String
    Property CostProfitCenterMethodFrom As String
    Property CostProfitCenterMethodTo As String
    Property User As String
    Property ExtraCol1 As String
    ReadOnly Property Application As Application
    ''' <summary>
    ''' Myself is typed as the class Filter, not as IFilter.
    ''' </summary>
    ReadOnly Property Myself As Filter

    ''' <summary>
    ''' ClearFilterParams and HasFilterParams are the only two methods, and neither takes an
    ''' argument.
    ''' </summary>
    Sub ClearFilterParams()
    Function HasFilterParams() As Boolean

End Interface
