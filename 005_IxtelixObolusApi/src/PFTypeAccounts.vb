' Holds the cost center and profit center accounts shown for one performance type (PFType), with
' each item typed as PFTypeAccount. Both constructors bind each item to the PFType with SetPFType,
' which loads its performance entries. The loading constructor also marks the accounts that
' already have a link in the PFType's link list. Add and Remove change this list and the PFType's
' link list together, and Save writes the accounts first and then the links.
Imports System.Runtime.InteropServices

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFTypeAccounts))>
<Guid("1B8FC7A1-00C2-426F-BA4E-DDE695F5AE17")>
Public Class PFTypeAccounts
    Inherits Accounts
    Implements IPFTypeAccounts

#Region "Member"
    Private _pfType As PFType
#End Region

#Region "New / Dispose"
    Friend Sub New(application As Application, list As IEnumerable(Of PFTypeAccount), pfType As PFType)
        ' The base constructor receives the list as given; the loop then binds each item to the
        ' PFType and loads its entries.
        Call MyBase.New(application, list)

        _pfType = pfType

        For Each item As PFTypeAccount In list
            item.SetPFType(pfType)
        Next

    End Sub

    Friend Sub New(application As Application, pfType As PFType)
        ' The base constructor loads the accounts whose Type column is kst or ktr; the DirectCast
        ' calls below require the base class to create PFTypeAccount items.
        Call MyBase.New(application, "Type = 'kst' Or Type = 'ktr'")

        If pfType Is Nothing Then Throw New ArgumentException($"Objekt muss instanziert sein!", NameOf(pfType))

        _pfType = pfType

        For Each account In Me
            ' A PFType that is still new has no stored links to look up, so its accounts stay
            ' unbound and unassigned.
            If pfType.IsNew = False Then
                DirectCast(account, PFTypeAccount).SetPFType(pfType)
                Dim pfTAccount = pfType.PFTypeAccounts.FindByAccountId(account.Id)
                If pfTAccount IsNot Nothing Then
                    ' SetIsPFTypeAssigned is used instead of the public property, so
                    ' OnPropertyChanged does not add a link that the list already holds.
                    DirectCast(account, PFTypeAccount).SetIsPFTypeAssigned = True
                    DirectCast(account, PFTypeAccount).SetPFTAccount(pfTAccount)
                End If
            End If
        Next
    End Sub
#End Region

#Region "Public Properties"

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As PFTypeAccount Implements IPFTypeAccounts.Item
        Get
            ' Each getter casts the base item to PFTypeAccount, so an item of another type fails
            ' the cast.
            Return CType(MyBase.Item(index), PFTypeAccount)
        End Get
    End Property

    Public Shadows ReadOnly Property ItemByKey(ByVal key As String) As PFTypeAccount Implements IPFTypeAccounts.ItemByKey
        Get
            Return CType(MyBase.ItemByKey(key), PFTypeAccount)
        End Get
    End Property

    Public Shadows ReadOnly Property ItemById(ByVal id As String) As PFTypeAccount Implements IPFTypeAccounts.ItemById
        Get
            Return CType(MyBase.ItemById(id), PFTypeAccount)
        End Get
    End Property

    Public Shadows ReadOnly Property Count() As Integer Implements IPFTypeAccounts.Count
        Get
            Return MyBase.Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Does not check for an account already in the list. The new item is bound through SetPFType,
    ''' and its link joins the PFType's links, which the PFType saves.
    ''' </summary>
    Public Sub Add(account As Account) Implements IPFTypeAccounts.Add

        If account Is Nothing Then
            Throw New ArgumentException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 1, "Das Konto wurde nicht instanziert!"), NameOf(account))
        End If

        Try
            ' The link is built first and passed to the new item, so the item starts out assigned.
            ' The link joins the PFType's links before the item joins this list, so if that step
            ' throws, the item is not added. The Catch block rethrows the exception unchanged.
            Dim link As New PFTAccount(Manager, _pfType, account)
            Dim pfTypeAccount As New PFTypeAccount(account, MyBase.Manager, link)
            pfTypeAccount.SetPFType(_pfType)
            _pfType.PFTypeAccounts.Add(link)

            MyBase.Items.Add(pfTypeAccount)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Remove(account As Account) Implements IPFTypeAccounts.Remove
        If account Is Nothing Then
            Throw New ArgumentException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(14, 1, "Das Konto wurde nicht instanziert!"), NameOf(account))
        End If

        Dim remItem As PFTypeAccount = Nothing
        ' Looks for the account among the PFType's Accounts, not in this list, comparing keys
        ' without regard to case. If no key matches, Remove does nothing.
        For Each item As PFTypeAccount In _pfType.Accounts
            If item.Key.ToUpperInvariant() = account.Key.ToUpperInvariant() Then
                remItem = item
                Exit For
            End If
        Next

        If remItem IsNot Nothing Then
            ' An account with performance entries cannot be removed; the exception leaves both
            ' lists unchanged.
            If remItem.PFEntries.Count > 0 Then
                Throw New InvalidOperationException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 3, "Die Zuordnung zu diesem Konto kann nicht ") & " " & Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 4, "gelöscht werden, da bei diesem Konto ") & " " & Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 5, "Leistungsdaten erfasst wurden!"))
            End If

            _pfType.PFTypeAccounts.Remove(remItem.PFTAccount)
            MyBase.Items.Remove(remItem)
        End If
    End Sub

    Public Sub Save() Implements IPFTypeAccounts.Save
        ' Saves the account rows first and then the PFType's links; both calls pass False.
        MyBase.Save(False)
        _pfType.PFTypeAccounts.Save(False)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Private, but COM clients reach it through IPFTypeAccounts.GetEnumerator; it returns the base
    ''' class enumerator.
    ''' </summary>
    Private Function GetPFTypeAccountEnumerator() As IEnumerator Implements IPFTypeAccounts.GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

#End Region

End Class
