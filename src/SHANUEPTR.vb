Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' A window found by SHANUEPTR: its handle, title and class name.
''' </summary>
Public Class ApiWindow
    Public hWnd As IntPtr
    Public MainWindowTitle As String = ""
    Public ClassName As String = ""
End Class

''' <summary>
''' Lists the desktop's top-level windows and the child windows of one window through user32.
''' </summary>
Public Class SHANUEPTR
    ''' <summary>
    ''' Matches the EnumWindowsProc callback: user32 calls it once for each window with the lParam
    ''' given to the enumeration, and a nonzero return keeps the enumeration going.
    ''' </summary>
    Private Delegate Function EnumCallBackDelegate(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Integer

    Private Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumCallBackDelegate, ByVal lParam As IntPtr) As Integer
    Private Declare Function EnumChildWindows Lib "user32" (ByVal hWndParent As IntPtr, ByVal lpEnumFunc As EnumCallBackDelegate, ByVal lParam As IntPtr) As Integer
    Private Declare Ansi Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Private Declare Ansi Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageW" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Filled by EnumWindowProc during one enumeration; each Get method first replaces it with a
    ''' new list, so a list already returned is not changed by later calls.
    ''' </summary>
    Private _windows As List(Of ApiWindow)

    Public Function GetTopLevelWindows() As List(Of ApiWindow)
        _windows = New List(Of ApiWindow)
        ' EnumWindows returns only after calling EnumWindowProc for every top-level window, so the
        ' list is complete here; the lParam is not used.
        EnumWindows(AddressOf EnumWindowProc, IntPtr.Zero)
        Return _windows
    End Function

    Public Function GetChildWindows(ByVal hwnd As IntPtr) As List(Of ApiWindow)
        _windows = New List(Of ApiWindow)
        ' EnumChildWindows also reaches the children of child windows, not only the direct
        ' children of hwnd.
        EnumChildWindows(hwnd, AddressOf EnumWindowProc, IntPtr.Zero)
        Return _windows
    End Function

    Private Function EnumWindowProc(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Integer
        Dim window As New ApiWindow()
        Dim title As New StringBuilder(256)
        Dim className As New StringBuilder(256)
        ' The capacity of 256 includes the terminating null, so longer titles are cut to 255
        ' characters; a window with no title, or a failed call, leaves the builder empty and gives
        ' "".
        GetWindowText(hwnd, title, title.Capacity)
        GetClassName(hwnd, className, className.Capacity)
        window.hWnd = hwnd
        window.MainWindowTitle = title.ToString()
        window.ClassName = className.ToString()
        _windows.Add(window)
        ' A nonzero return asks Windows to go on to the next window; returning 0 would end the
        ' enumeration after this one.
        Return 1
    End Function
End Class
