Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

''' <summary>
''' Auflistung von Designs
''' </summary>
<ComVisible(True), Guid("1BD9C936-2BC3-4A1A-AB28-45084ADB60C4"), ClassInterface(ClassInterfaceType.None), ComDefaultInterface(GetType(IDesigns))> _
<DisplayName("Design(Gruppe)"), Description("Tabelle: kos_grt")> _
<GridEditable(False)> <EntityClassMetadata(TableName:="kos_grt", DataTableName:="Designs", ConflictOption:=ConflictOption.OverwriteChanges, FilteringOnServer:=False)> _
Public Class Designs

    Inherits Table(Of Design, Application)

    Implements IDesigns

#Region " Constructors "

    Friend Sub New(manager As Application)

        MyBase.New(manager)

    End Sub

    Friend Sub New(manager As Application, noLoadData As Boolean)

        MyBase.New(manager, noLoadData)

    End Sub

    Friend Sub New(manager As Application, filterExpression As String, sort As String)

        ' The omitted second argument takes the base constructor's default.
        MyBase.New(manager, , filterExpression, sort)

    End Sub

    Friend Sub New(manager As Application, filterExpression As String)

        MyBase.New(manager, , filterExpression)

    End Sub

    Friend Sub New(manager As Application, getList As System.Func(Of IEnumerable(Of Design)),
                   sort As String, sourceList As Designs)

        MyBase.New(manager, getList, sort, sourceList)

    End Sub

    Friend Sub New(manager As Application, getList As System.Func(Of IEnumerable(Of Design)),
                   sourceList As Designs)

        ' An empty sort string is passed for callers that give no sort order.
        MyBase.New(manager, getList, "", sourceList)

    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The False argument makes use of this property a compiler warning, not an error. It
    ''' returns the same object as Manager.
    ''' </summary>
    <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbNewLine &
              "Please use the ""Manager"" property from now on!", False),
     Browsable(False), [ReadOnly](True)>
    Public ReadOnly Property Application As Application Implements IDesigns.Application

        Get

            Return Me.Manager

        End Get

    End Property

    ''' <summary>
    ''' Gibt ein Design anhand des Index zurück
    ''' </summary>
    ''' <param name="index">Index des zurückzugebenden Designs</param>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.Item">IDesigns.Item</see>
    ''' </remarks>
    Private ReadOnly Property IDesigns_Item _
        (index As Integer) As Design Implements IDesigns.Item

        Get

            Return MyBase.Item(index)

        End Get

    End Property

    ''' <summary>
    ''' Gibt die Anzahl der Designs zurück
    ''' </summary>
    ''' <remarks>
    ''' Implementiert:
    ''' <see cref="IDesigns.Count">IDesigns.Count</see></remarks>
    Private ReadOnly Property IDesigns_Count() As Integer Implements IDesigns.Count

        Get

            Return MyBase.Count

        End Get

    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Fügt ein Design der Liste hinzu
    ''' </summary>
    ''' <param name="design">Zuzufügendes Design</param>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.Add">IDesigns.Add</see>
    ''' </remarks>
    Private Sub IDesigns_Add(design As Design) Implements IDesigns.Add

        ' COM clients calling IDesigns.Add come here and go through the public Add overload,
        ' so they get its Nothing check and base tree building.
        Me.Add(design)

    End Sub

    ''' <summary>
    ''' Entfernt ein Design aus der Liste
    ''' </summary>
    ''' <param name="design">Zu entfernendes Design</param>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.Remove">IDesigns.Remove</see>
    ''' </remarks>
    Private Sub IDesigns_Remove(design As Design) Implements IDesigns.Remove

        MyBase.Remove(design)

    End Sub

    ''' <summary>
    ''' Liest ein Design nach seinem Primärschlüssel
    ''' </summary>
    ''' <param name="id">Primärschlüssel des zu lesenden Designs</param>
    ''' <returns>Design bei Erfolg; sonst Nothing</returns>
    Public Function ItemByPk(id As Integer) As Design Implements IDesigns.ItemByPk

        ' An empty list returns Nothing without enumerating. Unlike FindById, any id value is
        ' compared, including zero or negative ones. On duplicate ids the first in list order
        ' wins.
        Return If(MyBase.Count <= 0, Nothing, Me.Where(Function(itm) Equals(itm.Id, id)).FirstOrDefault)

    End Function

    ''' <summary>
    ''' Liest ein Design nach seinem Unique Key
    ''' </summary>
    ''' <param name="id">Interne ID des zu lesenden Designs</param>
    ''' <returns>Design bei Erfolg; sonst Nothing</returns>
    Public Function ItemByUk(id As Integer) As Design Implements IDesigns.ItemByUk
        ' Compares Id exactly as ItemByPk does; the first match in list order is returned.
        Return If(MyBase.Count <= 0, Nothing, Me.Where(Function(itm) Equals(itm.Id, id)).FirstOrDefault)

    End Function

    ''' <summary>
    ''' Liest die Daten der Liste neu
    ''' </summary>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.Requery">IDesigns.Requery</see>
    ''' </remarks>
    Private Sub IDesigns_Requery() Implements IDesigns.Requery

        MyBase.Requery()

    End Sub

    ''' <summary>
    ''' Speichert geänderte und neue Designs in der Datenbank
    ''' </summary>
    ''' <returns>Ergebnis des Speicherns</returns>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.Save">IDesigns.Save</see>
    ''' </remarks>
    Private Function IDesigns_Save() As Boolean Implements IDesigns.Save

        Return MyBase.Save(False)

    End Function

    ''' <summary>
    ''' Gibt einen Enumerator über die Designs zurück
    ''' </summary>
    ''' <returns>Enumerator über die Designs</returns>
    ''' <remarks>
    ''' Implementiert: <see cref="IDesigns.GetEnumerator">IDesigns.GetEnumerator</see>
    ''' </remarks>
    Private Function IDesigns_GetEnumerator() As IEnumerator Implements IDesigns.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    Public ReadOnly Property ItemByKey(key As String) As Design Implements IDesigns.ItemByKey

        Get

            Return Me.FindByKey(key)

        End Get

    End Property

    Public ReadOnly Property ItemById(id As Integer) As Design Implements IDesigns.ItemById

        Get

            Return Me.FindById(id)

        End Get

    End Property

    ''' <summary>
    ''' Fügt ein Design der Liste hinzu
    ''' </summary>
    ''' <param name="design">Zuzufügendes Design</param>
    Public Overloads Sub Add(design As Design)

        ' Checked before MyBase.Add so that a Nothing design never enters the list.
        If design Is Nothing Then
            Throw New ArgumentNullException(NameOf(design))
        End If

        MyBase.Add(design)

        ' The design is already in the list when CreateBaseTree runs, so if that call throws,
        ' the design stays in the list. A design that already has nodes keeps them untouched.
        If design.Nodes.Count <= 0 Then design.CreateBaseTree()

    End Sub

    ''' <summary>
    ''' Fügt ein Design der Liste hinzu
    ''' </summary>
    ''' <param name="design">Zuzufügendes Design</param>
    ''' <param name="allocationsCount">Anzahl der Auftragsarten in der Kostenstelle</param>
    Public Overloads Sub AddWithContrCount(design As Design, allocationsCount As Integer) Implements IDesigns.AddWithContrCount

        If design Is Nothing Then
            Throw New ArgumentNullException(NameOf(design))
        End If

        MyBase.Add(design)

        ' Same order as Add: the design is in the list before its tree is built.
        ' allocationsCount is handed to CreateBaseTree unchecked and is used only when the
        ' design has no nodes.
        If design.Nodes.Count <= 0 Then design.CreateBaseTree(allocationsCount)

    End Sub

    ''' <summary>
    ''' Liefert ein Design aus der Auflistung anhand des Namens
    ''' </summary>
    ''' <param name="name">Name des zu suchenden Designs</param>
    ''' <returns>Gefundenes Design; sonst Nothing</returns>
    Public Function FindByName(name As String) As Design Implements IDesigns.FindByName

        ' Nothing, empty or whitespace-only names return Nothing without scanning.
        If String.IsNullOrWhiteSpace(name) Then Return Nothing

        For Each design As Design In Me

            ' Designs whose Name is Nothing are skipped. The comparison is ordinal and ignores
            ' case, so "Kosten" matches "KOSTEN". The first match in list order is returned.
            If design.Name IsNot Nothing AndAlso design.Name.Equals(name, StringComparison.OrdinalIgnoreCase) Then
                Return design
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Liefert ein Design aus der Auflistung anhand der ID
    ''' </summary>
    ''' <param name="id">ID des zu suchenden Designs</param>
    ''' <returns>Gefundenes Design; sonst Nothing</returns>
    Public Function FindById(id As Integer) As Design Implements IDesigns.FindById

        ' Zero and negative ids return Nothing without scanning, so ItemById(0) is always
        ' Nothing even if a listed design has Id 0.
        If id <= 0 Then Return Nothing

        For Each design As Design In Me

            If design.Id = id Then
                Return design
            End If

        Next

        Return Nothing

    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Liefert ein Design aus der Auflistung anhand des Schlüssels
    ''' </summary>
    ''' <param name="key">Schlüssel des zu suchenden Designs</param>
    ''' <returns>Gefundenes Design; sonst Nothing</returns>
    Private Function FindByKey(key As String) As Design

        ' Nothing, empty or whitespace-only keys return Nothing without scanning. Otherwise
        ' the same ordinal, case-insensitive first-match rule as FindByName applies.
        If String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each design As Design In Me

            If design.Key IsNot Nothing AndAlso design.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
                Return design
            End If

        Next

        Return Nothing

    End Function

    Private Function Find(design As Design) As Design

        If design Is Nothing Then Return Nothing

        For Each listDesign As Design In Me

            ' Matches by reference, not by Id, so another instance with the same Id is not
            ' found.
            If design Is listDesign Then Return listDesign

        Next

        Return Nothing

    End Function

#End Region

End Class
