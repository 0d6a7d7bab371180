Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' Win32 calls of the library and of the programs that use it; there is one NativeMethods only.
''' </summary>
Public Class NativeMethods

    ''' <summary>
    ''' Copies a GDI bitmap into a WPF image; the HBITMAP made for the copy is freed afterwards.
    ''' </summary>
    Public Shared Function GetImageSource(bmp As Bitmap) As ImageSource
        Dim hBitmap As IntPtr = bmp.GetHbitmap()
        Try
            Return Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
        Finally
            DeleteObject(hBitmap)
        End Try
    End Function

    ''' <summary>
    ''' Returns the shell's stock icon; SHGSI_ICON is always added so that an icon handle comes back.
    ''' </summary>
    Public Shared Function GetSystemIcon(id As SHSTOCKICONID, flags As SHGSI) As Icon
        Dim info As New SHSTOCKICONINFO()
        info.cbSize = CUInt(Marshal.SizeOf(GetType(SHSTOCKICONINFO)))
        Marshal.ThrowExceptionForHR(SHGetStockIconInfo(id, flags Or SHGSI.SHGSI_ICON, info))
        Try
            Return CType(Icon.FromHandle(info.hIcon).Clone(), Icon)
        Finally
            DestroyIcon(info.hIcon)
        End Try
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function ShutdownBlockReasonCreate(hWnd As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> reason As String) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function ShutdownBlockReasonDestroy(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Public Shared Function SetProcessShutdownParameters(level As Integer, flags As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetSystemMenu(hWnd As IntPtr, revert As Boolean) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EnableMenuItem(hMenu As IntPtr, item As UInteger, enable As UInteger) As Boolean
    End Function

    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function

    <DllImport("shell32.dll")>
    Private Shared Function SHGetStockIconInfo(id As SHSTOCKICONID, flags As SHGSI, ByRef info As SHSTOCKICONINFO) As Integer
    End Function

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO
        Public cbSize As UInteger
        Public hIcon As IntPtr
        Public iSysImageIndex As Integer
        Public iIcon As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szPath As String
    End Structure

    ''' <summary>
    ''' Stock icon ids of shell32 (SHSTOCKICONID in ShellAPI.h).
    ''' </summary>
    Public Enum SHSTOCKICONID
        SIID_HELP = 23
        SIID_WARNING = 78
        SIID_INFO = 79
        SIID_ERROR = 80
    End Enum

    ''' <summary>
    ''' Flags of SHGetStockIconInfo.
    ''' </summary>
    <Flags()>
    Public Enum SHGSI
        SHGSI_ICONLOCATION = &H0
        SHGSI_LARGEICON = &H0
        SHGSI_SMALLICON = &H1
        SHGSI_SHELLICONSIZE = &H4
        SHGSI_ICON = &H100
        SHGSI_SYSICONINDEX = &H4000
        SHGSI_LINKOVERLAY = &H8000
        SHGSI_SELECTED = &H10000
    End Enum
End Class
