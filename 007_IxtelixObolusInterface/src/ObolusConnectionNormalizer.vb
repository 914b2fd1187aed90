Imports Ixtelix.ThirdParty.FibuInterface

''' <summary>
''' Converts between an OBOLUS Fibu connection and the Fibu's connection. The Fibu client is held in
''' ExternalClientNumber, the fiscal year in DateFrom/DateTo and its start month in ExternalBusinessYearNr.
''' </summary>
Public Class ObolusConnectionNormalizer

	Private Shared ReadOnly NoDate As New Date(1900, 1, 1)

	Private ReadOnly _nConnection As NConnection
	Private ReadOnly _connHolder As Api.FibuConnection

	''' <summary>
	''' The Fibu form of an OBOLUS connection.
	''' </summary>
	Public Sub New(con As Api.FibuConnection)
		_connHolder = con
		_nConnection = New NConnection With {
			.Url = con.WebserviceUrl,
			.Benutzer = con.Username,
			.Passwort = con.Password,
			.MandantNr = con.ExternalClientNumber,
			.GjBeginn = If(con.DateFrom = NoDate, Date.MinValue, con.DateFrom),
			.GjEnde = If(con.DateTo = NoDate, Date.MinValue, con.DateTo)
		}
	End Sub

	''' <summary>
	''' A new OBOLUS connection filled from the Fibu's connection.
	''' </summary>
	Public Sub New(nConn As NConnection)
		Me.New(nConn, New Api.FibuConnection())
	End Sub

	''' <summary>
	''' Fills the given OBOLUS connection in place from the Fibu's connection.
	''' </summary>
	Public Sub New(nConn As NConnection, con As Api.FibuConnection)
		_nConnection = nConn
		_connHolder = con

		With con
			.WebserviceUrl = nConn.Url
			.Username = nConn.Benutzer
			.Password = nConn.Passwort
			.ExternalClientNumber = nConn.MandantNr
			If nConn.GjBeginn > Date.MinValue Then
				.DateFrom = nConn.GjBeginn
				.DateTo = nConn.GjEnde
				.ExternalBusinessYearNr = nConn.GjBeginn.Month
				' Shown as "Mandant" in the connection manager.
				.ConnectionInfo = String.Format("{0} {1} ({2:dd.MM.yyyy} - {3:dd.MM.yyyy})", nConn.MandantNr, nConn.MandantName, nConn.GjBeginn, nConn.GjEnde)
			End If
		End With
	End Sub

	Public ReadOnly Property NConnection As NConnection
		Get
			Return _nConnection
		End Get
	End Property

	Public ReadOnly Property ConnHolder As Api.FibuConnection
		Get
			Return _connHolder
		End Get
	End Property

End Class
