' Extension methods that take apart and classify Periods values. ToArray splits a combined value
' into its single members by using the enum's text form. GetPeriodicity classes a value by numeric
' range, so it relies on all months ranking below all quarters, quarters below semesters, and
' semesters below Year. GetPeriodNumber and CheckPeriods build on these two methods and read the
' number or prefix from member names. GetPeriodFromMonth is the inverse for months and returns
' None instead of throwing.
Imports System.Runtime.CompilerServices

''' <summary>
''' Add extention properties for periods here.
''' </summary>
''' <remarks></remarks>
Public Module PeriodsExtensions

    <Extension>
    Public Function ToArray(period As Obolus.Api.Periods) As Obolus.Api.Periods()
        ' Returns a list all periods that are affected.

        If period = Periods.None Then Return {}

        ' For a combined value, ToString joins the member names with a comma and a space, so
        ' Month01, Month03 becomes Month01 and Month03 after spaces are removed and the text is
        ' split.
        Dim s = period.ToString().Replace(" ", "").Split(",")
        Dim result As Periods() = {}
        Dim p As Periods
        For Each item In s
            If [Enum].TryParse(item, True, p) = False Then
                Throw New InvalidOperationException($"Parsen von ""{item}"" in den Typ ""{GetType(Periods).Name}"" fehlgeschlagen.")
            End If
            ' The array grows by one slot for each parsed name and keeps the order of ToString.
            ReDim Preserve result(result.Length)
            result(result.Length - 1) = p
        Next
        Return result
    End Function

    <Extension>
    Public Function GetPeriodicity(period As Obolus.Api.Periods) As Obolus.Api.Periodicity
        ' Returns the periodicity of the period.
        ' Combined periods are assigned by their value range.

        If period = Periods.None Then Return Periodicity.None

        Select Case period

            ' The Case branches are checked in order, so the first upper bound that the value does
            ' not exceed picks the periodicity.
            Case Is <= Periods.Month18
                Return Periodicity.Monthly

            Case Is <= Periods.Quarter6
                Return Periodicity.Quarterly

            Case Is <= Periods.Semester3
                Return Periodicity.Semester

            Case Is <= Periods.Year
                Return Periodicity.Year

            Case Else
                Return Periodicity.None
        End Select

    End Function

    <Extension>
    Public Function GetPeriodNumber(period As Obolus.Api.Periods) As Integer
        ' Returns the period number for the periodicity.

        ' Perion muss ein Element haben.
        If period.ToArray.Length > 1 Then Throw New ArgumentException("Mehr als eine Periode ist nicht elaubt.", NameOf(period))
        If period = Periods.None Then Return 0

        Select Case period
            Case Is <= Periods.Month18
                ' Strips the name prefix: Month07 with Substring(5) gives 7, Quarter3 with
                ' Substring(7) gives 3, and Semester2 with Substring(8) gives 2.
                Return CInt(period.ToString.Substring(5))

            Case Is <= Periods.Quarter6
                Return CInt(period.ToString.Substring(7))

            Case Is <= Periods.Semester3
                Return CInt(period.ToString.Substring(8))

            Case Is <= Periods.Year
                ' The year has only one period.
                Return 1

            Case Else
                Return 0
        End Select

    End Function


    <Extension>
    Public Function CheckPeriods(period As Obolus.Api.Periods) As Boolean
        ' Checks if periods are allowed for enumeration Periods.

        If period = Periods.None Then Throw New ArgumentException("Es wurden keine Perioden zum prüfen angegeben.", NameOf(period))

        Dim result As Boolean
        Dim group As String = ""
        Dim refItem As String = ""

        ' The prefix length comes from the periodicity of the whole value. If the value lies above
        ' Year, group stays empty, refItem stays empty, every item takes Continue For, and True is
        ' returned.
        Select Case period.GetPeriodicity()
            Case Periodicity.Monthly
                group = "Month"
            Case Periodicity.Quarterly
                group = "Quarter"
            Case Periodicity.Semester
                group = "Semester"
            Case Periodicity.Year
                group = "Year"
        End Select
        For Each item In period.ToArray()
            If refItem = "" Then
                refItem = Left(item.ToString(), Len(group))
                Continue For
            End If

            ' Each item must start with the same prefix as the first item, ignoring case. For
            ' Month01 combined with Quarter1 classed as Quarterly, the seven-character prefixes
            ' Month01 and Quarter differ, so the result is False.
            result = refItem.ToUpperInvariant = Left(item.ToString(), Len(group)).ToUpperInvariant
            If result = False Then Return result

        Next

        Return True
    End Function

    <Extension>
    Public Function GetPeriodFromMonth(month As Integer) As Obolus.Api.Periods
        ' Returns the desired period.
        Dim r As Periods
        ' This parse is case-sensitive. A month with no matching member, such as -1, which formats
        ' as Month-01, returns None.
        If [Enum].TryParse("Month" & month.ToString("00"), r) = True Then
            Return r
        End If
        Return Periods.None
    End Function


End Module
