' Helpers that find, wait on and terminate other processes on the machine, picked by executable
' name and optionally by the end of their main window title, or by a native handle. Title matching
' upper-cases both sides and compares only the right-most characters, so a given title matches any
' window title that ends with it. Several functions use On Error GoTo to swallow failures and
' return their initial False or 0. GetProcessHandle produces a duplicated native handle that
' KillProcessByHandle can turn back into a process id, and the wait routines poll every 100 ms
' while pumping the message loop so a calling form stays responsive.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Diagnostics.Process

Public Module ms_Processes


#Region " APIs "
    '' find window handle API to use with windows that
    '' do not create an instance of Process
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As IntPtr
    Private Declare Function DuplicateHandle Lib "kernel32" (ByVal hSourceProcessHandle As IntPtr, ByVal hSourceHandle As IntPtr, ByVal hTargetProcessHandle As IntPtr, ByRef lpTargetHandle As IntPtr, ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Boolean, ByVal dwOptions As Integer) As Boolean
    Private Declare Function GetProcessId Lib "kernel32" (ByVal hProcess As IntPtr) As Integer
    ''' <summary>
    ''' With this option DuplicateHandle ignores the requested access argument and gives the copy
    ''' the same rights as the source handle.
    ''' </summary>
    Private Const DUPLICATE_SAME_ACCESS As Integer = &H2
#End Region

    Public Function ProcessIsRunning(ByVal ProcessName As String) As Boolean
        Return ProcessExists(ProcessName)
    End Function

    Public Function ProcessExists(ByVal ProcessName As String) As Boolean
        Dim MyProcesses As Process()
        ProcessExists = False
        ' Any exception from the lookup skips to L0 with the result still False.
        On Error GoTo L0
        MyProcesses = System.Diagnostics.Process.GetProcessesByName(ProcessName)
        If MyProcesses.Length > 0 Then ProcessExists = True
L0:
    End Function


    Public Function KillProcessByName(ByVal ProcessName As String) As Boolean

        ''=================================================================
        ''To use this function
        ''KillProcessByName("Notepad")
        ''
        ''The above line of code closes all notepad.exe instances
        ''even Notepad opened from the command window (Start -> Run-> cmd)
        ''================================================================

        Dim lNdx As Integer
        Dim pAStarted As Process()

        KillProcessByName = False
        ' The result stays False only when the lookup or a Kill throws.
        On Error GoTo L0
        pAStarted = System.Diagnostics.Process.GetProcessesByName(ProcessName)
        If pAStarted.Length > 0 Then
            For lNdx = 0 To pAStarted.Length - 1
                pAStarted(lNdx).Kill()
            Next
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End If
        ' Also reached when no process matched, so True means no error occurred rather than that
        ' something was terminated.
        KillProcessByName = True
L0:
    End Function

    Public Function GetProcessHandle(ByVal ProcessName As String, ByVal MainWindowTitle As String) As Integer
        Dim lenTitle As Integer
        Dim p As Process
        Dim MyProcesses As Process()
        Dim hDup As IntPtr = IntPtr.Zero
        GetProcessHandle = 0
        On Error GoTo L0
        '' convert to upper case
        MainWindowTitle = MainWindowTitle.ToUpper
        ' The length of the search text decides how many trailing characters are compared. For
        ' example, "notepad" becomes "NOTEPAD" with length 7, and a window titled "Notes.txt -
        ' Notepad" matches because its last 7 upper-cased characters are "NOTEPAD". An empty title
        ' has length 0 and matches the first process found.
        lenTitle = MainWindowTitle.Length
        p = Nothing
        MyProcesses = System.Diagnostics.Process.GetProcessesByName(ProcessName)
        For Each p In MyProcesses
            If Microsoft.VisualBasic.Right(p.MainWindowTitle.ToUpper, lenTitle) = MainWindowTitle Then
                '' if their right-most chars match
                If DuplicateHandle(GetCurrentProcess(), p.Handle, GetCurrentProcess(), hDup, 0, False, DUPLICATE_SAME_ACCESS) Then
                    GetProcessHandle = CInt(hDup)
                End If
                p.Close()
                ' Only the first matching process is considered.
                Exit For
            End If
        Next
