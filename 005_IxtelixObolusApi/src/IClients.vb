Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Tabelle: def_pro.
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("27A3A56A-4DB2-444B-BD4A-52523226794B")>
<Description("Tabelle: def_pro")>
Public Interface IClients

    ''' <summary>
    ''' Holt die Client-Objekte aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das Client-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As Client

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
    ''' Fügt dieAuflistung ein neues Client hinzu.
    ''' </summary>
    ''' <param name="client">Das Client-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal client As Client)

    ''' <summary>
    ''' Löscht das Client aus der Auflistung
    ''' </summary>
    ''' <param name="client">Das Client-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal client As Client)

    ''' <summary>
    ''' Liefert aus der Auflistung ein Client anhand des Primary Key.
    ''' Primary Key--> Schluessel.
    ''' </summary>
    ''' <param name="pkValue">Value of the primary key field.</param>
    ''' <returns>Client object.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As Client

    ''' <summary>
    ''' Liefert aus der Auflistung ein Client anhand des Unique Key.
    ''' Unique Key--> Eindeutigen Schluessel.
    ''' </summary>
    ''' <param name="id">Value of the unique key field.</param>
    ''' <returns>Client object.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer) As Client

    ''' <summary>
    ''' Aktualisiert die Auflistung.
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
    Function GetEnumerator() As IEnumerator

    ''' <summary>
    ''' Liefert aus der Auflistung ein Client nach dessen Key.
    ''' Key--> Schluessel.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value></value>
    ''' <returns>Client-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As Client

    ''' <summary>
    ''' Liefert aus der Auflistung ein Client nach dessen ID.
    ''' ID--> Identität.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <value></value>
    ''' <returns>Client-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As Client

    ''' <summary>
    ''' Liefert aus der Auflistung ein Client nach dessen Name.
    ''' Name--> Bezeichnung.
    ''' </summary>
    ''' <param name="name">Name.</param>
    ''' <returns>Client-Objekt.</returns>
    ''' <remarks></remarks>
    Function FindByName(ByVal name As String) As Client

End Interface
