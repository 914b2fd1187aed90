Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Nummernkreis. / Tabelle: nrc_main
''' </summary>
<ComVisible(True)>
<Guid("A12E2A10-2FD1-4728-B8F4-18565C80D656")>
Public Interface INumberRange

    ''' <summary>
    ''' Id can only be read through this interface.
    ''' </summary>
    <DisplayName("Laufnummer"), Description("Feld: nrc_num. 2")>
    ReadOnly Property Id As Integer

    ''' <summary>
    ''' The column holds 0 or 1, but the interface exposes it as a Boolean, so True stands for the
    ''' stored 1.
    ''' </summary>
    <DisplayName("Standard"), Description("Feld: nrc_primus. 0 oder 1 (1=Standard)")>
    Property Standard As Boolean

End Interface
