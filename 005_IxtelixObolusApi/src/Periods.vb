Imports System.ComponentModel


''' <summary>
''' Each member is one bit, so periods combine with Or and are tested with And. Month01 Or Month03
''' is 5.
''' </summary>
<Flags, System.Runtime.InteropServices.GuidAttribute("32AC76A8-AA78-402F-AA2B-99695699D8ED"), System.Runtime.InteropServices.ComVisible(True), [Description]("Verfügbare Perioden.")>
Public Enum Periods

    ''' <summary>
    ''' None is zero, so testing a value with And None always gives zero, and
    ''' Enum.HasFlag(Periods.None) returns True for every value; compare with None by equality
    ''' instead.
    ''' </summary>
    <[Description]("Keine")>
    None = 0

    ''' <summary>
    ''' Month01 through Month18 take bits 0 to 17, values 1 to 131072, each double the one before.
    ''' </summary>
    <[Description]("1. Monat der Priode Monatlich")>
    Month01 = 1

    <[Description]("2. Monat der Priode Monatlich")>
    Month02 = 2

    <[Description]("3. Monat der Priode Monatlich")>
    Month03 = 4

    <[Description]("4. Monat der Priode Monatlich")>
    Month04 = 8

    <[Description]("5. Monat der Priode Monatlich")>
    Month05 = 16

    <[Description]("6. Monat der Priode Monatlich")>
    Month06 = 32

    <[Description]("7. Monat der Priode Monatlich")>
    Month07 = 64

    <[Description]("8. Monat der Priode Monatlich")>
    Month08 = 128

    <[Description]("9. Monat der Priode Monatlich")>
    Month09 = 256

    <[Description]("10. Monat der Priode Monatlich")>
    Month10 = 512

    <[Description]("11. Monat der Priode Monatlich")>
    Month11 = 1024

    <[Description]("12. Monat der Priode Monatlich")>
    Month12 = 2048

    <[Description]("13. Monat der Priode Monatlich")>
    Month13 = 4096

    <[Description]("14. Monat der Priode Monatlich")>
    Month14 = 8192

    <[Description]("15. Monat der Priode Monatlich")>
    Month15 = 16384

    <[Description]("16. Monat der Priode Monatlich")>
    Month16 = 32768

    <[Description]("17. Monat der Priode Monatlich")>
    Month17 = 65536

    <[Description]("18. Monat der Priode Monatlich")>
    Month18 = 131072

    ''' <summary>
    ''' Quarter1 through Quarter6 take bits 18 to 23, so Month01 Or Quarter1 is 262145, and (value
    ''' And Quarter1) &lt;&gt; 0 picks out the quarter.
    ''' </summary>
    <[Description]("1. Quartal der Periode Ouartal")>
    Quarter1 = 262144

    <[Description]("2. Quartal der Periode Ouartal")>
    Quarter2 = 524288

    <[Description]("3. Quartal der Periode Ouartal")>
    Quarter3 = 1048576

    <[Description]("4. Quartal der Periode Ouartal")>
    Quarter4 = 2097152

    <[Description]("5. Quartal der Periode Ouartal")>
    Quarter5 = 4194304

    <[Description]("6. Quartal der Periode Ouartal")>
    Quarter6 = 8388608

    ''' <summary>
    ''' Semester1 through Semester3 take bits 24 to 26, values 16777216 to 67108864.
    ''' </summary>
    <[Description]("1. Semester der Periode Semester")>
    Semester1 = 16777216

    <[Description]("2. Semester der Periode Semester")>
    Semester2 = 33554432

    <[Description]("3. Semester der Periode Semester")>
    Semester3 = 67108864

    ''' <summary>
    ''' Year is bit 27, and all members combined give 268435455, which still fits the default
    ''' Integer underlying type and leaves bits 28 to 30 free before the sign bit.
    ''' </summary>
    <[Description]("Jahr")>
    Year = 134217728

End Enum
