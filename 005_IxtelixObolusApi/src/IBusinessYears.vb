Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Geschäftsjahre. / Tabelle kos_ges.
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("39E64377-A7C3-4BFB-B739-40DCF0AEAB49")>
<Description("Tabelle: kos_ges")>
Public Interface IBusinessYears

    ''' <summary>
    ''' Holt die BusinessYear-Objekte aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das BusinessYear-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As BusinessYear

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
    ''' Fügt die Auflistung ein neues BusinessYear hinzu.
    ''' </summary>
    ''' <param name="businessYear">Das BusinessYear-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal businessYear As BusinessYear)

    ''' <summary>
    ''' Löscht ein BusinessYear aus der Auflistung.
    ''' </summary>
    ''' <param name="businessYear">Das BusinessYear-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal businessYear As BusinessYear)

    ''' <summary>
    ''' Liefert aus der Auflistung ein BusinessYear anhand des Primary Key.
    ''' </summary>
    ''' <param name="pkValue">Value of the primary key field.</param>
    ''' <returns>BusinessYear object.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As BusinessYear

    ''' <summary>
    ''' Liefert aus der Auflistung ein BusinessYear anhand des Unique Key.
    ''' </summary>
    ''' <param name="id">Value of the unique key field.</param>
    ''' <returns>BusinessYear object.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer) As BusinessYear

    ''' <summary>
    ''' Aktualisiert die Gesamte Auflistung.
    ''' </summary>
    ''' <remarks></remarks>
    Sub Requery()

    ''' <summary>
    ''' Speichert alle Änderungen.
    ''' </summary>
    ''' <returns>True oder False.</returns>
    ''' <remarks>True oder False.</remarks>
    Function Save() As Boolean

    ''' <summary>
    ''' Liefert den Enumerator für die Collection.
    ''' </summary>
    ''' <returns>Enumerator.</returns>
    ''' <remarks></remarks>
    Function GetEnumerator() As System.Collections.IEnumerator

    ''' <summary>
    ''' Liefert aus der Auflistung ein BusinessYear nach dessen Key.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value></value>
    ''' <returns>BusinessYear-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As BusinessYear

    ''' <summary>
    ''' Liefert aus der Auflistung ein BusinessYear nach dessen ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <value></value>
    ''' <returns>BusinessYear-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As BusinessYear

End Interface
