Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Nummernkreise. / Tabelle: nrc_main
''' </summary>
<ComVisible(True)>
<Guid("A8F1DC23-D324-4981-9EFD-DDA688B3E642")>
<Description("Tabelle: nrc_main")>
Public Interface INumberRanges

    ''' <summary>
    ''' Item takes a position in the list and returns the class NumberRange. ItemByPk and ItemByUk
    ''' look up by an Integer value instead.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As NumberRange
    ReadOnly Property Count As Integer
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Add and Remove take the class, not INumberRange.
    ''' </summary>
    Sub Add(ByVal numberRange As NumberRange)
    Sub Remove(ByVal numberRange As NumberRange)
    Function ItemByPk(ByVal pkValue As Integer) As NumberRange
    Function ItemByUk(ByVal id As Integer) As NumberRange
    Sub Requery()
    ''' <summary>
    ''' Save reports its outcome as a Boolean.
    ''' </summary>
    Function Save() As Boolean
    Function GetEnumerator() As IEnumerator

End Interface
