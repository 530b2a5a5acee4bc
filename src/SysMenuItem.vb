Imports System.Runtime.InteropServices

''' <summary>
''' An item appended to a window's system menu; choosing it raises LaunchDialog.
''' </summary>
Public Class SysMenuItem
    Inherits NativeWindow

    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const MF_STRING As Integer = 0
    ' Command ids below &HF000 are free for the program; the system uses the low four bits.
    Private Shared lastId As Integer = 0
    Private ReadOnly id As Integer

    Public Event LaunchDialog()

    <DllImport("user32.dll")>
    Private Shared Function GetSystemMenu(hWnd As IntPtr, bRevert As Boolean) As IntPtr
    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Unicode, EntryPoint:="AppendMenuW")>
    Private Shared Function AppendMenu(hMenu As IntPtr, uFlags As Integer, uIDNewItem As IntPtr, lpNewItem As String) As Boolean
    End Function

    Public Sub New(hwnd As Integer, text As String)
        lastId += &H10
        id = lastId
        ' Only a window whose menu took the item can send its command.
        If AppendMenu(GetSystemMenu(New IntPtr(hwnd), False), MF_STRING, New IntPtr(id), text) Then AssignHandle(New IntPtr(hwnd))
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_SYSCOMMAND AndAlso (m.WParam.ToInt32() And &HFFF0) = id Then
            RaiseEvent LaunchDialog()
        Else
            MyBase.WndProc(m)
        End If
    End Sub
End Class
