Imports Ixtelix.LicReader
Imports Ixtelix.Obolus.PerfData.UI

''' <summary>
''' The performance-data module, the COM class PerfData (ProgId Obolus.PerfData).
''' </summary>
Module PerfDataCommands

    ''' <summary>The front end's start: login, client and year, the licence read; then a PerfData gets the Application.</summary>
    Private Function NewPerfData() As PerfData
        Dim app = ApiSession.Open()
        Console.WriteLine($"ReadLicense: {CType(app.ReadLicense(), ExecutionMode)}")
        Return New PerfData With {.Application = app}
    End Function

    ''' <summary>perfdata: prints whether the performance-data module is licensed (PerformanceDataActivated).</summary>
    Function Licensed(args As String()) As Integer
        Console.WriteLine($"PerformanceDataActivated: {NewPerfData().PerformanceDataActivated}")
        Return 0
    End Function

    ''' <summary>accountinfo [accountId|neu]: OpenAccountInformations, the accounts dialog on the given account.</summary>
    Function AccountInformations(args As String()) As Integer
        NewPerfData().OpenAccountInformations(If(args.Length > 0, args(0), Nothing), 0)
        Console.WriteLine("OpenAccountInformations returned")
        Return 0
    End Function

    ''' <summary>perfdataform: OpenPerfomanceData, the accounts dialog on its performance-data tab.</summary>
    Function PerformanceData(args As String()) As Integer
        NewPerfData().OpenPerfomanceData(0)
        Console.WriteLine("OpenPerfomanceData returned")
        Return 0
    End Function

    ''' <summary>pftypesform: OpenDataTypesList, the list of performance-data types.</summary>
    Function DataTypesList(args As String()) As Integer
        NewPerfData().OpenDataTypesList(0)
        Console.WriteLine("OpenDataTypesList returned")
        Return 0
    End Function

    ''' <summary>pftypeform id: OpenDataType, the performance-data type with that Id.</summary>
    Function DataType(args As String()) As Integer
        NewPerfData().OpenDataType(0, CInt(args(0)))
        Console.WriteLine("OpenDataType returned")
        Return 0
    End Function

End Module
