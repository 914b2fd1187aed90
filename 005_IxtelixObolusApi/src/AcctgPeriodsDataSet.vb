Imports Ixtelix.Data.Extensions

Partial Public Class AcctgPeriodsDataSet

End Class