L0:
    End Function

    Public Function GetWindowHandle(ByVal sClassName As String, ByVal sWindowName As String) As Integer
        ' FindWindow returns 0 when no top-level window matches the class and caption.
        Dim nHandle As Integer = FindWindow(sClassName, sWindowName)
        Return nHandle
    End Function

    Public Function KillProcessByNameAndTitle(ByVal ProcessName As String, ByVal MainWindowTitle As String) As Boolean
        Dim lenTitle As Integer
        Dim p As Process
        Dim MyProcesses As Process()
        KillProcessByNameAndTitle = False
        On Error GoTo L0
        lenTitle = MainWindowTitle.Length
        p = Nothing
        MyProcesses = System.Diagnostics.Process.GetProcessesByName(ProcessName)
        For Each p In MyProcesses
            ' Kills only the first process whose title ends with the given text. True is returned
            ' only when one was killed.
            If Microsoft.VisualBasic.Right(p.MainWindowTitle.ToUpper, lenTitle) = MainWindowTitle.ToUpper Then
                '' if their right-most chars match
                p.Kill()
                KillProcessByNameAndTitle = True
                Exit For
            End If
        Next
L0:
    End Function

    Public Function KillProcessByHandle(ByVal nHandle As Integer) As Boolean
        Dim p As Process
        KillProcessByHandle = False
        On Error GoTo L0
        ' GetProcessId maps a native process handle, such as one from GetProcessHandle, to its id.
        ' Any exception from the lookup or from Kill leaves the result False.
        p = System.Diagnostics.Process.GetProcessById(GetProcessId(New IntPtr(nHandle)))
        If p IsNot Nothing Then
            p.Kill()
            KillProcessByHandle = True
        End If
L0:
    End Function

    Public Sub WaitForProcessExit(ByVal ProcessName As String, _
                                  ByVal MainWindowTitle As String)
        On Error GoTo L1
        '' convert to upper case
        MainWindowTitle = MainWindowTitle.ToUpper
        Dim nFound As Byte = 0

        Dim lenTitle As Integer = MainWindowTitle.Length
        Dim p As Process = Nothing
        Dim MyProcesses As Process()
        For Each p In System.Diagnostics.Process.GetProcessesByName(ProcessName)
            ' This outer pass only checks whether a matching process exists at the start. If none
            ' matches, the sub returns without waiting.
            If Microsoft.VisualBasic.Right(p.MainWindowTitle.ToUpper, lenTitle) = MainWindowTitle Then
                '' if their right-most chars match
                Do While True   ''wait until process does not exist anymore
                    ' Fresh Process objects are taken on each pass so exited processes drop out
                    ' and current window titles are read.
                    MyProcesses = System.Diagnostics.Process.GetProcessesByName(ProcessName)
                    nFound = 0
                    Dim pA As Process
                    For Each pA In MyProcesses
                        Application.DoEvents()
                        If Microsoft.VisualBasic.Right(pA.MainWindowTitle.ToUpper, lenTitle) = MainWindowTitle Then
                            nFound = 1
                            Exit For
                        End If
                    Next
                    ' Waiting ends once no process with this name has a matching title end, even
                    ' if that is a different process from the one first found.
                    If nFound = 0 Then Exit Sub '' out of process
                    Thread.Sleep(100)           '' 1/10 second
                    Application.DoEvents()
                Loop
            End If
        Next
L1:
    End Sub

    Public Sub WaitForExitByHandle(ByVal sClassName As String, _
                                   ByVal sWindowName As String)
        Dim nHandle As Integer
        nHandle = 0
        ' The loop watches for the window, not a process. It returns as soon as FindWindow no
        ' longer finds a window with that class and caption, and it has no error handling.
        Do While True   ''wait until process does not exist anymore
            nHandle = FindWindow(sClassName, sWindowName)
            If nHandle = 0 Then Exit Do '' out of process
            Thread.Sleep(100)           '' 1/10 second
            Application.DoEvents()
        Loop
    End Sub
End Module
