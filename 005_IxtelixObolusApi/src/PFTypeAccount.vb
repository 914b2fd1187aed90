' Extends an account with its assignment to one performance type (PFType) and with the performance
' entries recorded for that pair. A PFTypeAccounts list builds these objects, calls SetPFType to
' load the entries and, while loading, sets the link through SetPFTAccount and SetIsPFTypeAssigned
' without raising any event. Changing the public IsPFTypeAssigned later goes through
' OnPropertyChanged, which adds the PFTAccount link to the PFType's link list or removes it from
' that list, and then clears the PFType's cached lists. SetPFType must run before IsPFTypeAssigned
' is changed, because the setter reads PFEntries and OnPropertyChanged uses PFType.
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("DD4FDA2E-384C-43BC-BA33-FA2251F2F9B7")>
<ClassInterface(ClassInterfaceType.None)>
<ComDefaultInterface(GetType(IPFTypeAccount))>
Public Class PFTypeAccount
    Inherits Account
    Implements IPFTypeAccount

#Region "Member"
    Private _pfTAccount As PFTAccount
    Private _pfType As PFType
    Private _isPFTypeAssigned As Boolean
    Private _entries As PFEntries
#End Region


#Region "New / Dispose"
    ''' <summary>
    ''' Builds the object on the given account's DataRow and leaves it unassigned, with no link and
    ''' no PFType.
    ''' </summary>
    Friend Sub New(account As Account, application As Application)
        MyBase.New(account.DataRow, application)

        _isPFTypeAssigned = False
    End Sub
    Friend Sub New(account As Account, application As Application, pfTAccount As PFTAccount)
        MyBase.New(account.DataRow, application)

        ' The link is checked here as well as in SetPFTAccount, so a missing link fails before
        ' _isPFTypeAssigned is set to True.
        If pfTAccount Is Nothing Then Throw New ArgumentException($"Objekt muss instanziert sein!", NameOf(pfTAccount))

        SetPFTAccount(pfTAccount)
        _isPFTypeAssigned = True
    End Sub

#End Region

#Region "Public Properties"
    Friend ReadOnly Property PFTAccount() As PFTAccount
        Get
            Return _pfTAccount
        End Get
    End Property

    Friend ReadOnly Property PFType() As PFType
        Get
            Return _pfType
        End Get
    End Property

    Public Property IsPFTypeAssigned As Boolean Implements IPFTypeAccount.IsPFTypeAssigned
        Get
            Return _isPFTypeAssigned
        End Get

        Set(ByVal value As Boolean)
            ' Returning when the value is unchanged keeps OnPropertyChanged from running a second
            ' time and adding or removing the link twice.
            If IsPFTypeAssigned = value Then Return

            ' An account that already has performance entries cannot be unassigned; the exception
            ' leaves both the flag and the link unchanged.
            If value = False AndAlso PFEntries.Count > 0 Then
                Throw New InvalidOperationException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 3, "Die Zuordnung zu diesem Konto kann nicht ") & " " & Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 4, "gelöscht werden, da bei diesem Konto ") & " " & Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 5, "Leistungsdaten erfasst wurden!"))
            End If

            _isPFTypeAssigned = value
            OnPropertyChanged(NameOf(IsPFTypeAssigned))
        End Set
    End Property

    Public ReadOnly Property PFEntries As PFEntries Implements IPFTypeAccount.PFEntries
        Get
            Return _entries
        End Get
    End Property


#End Region

#Region "Friend Properites"

    ''' <summary>
    ''' Sets the flag directly and skips OnPropertyChanged, so the PFType's link list is not
    ''' touched. Setting False also drops the link reference.
    ''' </summary>
    Friend WriteOnly Property SetIsPFTypeAssigned() As Boolean
        ' Only for move, insert and delete records.
        Set(ByVal value As Boolean)
            _isPFTypeAssigned = value
            If _isPFTypeAssigned = False Then
                _pfTAccount = Nothing
            End If
        End Set
    End Property

    Friend Sub SetPFType(pfType As PFType)
        If pfType Is Nothing Then
            Throw New ArgumentException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(18, 1, "Der Leistungstyp wurde nicht instanziert!"), NameOf(pfType))
        End If

        ' Das Pfenty wird nur erneut geladen, wenn sich das Objekt ändert.
        If Equals(_pfType, pfType) Then Return

        _pfType = pfType

        LoadEntries()
    End Sub

    Friend Sub SetPFTAccount(pfTAccount As PFTAccount)
        If pfTAccount Is Nothing Then
            Throw New ArgumentException(Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 2, "Die Zuordnung zum Leistungstyp wurde nicht ") & " " & Ixtelix.TextTranslation.GetLabelsMessages.GetLabel(17, 3, "instanziert!"), NameOf(pfTAccount))
        End If
        _pfTAccount = pfTAccount
    End Sub

    Private Sub LoadEntries()
        ' The old entry list is disposed before it is replaced, so loading for a new PFType
        ' releases the previous one.
        If _entries IsNot Nothing Then _entries.Dispose()

        If PFType Is Nothing Then
            _entries = Nothing
            Return
        End If

        ' Filter for key
        Dim accountKeyFilter = $"(PFTypeId = '{EscapeFilterValue(Me.PFType.Id.ToString())}' OR PFTypeId = '{EscapeFilterValue(Me.PFType.Key)}')"
        ' Add filter for id
        accountKeyFilter &= $" AND (AccountId = '{EscapeFilterValue(Me.Id)}' OR AccountId = '{EscapeFilterValue(Me.Key)}')"

        _entries = New PFEntries(Me.Manager, accountKeyFilter)

    End Sub

    Private Shared Function EscapeFilterValue(value As String) As String
        ' Doubles quotes so that a value cannot end its literal.
        Return If(value, "").Replace("'", "''")
    End Function

    Protected Overrides Sub OnPropertyChanged(propertyName As String)
        If propertyName = NameOf(IsPFTypeAssigned) Then
            ' EndEdit is called on the PFType before the link is built. If the PFType's links
            ' already contain this account, the newly built link is neither stored nor added.
            If Me.IsPFTypeAssigned = True Then
                ' Add pfTAccount.
                Me.PFType.EndEdit()
                Dim link As New PFTAccount(Manager, PFType, Me)
                If Me.PFType.PFTypeAccounts.Exists(Me) = False Then
                    SetPFTAccount(link)
                    Me.PFType.PFTypeAccounts.Add(link)
                End If
            Else
                ' PFTAccount exists?
                If Me.PFType.PFTypeAccounts.Exists(Me) Then
                    ' Remove item.
                    Me.PFType.PFTypeAccounts.Remove(Me.PFTAccount)
                End If
            End If
            ' Clear pftype lists to reload nodes group.
            Me.PFType.ClearLists()
        End If

        ' The base class is notified for every property, including IsPFTypeAssigned after the link
        ' work above.
        MyBase.OnPropertyChanged(propertyName)
    End Sub

#End Region

End Class
