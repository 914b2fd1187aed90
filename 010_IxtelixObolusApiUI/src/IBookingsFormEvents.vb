' Declares the COM events a bookings form raises toward late-bound IDispatch clients. There is one
' event per toolbar-style button, and each passes the handle of the form that raised it. There is
' also a closing notification. Matching delegates share the signatures of the handle-carrying
' events.
Imports System.Runtime.InteropServices
Public Delegate Sub JournalizeClick(ByVal formHandle As Integer)
Public Delegate Sub ImportClick(ByVal formHandle As Integer)
Public Delegate Sub HistoryClick(ByVal formHandle As Integer)
Public Delegate Sub AllDistributedClick(ByVal formHandle As Integer)
Public Delegate Sub FibuClick(ByVal formHandle As Integer)

<ComVisible(True)>
<Guid("EAA4F03E-324C-40FF-9ED6-2CDCAC4205C5")>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface IBookingsFormEvents
    ''' <summary>
    ''' Fixed DispIds let late-bound clients bind to each event by number, so renumbering or
    ''' reordering breaks existing callers.
    ''' </summary>
    <DispId(1)>
    Sub JournalizeClick(ByVal formHandle As Integer)
    <DispId(2)>
    Sub ImportClick(ByVal formHandle As Integer)
    <DispId(3)>
    Sub HistoryClick(ByVal formHandle As Integer)
    <DispId(4)>
    Sub AllDistributedClick(ByVal formHandle As Integer)
    <DispId(5)>
    Sub FibuClick(ByVal formHandle As Integer)
    ''' <summary>
    ''' Unlike the click events, this one carries no form handle.
    ''' </summary>
    <DispId(6)>
    Sub FormClosed()
End Interface
