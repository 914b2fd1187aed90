Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Designer / Tabelle: kos_grt
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("F9E15731-3D67-491C-BDA5-427EB643C241")>
Public Interface IDesign


    ''' <summary>
    ''' Key der Tabelle
    ''' Feld: kgrt_key. 
    ''' 1_16_1_4.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1_4</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_key. 1_16_1_4")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: kgrt_num. Primary Key in Kombination mit kgrt_client
    ''' 1..n.
    ''' </summary>
    ''' <value></value>
    ''' <returns>4</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_num. 4")>
    <DisplayName("Designer-Nr")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: kgrt_bez.
    ''' Text max 50.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Original ...</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_bez. Original ...")>
    <DisplayName("Bezeichnung")>
    Property Name() As String

    ''' <summary>
    ''' Feld: kgrt_typ.
    ''' Type des Designers:
    ''' BAB, Budget, andere.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1=BAB,  2=Budget, 3=Gemeinsam BAB/Budget</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_typ. 1=BAB,  2=Budget, 3=Gemeinsam BAB/Budget")>
    <DisplayName("VTS-Tabellen-Typ")>
    Property Type() As DesignType

    ''' <summary>
    ''' Feld: kgrt_source.
    ''' Text max. 20 / Quellen-Referenz.
    ''' </summary>
    ''' <value></value>
    ''' <returns>fibukey / 0 = OBOLUS</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_source. fibukey / 0 = OBOLUS")>
    <DisplayName("Quellenreferenz")>
    Property Source() As String

    ''' <summary>
    ''' Feld: kgrt_ea.
    ''' Type:
    ''' E=Ertrag A=Aufwand.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1=Ja  0=Nein</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgrt_ea. 1=Ja  0=Nein")>
    <DisplayName("Flag ob Gruppen e oder a definiert werden")>
    Property CreateEAGroupDef() As Boolean

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Liefert die Views-Auflistung anhand des Objektes Design.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Die Views-Auflistung.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Views() As DesignViews

    ''' <summary>
    ''' Generischer Auflistung für DesignNodes.
    ''' Gibt die Nodes des Designs zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Generische Auflistung der Nodes.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Nodes() As DesignNodes

    ''' <summary>
    ''' Gibt die Knoten anhand der Views zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default ReadOnly Property NodesFromView(view As DesignView) As DesignNodes

    ''' <summary>
    ''' Gibt die Columns-Auflistung der Designer-Nr zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Columns-Auflistung.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Columns() As DesignNodes

    ''' <summary>
    ''' Gibt die Rows-Auflistung der Designer-Nr zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Rows-Auflistung.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Rows() As DesignNodes

    ''' <summary>
    ''' Sucht ein DesignNode nach dessen ID in allen Auflistungen.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <returns>DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    <Description("Sucht ein DesignNode nach dessen ID in allen Auflistungen.")>
    Function FindNodeById(ByVal id As String) As DesignNode

    ''' <summary>
    ''' Kopieren eines Designers.
    ''' </summary>
    ''' <param name="newName">Namen.</param>
    ''' <param name="designType">Type.</param>
    ''' <returns>Neuen Designer.</returns>
    ''' <remarks></remarks>
    Function Copy(ByVal newName As String, designType As DesignType) As Design

End Interface
