' Finds a running TOPCAT process's main window and reads or writes text in its child controls
' through Win32 calls. GetTOPCATHandles must run first. It picks the process, lists that process's
' top-level windows through the EnumWindows wrapper and its callback, and keeps the first window
' whose title matches. It then collects that window's children through GetChildWindows and shows
' the text of those that hold certain markers. The handle it finds and the TopCatAPP flag it sets
' are the state teste relies on before WriteTextBox pushes text and an Enter keystroke into a
' control.
Option Compare Text

Imports System.Runtime.InteropServices

Namespace ProSimUtils
Public Class clsTOPCATAPP

    ''' <summary>
    ''' Set True only after GetTOPCATHandles finds a matching main window; teste refuses to act
    ''' while it is False.
    ''' </summary>
    Private TopCatAPP As Boolean = False

    Public Delegate Function EnumWindowProcess(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean


    ''' <summary>
    ''' Shared by every instance: GetChildWindows clears and refills it, and GetTOPCATHandles reads
    ''' it directly afterwards, so each child enumeration overwrites earlier results.
    ''' </summary>
    Public Shared ChildrenList As List(Of IntPtr) = New List(Of IntPtr)()
    ''' <summary>
    ''' Main window handle found by GetTOPCATHandles; it stays IntPtr.Zero until a window title
    ''' matches.
    ''' </summary>
    Private topcatHandler As IntPtr
    ''' <summary>
    ''' Desktop shell window, captured before each enumeration so the callback can skip it.
    ''' </summary>
    Private shellWindow As IntPtr

#Region "Private API "
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Long
    Private Declare Function SendMessageTimeout Lib "user32.dll" Alias "SendMessageTimeoutA" (ByVal hwnd As IntPtr, ByVal msg As Long, ByVal wParam As Long, ByVal lParam As String, ByVal fuFlags As Long, ByVal uTimeout As Long, ByVal lpdwResult As Long) As Long

    <DllImport("USER32.DLL")>
    Private Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Int32
    End Function
    <DllImport("USER32.DLL")>
    Private Shared Function GetWindowTextLength(ByVal hWnd As IntPtr) As Int32
    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As Integer, ByVal lParam As String) As Integer
    End Function
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, <Out()> ByRef lpdwProcessId As UInt32) As UInt32
    End Function
    <DllImport("USER32.DLL")>
    Private Shared Function GetShellWindow() As IntPtr
    End Function
    <DllImport("USER32.DLL")>
    Private Shared Function EnumWindows(ByVal ab As TopLevelWindowCallback, ByVal lParam As Int32) As Boolean
    End Function
    Private Declare Auto Function EnumChildWindows Lib "User32.dll" (ByVal hwndParent As IntPtr, ByVal lpEnumFunc As EnumWindowProcess, ByVal lParam As IntPtr) As Boolean
    Private Declare Auto Function FindWindow Lib "user32.dll" Alias "FindWindow" _
        (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function FindWindowEx Lib "user32.dll" Alias "FindWindowEx" (ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
#End Region

#Region "Private myEnumWindowsProcess"
    Private Delegate Function TopLevelWindowCallback(ByVal Handle As IntPtr, ByVal Parameter As Integer) As Boolean

    ''' <summary>
    ''' Resets the map, stores the target process id for the callback and runs the native
    ''' enumeration synchronously, so the dictionary is complete on return. The same instance is
    ''' returned on every call, so a later call clears what an earlier caller holds.
    ''' </summary>
    Private Function EnumWindows(ByVal lParam As Integer) As IDictionary(Of IntPtr, String)
        mapOfWindow.Clear()
        lParamP = lParam
        shellWindow = GetShellWindow()
        EnumWindows(AddressOf myEnumWindowsProcess, 0)
        Return mapOfWindow

    End Function

    ''' <summary>
    ''' Handle-to-title map filled by myEnumWindowsProcess; Dictionary.Add throws if a key is added
    ''' twice.
    ''' </summary>
    Private mapOfWindow As Dictionary(Of IntPtr, String) = New Dictionary(Of IntPtr, String)
    ''' <summary>
    ''' Process id filter read by myEnumWindowsProcess; the native call passes 0 as its own lParam,
    ''' so the id travels through this field instead.
    ''' </summary>
    Private lParamP As Integer

#End Region

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Callback for EnumChildWindows: ptr is the GCHandle made in GetChildWindows, so its Target is
    ''' that same list, and each child handle is appended to it; returning True keeps enumeration
    ''' going.
    ''' </summary>
    Private Shared Function CallBackPtr(ByVal a As IntPtr, ByVal ptr As IntPtr) As Boolean

        ChildrenList = CType(GCHandle.FromIntPtr(ptr).Target, List(Of IntPtr))

        If ChildrenList Is Nothing Then
            Throw New Exception("GCHandle Target could not be cast as List(Of IntPtr)")
        End If

        ChildrenList.Add(a)
        Return True
    End Function

    ''' <summary>
    ''' Pins the list with a GCHandle so its reference can cross into native code as lParam, and
    ''' frees the handle in Finally even if enumeration throws; the result is an array copy of the
    ''' list.
    ''' </summary>
    Private Shared Function GetChildWindows(ByVal parent As IntPtr) As IntPtr()
        ChildrenList.Clear()
        Dim result = GCHandle.Alloc(ChildrenList)
        Try
            Dim childProc As New EnumWindowProcess(AddressOf CallBackPtr)

            EnumChildWindows(parent, childProc, GCHandle.ToIntPtr(result))
        Finally
            If result.IsAllocated Then
                result.Free()
            End If
        End Try
        Return ChildrenList.ToArray
    End Function

    ''' <summary>
    ''' Returns True in every branch so enumeration never stops early; only windows owned by the
    ''' process id in lParamP, other than the shell window, are recorded with their titles.
    ''' </summary>
    Private Function myEnumWindowsProcess(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Boolean
        If (hWnd <> shellWindow) Then
            Dim copyId As UInteger
            Dim windowTitle As String

            GetWindowThreadProcessId(hWnd, copyId)

            If (copyId <> lParamP) Then
                Return True
            End If

            windowTitle = GetText(hWnd)
            mapOfWindow.Add(hWnd, windowTitle.ToString)

        End If
        Return True
    End Function
    Private Function GetText(ByVal hWnd As IntPtr) As String
        ' The length excludes the terminating null, hence nMaxCount l + 1 below; e.g. the title
        ' "TOPCAT 5" gives l = 8 and nMaxCount 9. Zero covers both an empty title and a failed
        ' call.
        Dim l As Int32 = GetWindowTextLength(hWnd)
        If l = 0 Then
            Return ""
        Else
            Dim sb As System.Text.StringBuilder
            sb = New System.Text.StringBuilder(l)
            GetWindowText(hWnd, sb, l + 1)
            Return sb.ToString
        End If
    End Function

    Private Function GetEditText(ByVal pWnd As IntPtr) As String
        ' Standard window messages: &HE asks the control for its text length, and &HD copies at
        ' most nMaxCount + 1 characters, the terminator included, into the preallocated string s.
        Dim nMaxCount As Integer = SendMessage(pWnd, &HE, 0, Nothing)
        Dim s As String = Space(nMaxCount + 1)
        SendMessage(pWnd, &HD, nMaxCount + 1, s)
        Return s

    End Function


    Public Sub GetTOPCATHandles()
        Dim topcatPID As Long = -1
        Dim ProxTopcatHandler As IntPtr
        Dim StatusBarHandler As IntPtr
        Dim oneWindowHandler As IntPtr

        For Each p As Process In Process.GetProcesses        'WITH ALL PROCESS

            ' Lower-casing makes the prefix test case-insensitive. Only the first matching process
            ' is used, and topcatPID stays -1 when none is found, so no window passes the id
            ' filter.
            If p.ProcessName.ToLower.StartsWith("topcat") Then 'UNTIL WE FIND TOPCAT
                topcatPID = p.Id()
                Exit For
            End If
        Next

        Dim applicationProcesses As IDictionary(Of IntPtr, String) = EnumWindows(CInt(topcatPID)) 'GET THE FOREGROUND PROCESS WITH ID = TOPCATPID
        Dim topcatTitle As String = ""
        For Each kvp As KeyValuePair(Of IntPtr, String) In applicationProcesses
            ' Under Option Compare Text this Like is case-insensitive and needs a space after the
            ' word, so "Topcat 2" matches but "TOPCAT" alone does not.
            If kvp.Value Like "TOPCAT *" Then
                topcatHandler = kvp.Key
                Exit For
            End If
        Next

        ' With no matching window the method leaves TopCatAPP False and skips the child scan.
        If topcatHandler.Equals(IntPtr.Zero) Then   'THIS SHOULDNT HAPPEN. JUST IN CASE.
            Exit Sub
        End If

        TopCatAPP = True

        ProxTopcatHandler = topcatHandler

        StatusBarHandler = FindWindowEx(ProxTopcatHandler, IntPtr.Zero, "msctls_statusbar32", Nothing)

        Dim resultHandler = GetChildWindows(topcatHandler)


        Dim idxW As String = ""
        Dim parent As IntPtr
        Dim ut As String = ""
        ' Iterates the shared list just filled by GetChildWindows; each child whose text contains
        ' "% MAC" or begins with "Stab Trim: " is shown in a message box.
        For Each oneWindowHandler In ChildrenList
            ut = GetEditText(oneWindowHandler)
            If ut.Contains("% MAC") Or ut.StartsWith("Stab Trim: ") Then
                parent = FindWindowEx(oneWindowHandler, IntPtr.Zero, "Static", Nothing)
                MsgBox(ut)
            End If
        Next
    End Sub

    Public Sub teste()

        Try
            If TopCatAPP = True Then
                ' Looks up a direct child of the main window whose class name is "Static65" and
                ' writes the text into it; any exception is shown in a message box rather than
                ' rethrown.
                WriteTextBox("CS-TVM", FindWindowEx(topcatHandler, IntPtr.Zero, "Static65", Nothing))
            Else
                MsgBox("TOPCAT NOT RUNNING")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the control's text with &amp;HC, waits 100 ms, then sends key-down (&amp;H100) and
    ''' key-up (&amp;H101) for virtual key &amp;HD, the Enter key. It returns True whatever
    ''' SendMessage reports, and handler is not changed although it is ByRef.
    ''' </summary>
    Public Function WriteTextBox(ByVal msg As String, ByRef handler As IntPtr) As Boolean
        SendMessage(handler, &HC, 0, msg)
        Threading.Thread.Sleep(100)
        SendMessage(handler, &H100, &HD, Nothing)
        SendMessage(handler, &H101, &HD, Nothing)
        Return True
    End Function

End Class
End Namespace
