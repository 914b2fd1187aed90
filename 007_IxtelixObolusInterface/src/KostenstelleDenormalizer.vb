Imports Ixtelix.ThirdParty.FibuInterface
Imports Ixtelix.ThirdParty.PreInterface

''' <summary>
''' Turns a Fibu cost centre into an OBOLUS cost centre (Vor-, Haupt- or Hilfskostenstelle) or cost
''' unit (Kostenträger).
''' </summary>
Public Class KostenstelleDenormalizer
	Implements IConverter(Of NAccount, Api.Account)

	Public Function Convert(kostenstelle As NAccount) As Api.Account Implements IConverter(Of NAccount, Api.Account).Convert
		Dim account As New Api.Account()
		account.Id = kostenstelle.Id
		account.Name = kostenstelle.Name
		account.Description = kostenstelle.Beschreibung
		' A cost unit (Kostenträger) becomes a ProfitCenter, and this branch sets no SubType.
		' Every type not named here, such as Aufwand, falls to Case Else and becomes a primary
		' cost centre.
		Select Case kostenstelle.Typ
			Case NAccountType.Kostentraeger
				account.Type = Api.AccountTypes.ProfitCenter
			Case NAccountType.Vorkostenstelle
				account.Type = Api.AccountTypes.CostCenter
				account.SubType = Api.AccountSubTypes.PreliminaryCostCenter
			Case NAccountType.Hilfskostenstelle
				account.Type = Api.AccountTypes.CostCenter
				account.SubType = Api.AccountSubTypes.ServiceCostCenter
			Case Else
				account.Type = Api.AccountTypes.CostCenter
				account.SubType = Api.AccountSubTypes.PrimaryCostCenter
		End Select
		account.IsActive = kostenstelle.IsActive
		account.Expense = kostenstelle.Aufwand
		account.Revenue = kostenstelle.Ertrag
		' This reuses KontoDenormalizer's constant, so cost centres and cost types carry the same
		' "taken over" transfer code.
		account.TransferCode = KontoDenormalizer.TRANSFER_CODE_UEBERNOMMEN
		' SourceId holds the Fibu's Oid as text, while Id above takes the Fibu's Id.
		account.SourceId = kostenstelle.Oid.ToString()
		Return account
	End Function

End Class
