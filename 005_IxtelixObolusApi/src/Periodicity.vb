' COM-visible period lengths numbered implicitly from None at 0 to Monthly at 4, running from
' longest period to shortest, so inserting a member renumbers later ones.
Imports System.ComponentModel

<System.Runtime.InteropServices.GuidAttribute("8DA1D43D-97FE-42F1-B5AA-E797BEFF8570"), System.Runtime.InteropServices.ComVisible(True), [Description]("Verfügbare Periodizitäten")> _
Public Enum Periodicity
    <[Description]("Keine")> _
    None = 0

    <[Description]("Jährlich")> _
    Year

    <[Description]("Halbjährlich")> _
    Semester

    <[Description]("Vierteljährlich")> _
    Quarterly

    <[Description]("Monatlich")> _
    Monthly
End Enum
