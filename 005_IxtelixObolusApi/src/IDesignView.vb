Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Designer-Ansicht / Tabelle: kos_gra
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("EC65C4E0-EB24-4ABF-B398-2507B1F4CE0F")>
Public Interface IDesignView

    ''' <summary>
    ''' Key der Tabelle
    ''' Feld: kgra_key. 
    ''' 1_16_1_4_12.
    ''' </summary>
    ''' <value></value>
    ''' <returns>1_16_1_4_12</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgra_key. 1_16_1_4_12")>
    <DisplayName("Key")>
    ReadOnly Property Key() As String

    ''' <summary>
    ''' Feld: kgra_ans. 
    ''' 1_n.
    ''' </summary>
    ''' <value></value>
    ''' <returns>12</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgra_ans. 12")>
    <DisplayName("Ansichts-Nr")>
    ReadOnly Property Id() As Integer

    ''' <summary>
    ''' Feld: kgra_num. 
    ''' 1_16_1_4.
    ''' </summary>
    ''' <value></value>
    ''' <returns>4</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgra_num. 4")>
    <DisplayName("Designer-Nr")>
    Property DesignId() As Integer

    ''' <summary>
    ''' Feld: kgra_bez. 
    ''' Text max. 50.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Ansicht für GoGo</returns>
    ''' <remarks></remarks>
    <Description("Feld: kgra_bez. Ansicht für GoGo")>
    <DisplayName("Bezeichnung")>
    Property Name() As String

    ''' <summary>
    ''' Returns the corresponding application object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Application As Application

    ''' <summary>
    ''' Liefert das Design-Objekt der Ansicht.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Das Design-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Design() As Design

    ''' <summary>
    ''' Gibt die Zeilen und die Spalten der Nodes zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Nodes() As DesignNodes

    ''' <summary>
    ''' Gibt die Spalten-Auflistung von Nodes zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Columns() As DesignNodes

    ''' <summary>
    ''' Gibt die Zeilen-Auflistung von Nodes zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Rows() As DesignNodes

End Interface
