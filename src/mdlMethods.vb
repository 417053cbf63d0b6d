' Reads the display's vertical logical pixels per inch through GDI and reports whether it exceeds
' 96, opening and deleting a device context around the query.
Option Strict On
Option Explicit On

Module mdlMethods

    Public Declare Function CreateDC Lib "gdi32" Alias "CreateDCA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpDriverName As String, _
                    <MarshalAs(UnmanagedType.LPStr)> ByVal lpDeviceName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpOutput As String, _
                    ByVal lpInitData As IntPtr) As IntPtr
    ' GetDeviceCaps function.
    Public Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As IntPtr, _
                ByVal nIndex As Integer) As Integer
    ' DeleteDC function.
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' FontSize receives the measured DPI by reference; the result is True only above 96, so 120
    ''' gives True and 96 gives False.
    ''' </summary>
    Public Function FontSizeLarge(ByRef FontSize As Integer) As Boolean
        Dim hDC As IntPtr           'Device Context
        hDC = CreateDC("DISPLAY", Nothing, Nothing, IntPtr.Zero)
        'Discover the screen resolution (90 = LOGPIXELSY, logical pixels/inch in Y).
        FontSize = GetDeviceCaps(hDC, 90)
        FontSizeLarge = FontSize > 96
        ' The DPI is already copied into FontSize, so releasing the context here loses nothing.
        DeleteDC(hDC)
    End Function

End Module
