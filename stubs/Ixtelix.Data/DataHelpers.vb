' Stand-in for the maker's Ixtelix.Data helpers: statement kinds, SQL literals, column flags and value conversion.
Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace Ixtelix.Data

    ''' <summary>
    ''' Kind of statement BaseDataSet.GetSqlStatment builds for a table.
    ''' </summary>
    Public Enum SqlStringTypes
        [Select] = 0
        Delete = 1
    End Enum

    Public Module DataExtensions

        ''' <summary>
        ''' True when the data set must not stamp branch, client or year into this column, because
        ''' the column is filled from a list's own arguments.
        ''' </summary>
        <Extension()>
        Public Function IgnoreAutoFill(column As DataColumn) As Boolean
            Return column IsNot Nothing AndAlso True.Equals(column.ExtendedProperties("IgnoreAutoFill"))
        End Function

        ''' <summary>
        ''' Writes a table or column name in brackets: "kos_grp" gives "[kos_grp]".
        ''' </summary>
        <Extension()>
        Public Function AddBrackets(name As String) As String
            If name Is Nothing Then Return Nothing
            If name.StartsWith("[") AndAlso name.EndsWith("]") Then Return name
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

    End Module

    ''' <summary>
    ''' Literals for SQL text that the callers write themselves.
    ''' </summary>
    Public NotInheritable Class SqlSringHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The value as an SQL literal of the given type: text quoted with doubled quotes, numbers
        ''' in the invariant culture, dates as 'yyyy-MM-dd HH:mm:ss', booleans as 1 or 0, NULL for
        ''' no value.
        ''' </summary>
        Public Shared Function SqlGetValueString(value As Object, type As Type) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return "NULL"
            Dim converted As Object = ValueConverter.ChangeType(value, type)
            Select Case Type.GetTypeCode(type)
                Case TypeCode.String, TypeCode.Char
                    Return "'" & CStr(converted).Replace("'", "''") & "'"
                Case TypeCode.DateTime
                    Return "'" & CDate(converted).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
                Case TypeCode.Boolean
                    Return If(CBool(converted), "1", "0")
                Case Else
                    Return Convert.ToString(converted, CultureInfo.InvariantCulture)
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Converts values between the types of the rows, the entities and the database driver,
    ''' always with the invariant culture (the SQLite driver returns DECIMAL as text).
    ''' </summary>
    Friend NotInheritable Class ValueConverter

        Private Sub New()
        End Sub

        Public Shared Function ChangeType(value As Object, target As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                Return If(target.IsValueType, Activator.CreateInstance(target), Nothing)
            End If
            Dim underlying As Type = Nullable.GetUnderlyingType(target)
            If underlying IsNot Nothing Then target = underlying
            If target.IsInstanceOfType(value) Then Return value
            If target Is GetType(Object) Then Return value

            If target.IsEnum Then
                If TypeOf value Is String Then
                    Dim number As Long
                    If Long.TryParse(CStr(value), NumberStyles.Integer, CultureInfo.InvariantCulture, number) Then Return [Enum].ToObject(target, number)
                    Return [Enum].Parse(target, CStr(value), True)
                End If
                Return [Enum].ToObject(target, Convert.ToInt64(value, CultureInfo.InvariantCulture))
            End If
            If value.GetType().IsEnum Then value = Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()), CultureInfo.InvariantCulture)

            If target Is GetType(Boolean) AndAlso TypeOf value Is String Then
                Dim number As Double
                If Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number <> 0
                Return Boolean.Parse(CStr(value))
            End If
            If target Is GetType(String) AndAlso TypeOf value Is DateTime Then
                Return CDate(value).ToString(CultureInfo.InvariantCulture)
            End If
            If target Is GetType(DateTime) AndAlso TypeOf value Is String Then
                Return DateTime.Parse(CStr(value), CultureInfo.InvariantCulture)
            End If
            Return Convert.ChangeType(value, target, CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
