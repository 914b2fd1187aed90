Imports System.ComponentModel

''' <summary>
''' Globale Formatvorgaben des BAB für den aktuellen Mandanten.
''' </summary>
''' <remarks>
''' The values live in the Settings table under business year 0 (Settings.GetFormatValue), one
''' row per value, named after the format and the property, for example "HorizAccount.Bold". A
''' missing row reads as 0, False or Nothing, so nothing is active until a value is stored.
''' </remarks>
Public Class GlobalBABFormats

    Private ReadOnly _app As Application
    Private ReadOnly _horizAccount As GlobalFormatActive
    Private ReadOnly _horizAllocation As GlobalFormatActive
    Private ReadOnly _horizGroup As GlobalFormatActive
    Private ReadOnly _horizManualLine As GlobalFormatActive
    Private ReadOnly _horizTotal As GlobalFormatActive
    Private ReadOnly _vertAccount As GlobalFormatActive
    Private ReadOnly _vertGroup As GlobalFormatActive
    Private ReadOnly _vertTotal As GlobalFormatActive
    Private ReadOnly _default As GlobalFormatColorMinus

    Friend Sub New(ByVal app As Application)
        _app = app
        _horizAccount = New GlobalFormatActive(app, NameOf(HorizAccount))
        _horizAllocation = New GlobalFormatActive(app, NameOf(HorizAllocation))
        _horizGroup = New GlobalFormatActive(app, NameOf(HorizGroup))
        _horizManualLine = New GlobalFormatActive(app, NameOf(HorizManualLine))
        _horizTotal = New GlobalFormatActive(app, NameOf(HorizTotal))
        _vertAccount = New GlobalFormatActive(app, NameOf(VertAccount))
        _vertGroup = New GlobalFormatActive(app, NameOf(VertGroup))
        _vertTotal = New GlobalFormatActive(app, NameOf(VertTotal))
        _default = New GlobalFormatColorMinus(app, NameOf([Default]))
    End Sub

    <Description("Zeilen: Konten")>
    Public ReadOnly Property HorizAccount As GlobalFormatActive
        Get
            Return _horizAccount
        End Get
    End Property

    <Description("Zeilen: Umlagen")>
    Public ReadOnly Property HorizAllocation As GlobalFormatActive
        Get
            Return _horizAllocation
        End Get
    End Property

    <Description("Zeilen: Gruppen")>
    Public ReadOnly Property HorizGroup As GlobalFormatActive
        Get
            Return _horizGroup
        End Get
    End Property

    <Description("Zeilen: Manuelle Zeilen")>
    Public ReadOnly Property HorizManualLine As GlobalFormatActive
        Get
            Return _horizManualLine
        End Get
    End Property

    <Description("Zeilen: Totale")>
    Public ReadOnly Property HorizTotal As GlobalFormatActive
        Get
            Return _horizTotal
        End Get
    End Property

    <Description("Spalten: Konten")>
    Public ReadOnly Property VertAccount As GlobalFormatActive
        Get
            Return _vertAccount
        End Get
    End Property

    <Description("Spalten: Gruppen")>
    Public ReadOnly Property VertGroup As GlobalFormatActive
        Get
            Return _vertGroup
        End Get
    End Property

    <Description("Spalten: Totale")>
    Public ReadOnly Property VertTotal As GlobalFormatActive
        Get
            Return _vertTotal
        End Get
    End Property

    <Description("Leerzeile aktiv")>
    Public ReadOnly Property EmptyLineActive As Boolean
        Get
            Return GlobalFormatColorMinus.ToFlag(_app.Settings.GetFormatValue("EmptyLine.Active"))
        End Get
    End Property

    <Description("Hintergrundfarbe der Leerzeile")>
    Public ReadOnly Property EmptyLineBackColorID As GlobalFormatActive
        Get
            Return New GlobalFormatActive(_app, "EmptyLine")
        End Get
    End Property

    <Description("Leerspalte aktiv")>
    Public ReadOnly Property EmptyColumnActive As Boolean
        Get
            Return GlobalFormatColorMinus.ToFlag(_app.Settings.GetFormatValue("EmptyColumn.Active"))
        End Get
    End Property

    <Description("Hintergrundfarbe der Leerspalte")>
    Public ReadOnly Property EmptyColumnBackColorID As GlobalFormatActive
        Get
            Return New GlobalFormatActive(_app, "EmptyColumn")
        End Get
    End Property

    <Description("Vorgabe für alle Zeilen und Spalten")>
    Public ReadOnly Property [Default] As GlobalFormatColorMinus
        Get
            Return _default
        End Get
    End Property

End Class

''' <summary>
''' Globale Schriftvorgabe. Format.GetDefaultValue reads these properties by name.
''' </summary>
Public Class GlobalFormatColorMinus

    Private ReadOnly _app As Application
    Private ReadOnly _name As String

    Friend Sub New(ByVal app As Application, ByVal name As String)
        _app = app
        _name = name
    End Sub

    Public ReadOnly Property Bold As Boolean
        Get
            Return ToFlag(GetValue(NameOf(Bold)))
        End Get
    End Property

    Public ReadOnly Property Italic As Boolean
        Get
            Return ToFlag(GetValue(NameOf(Italic)))
        End Get
    End Property

    Public ReadOnly Property Underline As Boolean
        Get
            Return ToFlag(GetValue(NameOf(Underline)))
        End Get
    End Property

    ''' <summary>
    ''' Nothing while no font is stored, so Format falls back to the Default format.
    ''' </summary>
    Public ReadOnly Property FontType As String
        Get
            Return GetValue(NameOf(FontType))
        End Get
    End Property

    ''' <summary>
    ''' The stored text of one property of this format, or Nothing when no row holds it.
    ''' </summary>
    Protected Function GetValue(ByVal propertyName As String) As String
        Return _app.Settings.GetFormatValue(_name & "." & propertyName)
    End Function

    ''' <summary>
    ''' Only the stored value 1 counts as set, as with Application.ConvertBoolean.
    ''' </summary>
    Friend Shared Function ToFlag(ByVal value As String) As Boolean
        Return Application.ConvertBoolean(CInt(Val(value)))
    End Function

End Class

''' <summary>
''' Globale Formatvorgabe einer Zeilen- oder Spaltenart; sie gilt nur, wenn Active gesetzt ist.
''' </summary>
Public Class GlobalFormatActive
    Inherits GlobalFormatColorMinus

    Friend Sub New(ByVal app As Application, ByVal name As String)
        MyBase.New(app, name)
    End Sub

    Public ReadOnly Property Active As Boolean
        Get
            Return ToFlag(GetValue(NameOf(Active)))
        End Get
    End Property

End Class
