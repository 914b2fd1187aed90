' Picks which BAB shows an entry; Both is 0, so an unset value selects Ist and Budget alike.
Imports System.ComponentModel

<System.Runtime.InteropServices.GuidAttribute("DB0B57A1-EFDB-4769-9D90-DF7ACC8B3251"),
 System.Runtime.InteropServices.ComVisible(True), [Description]("Typ zum angeben in welchem BAB der Eintrag angezeigt werden soll.")> _
Public Enum ShowIn

    <[Description]("Beide")> Both = 0

    <[Description]("Ist-BAB")> Ist

    <[Description]("Budget-BAB")> Budget

End Enum
