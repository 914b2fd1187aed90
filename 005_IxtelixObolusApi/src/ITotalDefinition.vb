Option Explicit On

Imports System.ComponentModel

<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("8FFA95B2-06EC-473F-A072-38E1206C0C4E")>
Public Interface ITotalDefinition

    ''' <summary>
    ''' Id is a String, and the key examples carry suffixes such as .1 and .a after the number.
    ''' Key, Id and IdAlternative are read-only; only Name, Type, SubType and Language can be
    ''' set.
    ''' </summary>
    <DisplayName("Key"), Description("Feld: det_key. 1_16_1_123.1_ 1_16_1_124.a ... 1_16_1_21")>
    ReadOnly Property Key As String

    <DisplayName("Id"), Description("Feld: det_kfdr. 123")>
    ReadOnly Property Id As String

    <DisplayName("Id Alternative"), Description("Feld: rangekey. Teil A des Keys (Bereich A)")>
    ReadOnly Property IdAlternative As String

    <DisplayName("Bezeichnung"), Description("Feld: det_bez. Total Lohnkosten XY")>
    Property Name As String

    <DisplayName("Typ"), Description("Feld: det_typ. 1=Fibu  2=BAB")>
    Property Type As Fields.TotalDefinition.DetTyps


    <DisplayName("Untergruppe"), Description("Feld: det_ust. >bab>Zeilen")>
    Property SubType As Fields.TotalDefinition.DetSubTyps


    '-----------------------------------------------------------------------------------------------------------
    <DisplayName("Sprache"), Description("Feld: det_lan. D")>
    Property Language As String


    'refKst 3.stellig
    'refKstr  nur für alle kst der Gruppe
    'refKt 
    'account 
    'bab
    'view
    'design
    ReadOnly Property Application As Application
End Interface
