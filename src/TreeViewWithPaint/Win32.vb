' Declares the user32 functions and matching structures the tree view uses to paint through its
' own buffer and to read and set scroll positions. Option Strict Off permits implicit conversions
' throughout the file.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing
Public Class Win32

#Region "API"

#Region "Structurs"

    ''' <summary>
    ''' Field order follows the native PAINTSTRUCT that BeginPaint fills. The Boolean fields marshal
    ''' as 4-byte values, and the 32 reserved bytes complete the layout.
    ''' </summary>
    Public Structure PAINTSTRUCT
        Public hdc As IntPtr
        Public fErase As Boolean
        Public rcPaint As RECT
        Public fRestore As Boolean
        Public fIncUpdate As Boolean
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=32)> Public rgbReserved() As Byte
    End Structure

    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Seven Integer fields in the order of the native SCROLLINFO; cbSize must be set before
    ''' GetScrollInfo is called.
    ''' </summary>
    Public Structure ScrollInfoStruct
        Public cbSize, fMask, nMin, nMax, nPage, nPos, nTrackPos As Integer
    End Structure

#End Region

#Region "WinAPI-Declarations"

    Public Declare Auto Function GetUpdateRect Lib "user32.dll" Alias "GetUpdateRect" (ByVal hWnd As IntPtr, ByRef lpRect As RECT, ByVal bErase As Boolean) As Boolean
    Public Declare Auto Function BeginPaint Lib "user32.dll" Alias "BeginPaint" (ByVal hwnd As IntPtr, ByRef lpPaint As PAINTSTRUCT) As IntPtr
    ''' <summary>
    ''' The structure is passed by reference, as EndPaint takes a pointer to what BeginPaint filled.
    ''' </summary>
    Public Declare Auto Function EndPaint Lib "user32.dll" Alias "EndPaint" (ByVal hwnd As IntPtr, ByRef lpPaint As PAINTSTRUCT) As Boolean
	Public Declare Function GetScrollPos Lib "user32.dll"  (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    ''' <summary>
    ''' Binds the ANSI entry point explicitly. The message is queued and the call returns without
    ''' waiting for it to be handled.
    ''' </summary>
    Public Declare Function PostMessageA Lib "user32.dll"  (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    Public Declare Function GetScrollInfo Lib "user32.dll"  (ByVal hWnd As IntPtr, ByVal n As Integer, ByRef lpScrollInfo As ScrollInfoStruct) As Integer

    'Mouse Event
    Public Declare Sub mouse_event Lib "user32" (ByVal dwFlags As Long, ByVal dx As Long, ByVal dy As Long, ByVal cButtons As Long, ByVal dwExtraInfo As Long)


#End Region

#End Region

End Class
