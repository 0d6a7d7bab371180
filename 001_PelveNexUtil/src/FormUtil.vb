Imports System.Windows
Imports System.Windows.Interop

Public Class FormUtil
    Private Const SC_CLOSE As UInteger = &HF060UI
    Private Const MF_BYCOMMAND As UInteger = &H0UI
    Private Const MF_ENABLED As UInteger = &H0UI
    Private Const MF_GRAYED As UInteger = &H1UI

    ''' <summary>
    ''' Greys or restores the close item of the window's system menu, and with it the title bar's
    ''' close button and Alt+F4. The window must have its handle, so call it on Loaded or later.
    ''' </summary>
    Public Shared Sub EnableCloseButton(window As Window, enable As Boolean)
        Dim menu As IntPtr = NativeMethods.GetSystemMenu(New WindowInteropHelper(window).Handle, False)
        NativeMethods.EnableMenuItem(menu, SC_CLOSE, MF_BYCOMMAND Or If(enable, MF_ENABLED, MF_GRAYED))
    End Sub
End Class
