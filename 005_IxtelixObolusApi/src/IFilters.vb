Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Gespeicherte Filter. / Tabelle: sta_fil
''' </summary>
<ComVisible(True)>
<Guid("D4988A98-237B-49BD-AEF3-88006D55C6E7")>
<Description("Tabelle: sta_fil")>
Public Interface IFilters

    ''' <summary>
    ''' Item is indexed by position, not by key, and returns the class Filter.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As Filter
    ReadOnly Property Count As Integer
    ''' <summary>
    ''' Add and Remove take the class Filter rather than IFilter, and Save reports its outcome as a
    ''' Boolean.
    ''' </summary>
    Sub Add(ByVal filter As Filter)
    Sub Remove(ByVal filter As Filter)
    Sub Requery()
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
