Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Design_Views / Tabelle: kos_gra
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("2E8E51A1-76F1-4A3C-A98B-9D6AFB88E9AA")>
<Description("Tabelle: kos_gra")>
Public Interface IDesignViews

    ''' <summary>
    ''' Holt die DesignView-Objekts aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das DesignView-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As DesignView

    ''' <summary>
    ''' Ermittelt die Anzahl DesignView-Objekte in der Auflistung.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Anzahl DesignView-Objekte.</returns>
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
    ''' Fügt neues DesignView-Datensatz in die Auflistung ein.
    ''' </summary>
    ''' <param name="designView">Das DesignView-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal designView As DesignView)

    ''' <summary>
    ''' Löscht ein DesignView-Datensatz aus der Auflistung
    ''' </summary>
    ''' <param name="designView">Das DesignView-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal designView As DesignView)

    ''' <summary>
    ''' Liefert aus der List ein designView anhand des Primary Key.
    ''' Primary Key--> Schluessel.
    ''' </summary>
    ''' <param name="pkValue">Value of the primary key field.</param>
    ''' <returns>DesignView Objekt.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As Integer) As DesignView

    ''' <summary>
    ''' Liefert aus der List ein designView anhand des Unique Key.
    ''' Unique Key--> Eindeutigen Schlüssel.
    ''' </summary>
    ''' <param name="id">Value of the unique key field.</param>
    ''' <param name="designId">Value of the unique key field.</param>
    ''' <returns>DesignView Objekt.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As Integer, ByVal designId As Integer) As DesignView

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
    ''' Liefert aus der Auflistung ein Designview nach dessen Key.
    ''' Key--> Schluessel.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value></value>
    ''' <returns>Designview object.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As DesignView

    ''' <summary>
    ''' Liefert aus der Auflistung ein Designview nach dessen Id.
    ''' Id--> Identität.
    ''' </summary>
    ''' <param name="id">Id.</param>
    ''' <value></value>
    ''' <returns>DesignView object.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As Integer) As DesignView

    ''' <summary>
    ''' Liefert aus der Auflistung ein DesignView nach dessen Name.
    ''' Name--> Bezeichung.
    ''' </summary>
    ''' <param name="name">Name.</param>
    ''' <returns>Designview object.</returns>
    ''' <remarks></remarks>
    Function FindByName(ByVal name As String) As DesignView

End Interface
