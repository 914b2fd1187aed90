''' <summary>
''' COM-visible totalling kinds numbered implicitly, from TotalNormally at 0 to TotalPercentNenner
''' at 2.
''' </summary>
<System.Runtime.InteropServices.GuidAttribute("4DD78633-C94B-4011-B554-06F8129900B8"), System.Runtime.InteropServices.ComVisible(True)> _
Public Enum TotalDefinitionType
    TotalNormally = 0
    TotalPercentCounter
    TotalPercentNenner

End Enum
