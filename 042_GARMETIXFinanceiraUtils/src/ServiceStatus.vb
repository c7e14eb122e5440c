' Declares Win32 service-control bindings and one query that turns a service's current state into
' enuServiceStatus. GetServiceStatus opens the service control manager on the given computer, then
' the named service, and reads its status into SERVICE_STATUS. It closes each handle it opened,
' the service handle before the manager handle. A failure to open either handle or to read the
' status leaves the result at enuNoServiceFound.
Imports System.Runtime.InteropServices

''' <summary>
''' Field order and 32-bit sizes must match the Win32 SERVICE_STATUS record, because ControlService
''' and QueryServiceStatus fill it by reference; reordering or resizing a field corrupts the values
''' read back.
''' </summary>
Public Structure SERVICE_STATUS
    Dim dwServiceType As Integer
    Dim dwCurrentState As Integer
    Dim dwControlsAccepted As Integer
    Dim dwWin32ExitCode As Integer
    Dim dwServiceSpecificExitCode As Integer
    Dim dwCheckPoint As Integer
    Dim dwWaitHint As Integer
End Structure

''' <summary>
''' Values 1 to 7 equal the SERVICE_* state codes declared below, and 0 marks any failure to open or
''' query the service.
''' </summary>
Public Enum enuServiceStatus
   enuNoServiceFound = 0
   enuStopped = 1
   enuStarting = 2
   enuStopping = 3
   enuRunning = 4
   enuContinuing = 5
   enuPausing = 6
   enuPaused = 7

End Enum

Public Module ServiceStatus

''' <summary>
''' -2147483648 is the Integer with only the high bit set, which is how &amp;H80000000 fits in a
''' signed 32-bit value; GetServiceStatus asks for this access on both handles.
''' </summary>
Public Const GENERIC_READ As Integer = -2147483648
Public Const SERVICES_ACTIVE_DATABASE = "ServicesActive"
Public Const SERVICE_CONTROL_STOP As Short = 1
Public Const SERVICE_CONTROL_PAUSE As Short = 2
Public Const SERVICE_STOPPED As Short = 1
Public Const SERVICE_START_PENDING As Short = 2
Public Const SERVICE_STOP_PENDING As Short = 3
Public Const SERVICE_RUNNING As Short = 4
Public Const SERVICE_CONTINUE_PENDING As Short = 5
Public Const SERVICE_PAUSE_PENDING As Short = 6
Public Const SERVICE_PAUSED As Short = 7

Public Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000

Public Const SC_MANAGER_CONNECT As Short = &H1
Public Const SC_MANAGER_CREATE_SERVICE As Short = &H2
Public Const SC_MANAGER_ENUMERATE_SERVICE As Short = &H4
Public Const SC_MANAGER_LOCK As Short = &H8
Public Const SC_MANAGER_QUERY_LOCK_STATUS As Short = &H10
Public Const SC_MANAGER_MODIFY_BOOT_CONFIG As Short = &H20
Public Const SC_MANAGER_ALL_ACCESS As Integer = &HF003F

Public Const SERVICE_QUERY_CONFIG As Short = &H1
Public Const SERVICE_CHANGE_CONFIG As Short = &H2
Public Const SERVICE_QUERY_STATUS As Short = &H4
Public Const SERVICE_ENUMERATE_DEPENDENTS As Short = &H8
Public Const SERVICE_START As Short = &H10
Public Const SERVICE_STOP As Short = &H20
Public Const SERVICE_PAUSE_CONTINUE As Short = &H40
Public Const SERVICE_INTERROGATE As Short = &H80
Public Const SERVICE_USER_DEFINED_CONTROL As Short = &H100
Public Const SERVICE_ALL_ACCESS As Integer = &HF01FF

Public Declare Function CloseServiceHandle Lib "advapi32.dll" (ByVal hSCObject As Integer) As Integer
Public Declare Function ControlService Lib "advapi32.dll" (ByVal hService As Integer, ByVal dwControl As Integer, ByRef lpServiceStatus As SERVICE_STATUS) As Integer
''' <summary>
''' The ANSI entry points are used, and VBByRefStr passes strings by reference so the callee can
''' write back into them, which is why GetServiceStatus takes its names ByRef.
''' </summary>
Public Declare Function OpenSCManager Lib "advapi32.dll" Alias "OpenSCManagerA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpMachineName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpDatabaseName As String, ByVal dwDesiredAccess As Integer) As Integer
Public Declare Function OpenService Lib "advapi32.dll" Alias "OpenServiceA" (ByVal hSCManager As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpServiceName As String, ByVal dwDesiredAccess As Integer) As Integer
Public Declare Function QueryServiceStatus Lib "advapi32.dll" (ByVal hService As Integer, ByRef lpServiceStatus As SERVICE_STATUS) As Integer
Public Declare Function StartService Lib "advapi32.dll" Alias "StartServiceA" (ByVal hService As Integer, ByVal dwNumServiceArgs As Integer, ByVal lpServiceArgVectors As Integer) As Integer

Public Function GetServiceStatus(ByRef ComputerName As String, ByRef ServiceName As String) As enuServiceStatus

Dim lhCOPY As Integer
Dim lhManager As Integer
Dim lResult As Integer
Dim serStat As SERVICE_STATUS


   ' Handles are plain Integers, and zero means the open call failed.
   lhManager = OpenSCManager(ComputerName, SERVICES_ACTIVE_DATABASE, GENERIC_READ)
   ' The default is set before any handle is checked, so every path that skips the Select returns
   ' enuNoServiceFound.
   GetServiceStatus = enuServiceStatus.enuNoServiceFound
   If (Not (lhManager = 0)) Then
      lhCOPY = OpenService(lhManager, ServiceName, GENERIC_READ)
      If (Not (lhCOPY = 0)) Then
         ' A zero return means the query failed, and the result stays enuNoServiceFound even
         ' though the service handle opened.
         If (QueryServiceStatus(lhCOPY, serStat) <> 0) Then
            ' For example, a dwCurrentState of 4 matches SERVICE_RUNNING and returns enuRunning.
            Select Case serStat.dwCurrentState
               Case SERVICE_STOPPED
                  GetServiceStatus = enuServiceStatus.enuStopped
               Case SERVICE_START_PENDING
                  GetServiceStatus = enuServiceStatus.enuStarting
               Case SERVICE_STOP_PENDING
                  GetServiceStatus = enuServiceStatus.enuStopping
               Case SERVICE_RUNNING
                  GetServiceStatus = enuServiceStatus.enuRunning
               Case SERVICE_CONTINUE_PENDING
                  GetServiceStatus = enuServiceStatus.enuContinuing
               Case SERVICE_PAUSE_PENDING
                  GetServiceStatus = enuServiceStatus.enuPausing
               Case SERVICE_PAUSED
                  GetServiceStatus = enuServiceStatus.enuPaused
               ' A state code outside 1 to 7 keeps enuNoServiceFound.
               Case Else
            End Select
         End If
         ' The service handle is closed inside its own nonzero check, so a failed open is never
         ' passed to CloseServiceHandle.
         Call CloseServiceHandle(lhCOPY)
      End If
      Call CloseServiceHandle(lhManager)
   End If

End Function
End Module
