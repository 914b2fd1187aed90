' Keeps rows that pair a PFTypeId with an AccountId as a table bound to an Application manager.
' One constructor loads only the rows of a single PFType, matching its numeric Id text or its Key.
' Add builds a new PFTAccount from a type and a PFTypeAccount. Each lookup scans the rows in order
' and returns the first match, comparing strings ignoring case, except ItemByUk, which compares
' them exactly.
Imports System.ComponentModel.DataAnnotations
Imports Ixtelix.Data
Imports Ixtelix.Obolus.Dal

<ComponentModel.DisplayName("PFTypeAccount")>
<ComponentModel.Description("Tabelle: PFTypeAccount. Leistungstyp - Konto zuordnung")>
<GridEditable(False)>
<EntityClassMetadata(TableName:="PFTypeAccount", DataTableName:="PFTAccounts", ConflictOption:=System.Data.ConflictOption.OverwriteChanges, FilteringOnServer:=False)>
Friend Class PFTAccounts
  Inherits Table(Of PFTAccount, Application)

  Private _pftype As PFType

  Friend Sub New(ByVal manager As Application)
    MyBase.New(manager)
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal noLoadData As Boolean)
    MyBase.New(manager, noLoadData)
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal filterExpression As String, ByVal sort As String)
    MyBase.New(manager, Nothing, filterExpression, sort)
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal filterExpression As String)
    MyBase.New(manager, Nothing, filterExpression, "")
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFTAccount)), ByVal sort As String, ByVal sourceList As PFTAccounts)
    MyBase.New(manager, getList, sort, sourceList)
  End Sub

  Friend Sub New(ByVal manager As Application, ByVal getList As Func(Of IEnumerable(Of PFTAccount)), ByVal sourceList As PFTAccounts)
    MyBase.New(manager, getList, "", sourceList)
  End Sub

  <ComponentModel.Browsable(False)>
  <ComponentModel.ReadOnly(True)>
  <Obsolete("Bitte verwenden Sie ab sofort das Property ""Manager""!" & vbCrLf &
            "Please use the ""Manager"" property from now on!")>
  Public Shadows ReadOnly Property Application As Application
    Get
      Return Manager
    End Get
  End Property

  Public Function ItemByPk(ByVal id As Integer) As PFTAccount
    Return If(Count > 0, Me.Where(Function(itm) Object.Equals(itm.Id, id)).FirstOrDefault(), Nothing)
  End Function
  Public Function ItemByUk(ByVal pFTypeId As String, ByVal accountId As String) As PFTAccount
    ' Matches type id and account id exactly, case-sensitive; an empty table returns Nothing
    ' without scanning.
    Return If(Count > 0, Me.Where(Function(itm) Object.Equals(itm.PFTypeId, pFTypeId) And Object.Equals(itm.AccountId, accountId)).FirstOrDefault(), Nothing)
  End Function

  Friend Sub New(ByVal app As Application, ByVal pfTypeItem As PFType)
    ' pfTypeItem must not be Nothing, since its Id and Key are read to build the filter. The
    ' filter accepts a PFTypeId stored either as the type's Id text or as its Key, the same two
    ' forms PFEntry.PFType resolves.
    MyBase.New(app, "(PFTypeId = '" & pfTypeItem.Id.ToString & "' OR PFTypeId = '" & pfTypeItem.Key & "')", "")
    _pftype = pfTypeItem
  End Sub

  ''' <summary>
  ''' Default property, so table(key) returns the first row whose Key matches ignoring case, or
  ''' Nothing.
  ''' </summary>
  Default Public Shadows ReadOnly Property ItemByKey(key As String) As PFTAccount
    Get
      Return FindByKey(key)
    End Get
  End Property

  Friend Overloads Sub Add(ByVal pfTypeItem As PFType, ByVal typeAccount As PFTypeAccount)
    Dim pfta As New PFTAccount(Manager, pfTypeItem, typeAccount)
    MyBase.Add(pfta)
  End Sub

  ''' <summary>
  ''' Only the account Id is compared, ignoring case. The type of the row is not checked, and rows
  ''' whose Account does not resolve are skipped.
  ''' </summary>
  Friend Function Exists(ByVal typeAccount As PFTypeAccount) As Boolean
    If typeAccount Is Nothing Then Return False
    For Each pfta In Me
      If pfta.Account IsNot Nothing AndAlso typeAccount.Id.Equals(pfta.Account.Id, StringComparison.OrdinalIgnoreCase) Then
        Return True
      End If
    Next
    Return False
  End Function

  Private Function FindByKey(ByVal key As String) As PFTAccount
    For Each obj As PFTAccount In Me
      ' A Nothing key matches no row, because Equals with Nothing returns False; rows with a null
      ' Key are skipped.
      If obj.Key IsNot Nothing AndAlso obj.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Then
        Return obj
      End If
    Next
    Return Nothing
  End Function

  Public Function FindByAccountKey(ByVal accountKey As String) As PFTAccount
    For Each obj As PFTAccount In Me
      ' Rows whose Account does not resolve are skipped; the account's Key is compared ignoring
      ' case.
      If obj.Account IsNot Nothing AndAlso String.Equals(obj.Account.Key, accountKey, StringComparison.OrdinalIgnoreCase) Then Return obj
    Next
    Return Nothing
  End Function

  Public Function FindByAccountId(ByVal accountId As String) As PFTAccount
    For Each obj As PFTAccount In Me
      ' Same as FindByAccountKey but compares the resolved account's Id instead of its Key.
      If obj.Account IsNot Nothing AndAlso String.Equals(obj.Account.Id, accountId, StringComparison.OrdinalIgnoreCase) Then Return obj
    Next
    Return Nothing
  End Function

End Class
