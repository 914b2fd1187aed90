' COM-visible orientation choice with implicit values: None is 0, Vertical 1 and Horizontal 2, so
' inserting a member shifts those after it.
Imports System.ComponentModel

<System.Runtime.InteropServices.GuidAttribute("34388F14-7921-4DC7-B6A2-9F91877C30F5"), System.Runtime.InteropServices.ComVisible(True), [Description]("Verfügbare Orientierungs-Arten.")> _
Public Enum Orientation

    <[Description]("Kein")> _
    None = 0

    <[Description]("Vertikal (Zeilen)")> _
    Vertical

    <[Description]("Horizontal (Spalten)")> _
    Horizontal

End Enum
