Imports Ixtelix.ThirdParty.FibuInterface
Imports Ixtelix.ThirdParty.PreInterface

''' <summary>
''' Turns a Fibu account into an OBOLUS cost type (Kostenart). Expense accounts become expense cost
''' types, revenue accounts revenue cost types.
''' </summary>
Public Class KontoDenormalizer
	Implements IConverter(Of NAccount, Api.Account)

	''' <summary>
	''' TransferCode 1 = taken over from the Fibu ("übernommen").
	''' </summary>
	Friend Const TRANSFER_CODE_UEBERNOMMEN As Integer = 1

	Public Function Convert(konto As NAccount) As Api.Account Implements IConverter(Of NAccount, Api.Account).Convert
		Dim account As New Api.Account()
		account.Id = konto.Id
		account.Name = konto.Name
		account.Description = konto.Beschreibung
		account.Type = Api.AccountTypes.CostType
		Select Case konto.Typ
			Case NAccountType.Aufwand
				account.SubType = Api.AccountSubTypes.ExpenseCostType
				account.Category = Api.AccountCategory.Costs
			Case NAccountType.Ertrag
				account.SubType = Api.AccountSubTypes.RevenueCostType
				account.Category = Api.AccountCategory.Earnings
		End Select
		account.IsActive = konto.IsActive
		account.Expense = konto.Aufwand
		account.Revenue = konto.Ertrag
		account.TransferCode = TRANSFER_CODE_UEBERNOMMEN
		account.SourceId = konto.Oid.ToString()
		Return account
	End Function

End Class
