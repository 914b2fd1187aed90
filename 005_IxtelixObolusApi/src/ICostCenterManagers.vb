Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Kostenstellenleiter. (KSL) / Tabelle: kos_slk
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("EDE44CBC-F189-47A4-BBC0-851F5A00510E")>
<Description("Tabelle: kos_ksl")>
Public Interface ICostCenterManagers

    ''' <summary>
    ''' Holt das Costcenter anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>TheCostCenter-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As CostCenterManager

    ''' <summary>
    ''' Ermittelt die Anzahl Elemente in der Auflistung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Anzahl Items.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Count() As Integer

    ''' <summary>
    ''' Gibt die entsprechende Applikation zurück.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Applikation als Application-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property Application() As Application

    ''' <summary>
    ''' Fügt einem Auflistung ein neues CostCenter hinzu.
    ''' </summary>
    ''' <param name="costCenterManager">CostCenter.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal costCenterManager As CostCenterManager)

    ''' <summary>
    ''' Löscht ein CostCenter aus der Auflistung
    ''' </summary>
    ''' <param name="costCenterManager">CostCenter.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal costCenterManager As CostCenterManager)

    ''' <summary>
    ''' Suche in der Auflistung nach dem Primary Key.
    ''' </summary>
    ''' <param name="pkValue">Wert des Primary Keys.</param>
    ''' <returns>Das CostCenter-Objekt.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As CostCenterManager

    ''' <summary>
    ''' Sucht in der Auflistung nach einem Unique Key.
    ''' </summary>
    ''' <param name="id">Wert des Unique Keys.</param>
    ''' <returns>Das CostCenter-Objekt.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer) As CostCenterManager

    ''' <summary>
    ''' Aktualisiert die gesamte Auflistung.
    ''' </summary>
    ''' <remarks></remarks>
    Sub Requery()

    ''' <summary>
    ''' Speichert alle Änderungen.
    ''' </summary>
    ''' <returns>True or False.</returns>
    ''' <remarks></remarks>
    Function Save() As Boolean

    ''' <summary>
    ''' Liefert den Enumerator für die Collection.
    ''' </summary>
    ''' <returns>Enumerator.</returns>
    ''' <remarks></remarks>
    Function GetEnumerator() As System.Collections.IEnumerator

    ''' <summary>
    ''' Suche in der Auflistung nach einem Key.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <returns>Das CostCenter-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As CostCenterManager

    ''' <summary>
    ''' Suche in der Auflistung nach einer ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <returns>Das CostCenter-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As CostCenterManager

End Interface
