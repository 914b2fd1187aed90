''' <summary>
''' COM-visible sign choice; None, at zero, is what an unset field holds.
''' </summary>
<System.Runtime.InteropServices.GuidAttribute("1FF5B0DF-2AC8-429A-8D43-8A67B91B7F94"), System.Runtime.InteropServices.ComVisible(True)> _
Public Enum [Operator]
    None = 0
    Plus
    Minus
End Enum
