' Turns the Periodicity and Periods enum values into display text, looking each one up through
' GetLabelsMessages.GetLabel with a group number, an entry number and a German text. Both methods
' are shared and keep no state, so callers use them without an instance. Group 19 is used by both
' methods: Periodicity takes its entries 1, 2, 4, 6 and 8, while Periods takes entries 3, 5 and 7
' for the year, semester and quarter words. A value that matches no case returns the literal
' "Error" without any lookup.
Imports Ixtelix.TextTranslation

''' <summary>
''' Static Convert des Enumchen in ein String Objekt Text aus der
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class EnumTranslation

#Region "Methods"

    ''' <summary>
    ''' Maps a periodicity to its label; the entry numbers skip 3, 5 and 7 of group 19, which
    ''' GetPeriodsLabel uses for the year, semester and quarter words.
    ''' </summary>
    Public Shared Function GetPeriodicityLabel(periodicity As Periodicity) As String

        Select Case periodicity
            Case Periodicity.None
                Return GetLabelsMessages.GetLabel(19, 1, "Keine")
            Case Periodicity.Year
                Return GetLabelsMessages.GetLabel(19, 2, "Jährlich")
            Case Periodicity.Semester
                Return GetLabelsMessages.GetLabel(19, 4, "Halbjährlich")
            Case Periodicity.Quarterly
                Return GetLabelsMessages.GetLabel(19, 6, "Vierteljährlich")
            Case Periodicity.Monthly
                Return GetLabelsMessages.GetLabel(19, 8, "Monatlich")
            Case Else
                Return "Error"
        End Select
    End Function
    ''' <summary>
    ''' Month01 to Month12 read entries 1 to 12 of group 21, one entry per month number.
    ''' </summary>
    Public Shared Function GetPeriodsLabel(periods As Periods) As String

        Select Case periods
            Case Periods.Month01
                Return GetLabelsMessages.GetLabel(21, 1, "Jan")
            Case Periods.Month02
                Return GetLabelsMessages.GetLabel(21, 2, "Feb")
            Case Periods.Month03
                Return GetLabelsMessages.GetLabel(21, 3, "Mar")
            Case Periods.Month04
                Return GetLabelsMessages.GetLabel(21, 4, "Apr")
            Case Periods.Month05
                Return GetLabelsMessages.GetLabel(21, 5, "Mai")
            Case Periods.Month06
                Return GetLabelsMessages.GetLabel(21, 6, "Jun")
            Case Periods.Month07
                Return GetLabelsMessages.GetLabel(21, 7, "Jul")
            Case Periods.Month08
                Return GetLabelsMessages.GetLabel(21, 8, "Aug")
            Case Periods.Month09
                Return GetLabelsMessages.GetLabel(21, 9, "Sep")
            Case Periods.Month10
                Return GetLabelsMessages.GetLabel(21, 10, "Okt")
            Case Periods.Month11
                Return GetLabelsMessages.GetLabel(21, 11, "Nov")
            Case Periods.Month12
                Return GetLabelsMessages.GetLabel(21, 12, "Dez")
            ' Month13 to Month18 wrap onto the labels of Month01 to Month06, so Month14 asks for
            ' entry 2 and shows the same text as Month02; the two cannot be told apart by their
            ' label alone.
            Case Periods.Month13
                Return GetLabelsMessages.GetLabel(21, 1, "Jan")
            Case Periods.Month14
                Return GetLabelsMessages.GetLabel(21, 2, "Feb")
            Case Periods.Month15
                Return GetLabelsMessages.GetLabel(21, 3, "Mar")
            Case Periods.Month16
                Return GetLabelsMessages.GetLabel(21, 4, "Apr")
            Case Periods.Month17
                Return GetLabelsMessages.GetLabel(21, 5, "Mai")
            Case Periods.Month18
                Return GetLabelsMessages.GetLabel(21, 6, "Jun")

            ' Quarters and semesters each share one looked-up word and build the ordinal in code,
            ' so Quarter3 yields "3. " followed by the text of entry 7; the "N. " prefix itself is
            ' not looked up.
            Case Periods.Quarter1
                Return "1. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")
            Case Periods.Quarter2
                Return "2. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")
            Case Periods.Quarter3
                Return "3. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")
            Case Periods.Quarter4
                Return "4. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")
            Case Periods.Quarter5
                Return "5. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")
            Case Periods.Quarter6
                Return "6. " & GetLabelsMessages.GetLabel(19, 7, "Quartal")

            Case Periods.Semester1
                Return "1. " & GetLabelsMessages.GetLabel(19, 5, "Semester")
            Case Periods.Semester2
                Return "2. " & GetLabelsMessages.GetLabel(19, 5, "Semester")
            Case Periods.Semester3
                Return "3. " & GetLabelsMessages.GetLabel(19, 5, "Semester")

            Case Periods.Year
                Return GetLabelsMessages.GetLabel(19, 3, "Jahr")
            Case Else
                Return "Error"
        End Select
    End Function

#End Region

End Class
