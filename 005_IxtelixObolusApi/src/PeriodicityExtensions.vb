' Converts a periodicity and a period number counted from 1 into the matching Periods member. For
' each periodicity it checks the number against a fixed range and builds the member name: MonthNN
' with two digits, QuarterN, SemesterN, or Year. Enum.TryParse, ignoring case, then maps that name
' to a member. An out-of-range number throws ArgumentException, and a name with no matching member
' throws InvalidOperationException.
Imports System.Runtime.CompilerServices

''' <summary>
''' Add extention properties for periodicity here.
''' </summary>
''' <remarks></remarks>
Public Module PeriodicityExtensions

    ''' <summary>
    ''' Creates a period of a given number and period.
    ''' </summary>
    ''' <param name="periodicity"></param>
    ''' <param name="periodNumber">The period number from 1 up.</param>
    ''' <returns>The requested period.</returns>
    ''' <remarks></remarks>
    <Extension>
    Public Function GetPeriodByNumber(periodicity As Obolus.Api.Periodicity, periodNumber As Integer) As Obolus.Api.Periods
        ' Periodicity.None is rejected before the Select, so the Case Else branch only receives
        ' values with no named member, and those return Periods.None.
        If periodicity = Periodicity.None Then Throw New ArgumentException("Es wurde keine Periodizität angegeben.", NameOf(periodicity))

        Dim result = Obolus.Api.Periods.None

        Select Case periodicity
            Case Periodicity.Monthly
                ' Months allow 1 to 18. The format 00 pads the number, so 3 becomes Month03 and 12
                ' becomes Month12.
                If periodNumber < 1 OrElse periodNumber > 18 Then Throw New ArgumentException("Bei der Periodizität Monat muss die Perioden-Nr zwischen 1 und 18 liegen.", NameOf(periodNumber))
                Dim r As Periods
                If [Enum].TryParse("Month" & periodNumber.ToString("00"), True, r) = False Then
                    Throw New InvalidOperationException("Periodentyp konnte nicht gefunden werden.")
                End If
                result = r

            Case Periodicity.Quarterly
                If periodNumber < 1 OrElse periodNumber > 6 Then Throw New ArgumentException("Bei der Periodizität Quartal muss die Perioden-Nr zwischen 1 und 6 liegen.", NameOf(periodNumber))
                Dim r As Periods
                ' Quarter and semester names are not padded, so 2 becomes Quarter2.
                If [Enum].TryParse("Quarter" & periodNumber.ToString(), True, r) = False Then
                    Throw New InvalidOperationException("Periodentyp konnte nicht gefunden werden.")
                End If
                result = r

            Case Periodicity.Semester
                If periodNumber < 1 OrElse periodNumber > 3 Then Throw New ArgumentException("Bei der Periodizität Semester muss die Perioden-Nr zwischen 1 und 3 liegen.", NameOf(periodNumber))
                Dim r As Periods
                If [Enum].TryParse("Semester" & periodNumber.ToString(), True, r) = False Then
                    Throw New InvalidOperationException("Periodentyp konnte nicht gefunden werden.")
                End If
                result = r

            Case Periodicity.Year
                ' Year accepts only 1 and maps it directly to Periods.Year without parsing.
                If periodNumber < 1 OrElse periodNumber > 1 Then Throw New ArgumentException("Bei der Periodizität Jahr kann die Perioden-Nr nur 1 sein.", NameOf(periodNumber))
                result = Periods.Year

            Case Else
                ' None

        End Select

        Return result
    End Function

End Module
