' Declares a COM-visible global BAB format that exposes only a read-only composite Key.
Imports System.ComponentModel


<Global.System.Runtime.InteropServices.ComVisible(True)>
<Global.System.Runtime.InteropServices.Guid("E1C38F5B-8C71-4FEC-A90B-EAAFA3DB891A")>
Public Interface IGlobalBABFormat

    <DisplayName("Key"), Description("Feld: rangekey, numkey, MainType_Period")>
    ReadOnly Property Key As String


End Interface
