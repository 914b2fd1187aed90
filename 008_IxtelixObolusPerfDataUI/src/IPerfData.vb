' Defines a COM-visible interface with a fixed GUID, so COM clients always bind to the same
' interface identity. It exposes the Obolus application object, a performance-data activation
' flag, and methods that open account and performance-type windows, each taking an Integer handle.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

' Version: 18.1.0.0

<ComVisible(True)>
<Guid("9878A0E0-A596-44F0-BD99-759C3AF47D30")>
Public Interface IPerfData
    <[Description]("Gibt das OBOLUS-""Obolus.Api.Application""-Objekt zurück.")>
    Property Application() As Obolus.Api.Application

    ''' <summary>
    ''' Read-only, so callers can query activation but not change it here.
    ''' </summary>
    <[Description]("Gibt True zurück wenn die Leistungsdaten aktiviert sind.")>
    ReadOnly Property PerformanceDataActivated As Boolean

    <[Description]("Öffnet das Fenster mit der Liste aller Konten, die Details des ausgewählten Kontos und den erfassten Leistungsdaten.")>
    Sub OpenAccountInformations(selectAccountById As String, handle As Integer)

    <[Description]("Öffnet das Fenster mit den Kontoinformationen und wechselt danach auf das Tab mit den Leistungsdaten.")>
    Sub OpenPerfomanceData(handle As Integer)

    <[Description]("Öffnet das Fenster mit der Liste aller Leistungstypen und deren zugeordneten Konten.")>
    Sub OpenDataTypesList(handle As Integer)

    ''' <summary>
    ''' Besides the handle, this method also takes an Integer kto.
    ''' </summary>
    <[Description]("Öffnet das Fenster mit der Liste aller Leistungstypen und deren zugeordneten Konten.")>
    Sub OpenDataType(handle As Integer, kto As Integer)
End Interface
