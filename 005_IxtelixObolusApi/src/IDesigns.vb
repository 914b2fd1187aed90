Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Designs / Tabelle: kos_grt
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("68C227D5-EA38-4F98-BF19-A0A223E73916")>
<Description("Tabelle: kos_grt")>
Public Interface IDesigns

    ''' <summary>
    ''' Holt das Design-Objekt aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das Design-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As Design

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
    ''' Fügt die Auflistung ein neues Design hinzu.
    ''' </summary>
    ''' <param name="design">Das Design-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal design As Design)

    ''' <summary>
    ''' Löscht das Design aus der Auflistung
    ''' </summary>
    ''' <param name="design">Das Design-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal design As Design)

    ''' <summary>
    ''' Liefert aus der Auflistung ein Design anhand des Primary Key.
    ''' </summary>
    ''' <param name="pkValue">Value of the primary key field.</param>
    ''' <returns>Design object.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As Design

    ''' <summary>
    ''' Liefert aus der Auflistung ein Design anhand des Unique Key.
    ''' </summary>
    ''' <param name="id">Value of the unique key field.</param>
    ''' <returns>Design object.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer) As Design

    ''' <summary>
    ''' Aktualisiert die gesamte Auflistung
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
    ''' Liefert aus der Auflistung ein Design nach dessen Key.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value></value>
    ''' <returns>Design-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As Design


    ''' <summary>
    ''' Liefert aus der Auflistung ein Design nach dessen ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <value></value>
    ''' <returns>Design-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As Design


    ''' <summary>
    ''' Fügt die Auflistung ein neues Design hinzu und erstellt die Kontenplanbewirtschaftungsdaten.
    ''' </summary>
    ''' <param name="design">Das Design-Objekt.</param>
    ''' <param name="allocationsCount">Anzahl der Bewirtschaftungsdaten.</param>
    ''' <remarks></remarks>
    Sub AddWithContrCount(design As Design, allocationsCount As Integer)

    ''' <summary>
    ''' Sucht ein Designer nach dessen ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <returns>Designer-Objekt.</returns>
    ''' <remarks></remarks>
    Function FindById(ByVal id As Integer) As Design

    ''' <summary>
    ''' Sucht ein Designer nach dessen Name.
    ''' </summary>
    ''' <param name="name">Name.</param>
    ''' <returns>Designer-Objekt.</returns>
    ''' <remarks></remarks>
    Function FindByName(ByVal name As String) As Design

End Interface
