Imports System.Runtime.InteropServices
Imports System.IO.Path
Imports System.Drawing.Imaging

Namespace Acars
Module MouseControl
    'Private vars
    Private Const MOUSEEVENTF_LEFTDOWN = 2
    Private Const MOUSEEVENTF_LEFTUP = 4
    Private Const MOUSEEVENTF_MIDDLEDOWN = 32
    Private Const MOUSEEVENTF_MIDDLEUP = 64
    Private Const MOUSEEVENTF_RIGHTDOWN = 8
    Private Const MOUSEEVENTF_RIGHTUP = 16

    <DllImport("USER32.DLL")> _
    Private Function SetCursorPos(ByVal x As Integer, ByVal y As Integer) As Integer
    End Function
    <DllImport("USER32.DLL")> _
    Private Function GetCursorPos(ByRef lpPoint As Point) As Integer
    End Function
    <DllImport("USER32.DLL")> _
    Private Sub mouse_event(ByVal dwFlags As Long, ByVal mx As Long, ByVal my As Long, ByVal cButtons As Long, ByVal dwExtraInfo As Long)
    End Sub

    ''' <summary>
    ''' Set the cursor position relativ on the screen
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Sub SetCursorPosition(ByVal x, ByVal y)
        SetCursorPos(x, y)
    End Sub

    Function GetCursorPosition() As Integer
        Dim pos As Point = New Point
        Return GetCursorPos(pos)
    End Function
    ''' <summary>
    ''' Left Mouse Click on current cursor position
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClickLeft()
        mouse_event(MOUSEEVENTF_LEFTDOWN, 0, 0, 0, 0)
        mouse_event(MOUSEEVENTF_LEFTUP, 0, 0, 0, 0)
    End Sub
    ''' <summary>
    ''' Right Mouse Click on current cursor position
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClickMiddle()
        mouse_event(MOUSEEVENTF_RIGHTDOWN, 0, 0, 0, 0)
        System.Threading.Thread.Sleep(500)
        mouse_event(MOUSEEVENTF_RIGHTUP, 0, 0, 0, 0)
    End Sub
    ''' <summary>
    ''' Middle Mouse Click on current cursor position
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClickRight()
        mouse_event(MOUSEEVENTF_MIDDLEDOWN, 0, 0, 0, 0)
        mouse_event(MOUSEEVENTF_MIDDLEUP, 0, 0, 0, 0)
    End Sub

End Module
End Namespace
