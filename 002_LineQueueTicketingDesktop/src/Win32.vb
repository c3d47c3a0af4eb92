Imports System.Runtime.InteropServices

''' <summary>
''' The Windows API functions that frmButton calls.
''' </summary>
Public Class Win32

    ''' <summary>
    ''' These match the Windows GA_PARENT, GA_ROOT and GA_ROOTOWNER values for GetAncestor's
    ''' gaFlags.
    ''' </summary>
    Public Enum GetAncestor_Flags As UInteger
        GetParent = 1
        GetRoot = 2
        GetRootOwner = 3
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the fields in the order Windows reads them; cbSize must be set to
    ''' the structure size, 8 bytes, before GetLastInputInfo is called.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure LASTINPUTINFO
        Public cbSize As UInteger
        Public dwTime As UInteger
    End Structure

    <DllImport("user32.dll")>
    Public Shared Function WindowFromPoint(pPoint As Point) As IntPtr
    End Function

    <DllImport("user32.dll", ExactSpelling:=True)>
    Public Shared Function GetAncestor(hWnd As IntPtr, gaFlags As GetAncestor_Flags) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
    End Function

    ''' <summary>
    ''' The last two arguments are the width and height of the ellipse that rounds each corner.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Public Shared Function CreateRoundRectRgn(intX1 As Integer, intY1 As Integer, intX2 As Integer, intY2 As Integer, intW As Integer, intH As Integer) As IntPtr
    End Function
End Class
