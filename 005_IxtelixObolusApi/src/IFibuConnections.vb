Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <Summary>
''' Klasse der Tabelle def_extd.<br />
''' Einstellungen um eine Verbindung zur Fibu herzustellen.
''' </Summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("16F882B9-74EF-4C7A-AF73-6BF00F0DAABA")>
<Description("Tabelle: def_extd. Einstellungen um eine Verbindung zur Fibu herzustellen.")>
Public Interface IFibuConnections
    ''' <summary>
    ''' Holt das FibuConnection-Objekt aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das FibuConnection-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As FibuConnection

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
    ''' Fügt die Auflistung ein neues FibuConnection hinzu.
    ''' </summary>
    ''' <param name="fibuConnection">Das FibuConnection-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal fibuConnection As FibuConnection)

    ''' <summary>
    ''' Löscht die FibuConnection aus der Auflistung
    ''' </summary>
    ''' <param name="fibuConnection">Das FibuConnection-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal fibuConnection As FibuConnection)

    ''' <summary>
    ''' Liefert aus der Auflistung ein Setting anhand des Primary Key.
    ''' </summary>
    ''' <param name="pkValue">Value of primary key field (clientNr + number).</param>
    ''' <returns>A setting object.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As FibuConnection

    ''' <summary>
    ''' Liefert aus der Auflistung ein Setting anhand des Unique Key.
    ''' </summary>
    ''' <param name="id">Value of unique key field.</param>
    ''' <returns>A setting object.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer) As FibuConnection

    ''' <summary>
    ''' Aktualisiert die Auflistung.
    ''' </summary>
    ''' <remarks></remarks>
    Sub Requery()

    ''' <summary>
    ''' Speichert alle Änderungen.
    ''' </summary>
    ''' <returns>True oder False.</returns>
    ''' <remarks></remarks>
    Function Save() As Boolean

    ''' <summary>
    ''' Liefert den Enumerator für die Collection.
    ''' </summary>
    ''' <returns>Enumerator.</returns>
    ''' <remarks></remarks>
    Function GetEnumerator() As IEnumerator

    ''' <summary>
    ''' Liefert aus der Auflistung ein FibuConnection nach dessen Key.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value> </value>
    ''' <returns>Fibo Connect object.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As FibuConnection

    ''' <summary>
    ''' Liefert aus der Auflistung ein FibuConnection nach dessen ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <value> </value>
    ''' <returns>Fibo Connect object.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As FibuConnection

End Interface
