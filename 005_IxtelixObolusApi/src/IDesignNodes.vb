Imports System.ComponentModel
Imports System.Runtime.InteropServices
''' <summary>
''' Knoten-Auflistung / Tabelle: kos_grp
''' </summary>
''' <remarks></remarks>
<ComVisible(True)>
<Guid("CBAC4786-6A3B-4D17-951E-719D44133EDF")>
<Description("Tabelle: kos_grp")>
Public Interface IDesignNodes

    ''' <summary>
    ''' Holt das DesignNode-Objekt aus der Auflistung anhand des Index.
    ''' </summary>
    ''' <param name="index">Index (von 0 bis n -1).</param>
    ''' <value></value>
    ''' <returns>Das DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    Default ReadOnly Property Item(ByVal index As Integer) As DesignNode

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
    ''' Fügt der Auflistung einen neuen DesignNode hinzu.
    ''' </summary>
    ''' <param name="designNode">Das DesignNode-Objekt.</param>
    ''' <remarks></remarks>
    Sub Add(ByVal designNode As DesignNode)

    ''' <summary>
    ''' Löscht den DesignNode aus der Auflistung.
    ''' </summary>
    ''' <param name="designNode">Das DesignNode-Objekt.</param>
    ''' <remarks></remarks>
    Sub Remove(ByVal designNode As DesignNode)

    ''' <summary>
    ''' Liefert aus der Auflistung einen DesignNode anhand des Primary Key.
    ''' </summary>
    ''' <param name="pkValue">Value of the primary key field.</param>
    ''' <returns>DesignNode object.</returns>
    ''' <remarks></remarks>
    Function ItemByPk(ByVal pkValue As String) As DesignNode

    ''' <summary>
    ''' Liefert aus der Auflistung einen DesignNode anhand des Unique Key.
    ''' </summary>
    ''' <param name="id">Konto bzw. Gruppen-Nr.</param>
    ''' <param name="type">Typ des Knotens.</param>
    ''' <param name="designId">Designer-Nr.</param>
    ''' <returns>DesignNode object.</returns>
    ''' <remarks></remarks>
    Function ItemByUk(ByVal id As String, ByVal [type] As DesignNodeTypes, ByVal designId As Integer) As DesignNode

    ''' <summary>
    ''' Aktualisiert die gesamte Auflistung.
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
    Function GetEnumerator() As System.Collections.IEnumerator

    ''' <summary>
    ''' Liefert aus der Auflistung einen DesignNode nach dessen Key.
    ''' </summary>
    ''' <param name="key">Key.</param>
    ''' <value></value>
    ''' <returns>DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemByKey(ByVal key As String) As DesignNode

    ''' <summary>
    ''' Liefert aus der Auflistung einen DesignNode nach dessen ID.
    ''' </summary>
    ''' <param name="id">ID.</param>
    ''' <value></value>
    ''' <returns>DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    ReadOnly Property ItemById(ByVal id As String) As DesignNode

    ''' <summary>
    ''' Fügt der Auflistung einen neuen Knoten hinzu.
    ''' </summary>
    ''' <param name="newNode">Der neue Knoten.</param>
    ''' <remarks></remarks>
    Sub Add2(ByVal newNode As Object)

    ''' <summary>
    ''' Erstellt einen neuen DesignNode in der Auflistung.
    ''' </summary>
    ''' <returns>Das neue DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    Function AddNew() As DesignNode

    ''' <summary>
    ''' Aktualisiert die Auflistung.
    ''' </summary>
    ''' <remarks></remarks>
    Sub Refresh()

    ''' <summary>
    ''' Sucht einen DesignNode nach dessen Name.
    ''' </summary>
    ''' <param name="name">Name.</param>
    ''' <returns>DesignNode-Objekt.</returns>
    ''' <remarks></remarks>
    Function FindByName(ByVal name As String) As DesignNode

    ''' <summary>
    ''' Filtert die Auflistung nach Ausrichtung und Knotentyp.
    ''' </summary>
    ''' <param name="orientation">Ausrichtung.</param>
    ''' <param name="nodeType">Knotentyp.</param>
    ''' <returns>Gefilterte Auflistung.</returns>
    ''' <remarks></remarks>
    Function FilterByType(ByVal orientation As Orientation, ByVal nodeType As DesignNodeTypes) As DesignNodes

    ''' <summary>
    ''' Filtert die Auflistung nach den angegebenen IDs.
    ''' </summary>
    ''' <param name="ids">IDs.</param>
    ''' <returns>Gefilterte Auflistung.</returns>
    ''' <remarks></remarks>
    Function FilterById(ByVal ParamArray ids As String()) As DesignNodes

End Interface
