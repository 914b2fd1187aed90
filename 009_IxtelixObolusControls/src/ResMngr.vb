Option Strict On
Option Explicit On
Option Infer Off

Imports Ixtelix.Core
Imports System
Imports System.Globalization
Imports System.Reflection
Imports System.Resources

''' <summary>
''' Wraps acess to the Resource 
''' Manager for easier use.
''' </summary>
''' <remarks>I abbreviated to ResMngr to meet an StyleCop Rule, and I find it
'''    make the code easier to read in any case.</remarks>
Friend Module ResMngr

    ''' <summary>
    ''' Resource names resolve against the GlobalStrings base name in this assembly; renaming or
    ''' moving that resource file breaks every lookup here.
    ''' </summary>
    Private s_resMgr As New ResourceManager("Ixtelix.Obolus.Controls.GlobalStrings", GetType(ResMngr).Assembly)

    Public ReadOnly Property Manager() As ResourceManager
        Get
            Return s_resMgr
        End Get
    End Property

    Public Function [Get](ByVal resourceName As String) As String
        ' Text is looked up in the UI culture, while Format below applies CurrentCulture, so
        ' language and number or date layout can differ.
        Return s_resMgr.GetString(resourceName, CultureInfo.CurrentUICulture)
    End Function

    Public Function GetInt(ByVal resourceName As String) As Integer
        Return CType(s_resMgr.GetObject(resourceName, CultureInfo.CurrentUICulture), Integer)
    End Function

    Public Function GetBool(ByVal resourceName As String) As Boolean
        Return CType(s_resMgr.GetObject(resourceName, CultureInfo.CurrentUICulture), Boolean)
    End Function

    Public Function Format(ByVal resourceName As String, ByVal ParamArray args() As Object) As String
        Dim resourceFormat As String = [Get](resourceName)
        ' With no arguments the text is returned as stored, so braces in it are not treated
        ' as placeholders.
        If args Is Nothing OrElse args.Length = 0 Then
            Return resourceFormat
        Else
            For i As Integer = 0 To args.Length - 1
                ' DateTime arguments are clamped to the current calendar's supported range because
                ' formatting a date outside it throws; the clamped value is written back into the
                ' caller's array.
                If TypeOf args(i) Is DateTime Then
                    Dim date1 As DateTime = CDate(args(i))
                    Dim calendar1 As Calendar = DateTimeFormatInfo.CurrentInfo.Calendar
                    If date1 > calendar1.MaxSupportedDateTime Then
                        args(i) = calendar1.MaxSupportedDateTime
                    ElseIf date1 < calendar1.MinSupportedDateTime Then
                        args(i) = calendar1.MinSupportedDateTime
                    End If
                End If
            Next
            Return String.Format(CultureInfo.CurrentCulture, resourceFormat, args)
        End If
    End Function

End Module
