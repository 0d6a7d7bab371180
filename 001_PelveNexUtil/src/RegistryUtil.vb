' Reads and writes Windows registry entries for this application: a check for the Visual C++ 2013
' x86 runtime, and a file-extension association under HKEY_CLASSES_ROOT. RegistExtention maps an
' extension to a ProgID, which GetFileType builds from the product name plus ".0". It then gives
' that ProgID a description, an open command and an icon. ExistExtention, ExistFileType,
' RemoveExtention and RemoveFileType check or delete the same keys, and Refresh notifies the shell
' so the changes show after registering or removing.
Imports System.Runtime.InteropServices

Public Class RegistryUtil
    Private Const VC2013_86_KEY As String = "SOFTWARE\Microsoft\VisualStudio\12.0\VC\Runtimes\x86"

    ''' <summary>
    ''' Returns True only when the runtime key exists and its Installed value is 1; a missing key, a
    ''' missing value or any other number gives False.
    ''' </summary>
    Public Shared Function IsInstalledVc2013X86Runtime() As Boolean
        Using localKey = Microsoft.Win32.Registry.LocalMachine
            Dim key = localKey.OpenSubKey(VC2013_86_KEY)
            Try
                If key IsNot Nothing Then
                    ' A DWORD value unboxes straight into Integer?, and an absent value (Nothing)
                    ' gives one with no value; a value stored as another kind makes this cast
                    ' throw.
                    Dim value As Integer? = DirectCast(key.GetValue("Installed", Nothing), Integer?)
                    If value.HasValue Then
                        If value.Value = 1 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Finally
                If key IsNot Nothing Then
                    key.Close()
                End If
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Builds five keys: extension to ProgID, ProgID description, the shell\open verb with an empty
    ''' label, its command, and DefaultIcon. CreateSubKey opens keys that already exist, so calling
    ''' this again overwrites the values instead of failing.
    ''' </summary>
    Public Shared Sub RegistExtention(extension As String, startProcessName As String, description As String, product As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)
        Dim path As String = IO.Path.Combine(IO.Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName), startProcessName)
        ' The program path and %1, which the shell replaces with the opened file's path, are each
        ' quoted so paths with spaces stay single arguments.
        Dim command As String = """" & path & """ ""%1"""

        ' RemoveFileType and ExistFileType also call GetFileType, so the ProgID keys they touch
        ' match the ones written here.
        Dim progId As String = GetFileType(product)
        Dim verb As String = "open"
        Dim verbText As String = String.Empty
        Dim iconPath As String = path
        Dim iconIndex As Integer = 1 'Negative value means ResourceID.'

        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot

        Using key = reg.CreateSubKey(extension)
            key.SetValue(String.Empty, progId)
            key.Close()
        End Using

        Using key = reg.CreateSubKey(progId)
            ' Your easy-to-read file description.
            key.SetValue(String.Empty, description)
            key.Close()
        End Using

        Using key = reg.CreateSubKey(progId & "\shell\" & verb)
            key.SetValue(String.Empty, verbText)
            key.Close()
        End Using

        Using key = reg.CreateSubKey(progId & "\shell\" & verb & "\command")
            key.SetValue(String.Empty, command)
            key.Close()
        End Using

        Using key = reg.CreateSubKey(progId & "\DefaultIcon")
            ' Gives a value such as "<program path>,1", the icon at that index inside the program
            ' file.
            key.SetValue(String.Empty, iconPath & "," & iconIndex.ToString())
            key.Close()
        End Using

    End Sub


    ''' <summary>
    ''' Deletes the extension key with all its subkeys; the ProgID keys stay until RemoveFileType.
    ''' DeleteSubKeyTree throws when the key does not exist.
    ''' </summary>
    Public Shared Sub RemoveExtention(extension As String, product As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        reg.DeleteSubKeyTree(extension)
        reg.Close()
    End Sub


    ''' <summary>
    ''' Deletes the whole ProgID tree, including description, shell verbs and DefaultIcon, and
    ''' throws when that key is absent.
    ''' </summary>
    Public Shared Sub RemoveFileType(product As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)
        Dim progId As String = GetFileType(product)
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        reg.DeleteSubKeyTree(progId)
        reg.Close()
    End Sub


    ''' <summary>
    ''' Returns True only when the extension's default value equals the running application's
    ''' product name plus ".0", so an extension mapped to another program gives False.
    ''' </summary>
    Public Shared Function ExistExtention(extension As String) As Boolean
        Dim regClass As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        Dim key = regClass.OpenSubKey(extension)
        Try
            If key IsNot Nothing Then
                Dim openProg As String = CStr(key.GetValue(String.Empty))
                If (My.Application.Info.ProductName & ".0").Equals(openProg) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Finally
            If key IsNot Nothing Then
                key.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Checks only that the ProgID key exists; its values are not looked at.
    ''' </summary>
    Public Shared Function ExistFileType(product As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo) As Boolean
        Dim progId As String = GetFileType(product)
        Dim regClass As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        Dim key = regClass.OpenSubKey(progId)
        Try
            Return Not IsNothing(key)
        Finally
            If key IsNot Nothing Then
                key.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' For a product named X the ProgID is "X.0".
    ''' </summary>
    Private Shared Function GetFileType(product As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo) As String
        Return product.ProductName & ".0"
    End Function

    Public Shared Sub Refresh()
        ' SHCNE_ASSOCCHANGED tells the shell that file associations changed; it takes no items,
        ' hence the two zero pointers, and SHCNF_FLUSHNOWAIT returns without waiting for the
        ' shell.
        SHChangeNotify(HChangeNotifyEventID.SHCNE_ASSOCCHANGED, HChangeNotifyFlags.SHCNF_FLUSHNOWAIT Or HChangeNotifyFlags.SHCNF_NOTIFYRECURSIVE, IntPtr.Zero, IntPtr.Zero)
    End Sub

    <DllImport("shell32.dll")>
    Private Shared Sub SHChangeNotify(wEventID As HChangeNotifyEventID, uFlags As HChangeNotifyFlags, dwItem1 As IntPtr, dwItem2 As IntPtr)
    End Sub

    ' http://www.pinvoke.net/default.aspx/shell32.SHChangeNotify' Shell32 のコール
    ' Event constants for use with SHChangeNotify, taken from ShlObj.h
    <Flags()>
    Public Enum HChangeNotifyEventID
        SHCNE_ALLEVENTS = &H7FFFFFFF
        SHCNE_ASSOCCHANGED = &H8000000
        SHCNE_ATTRIBUTES = &H800
        SHCNE_CREATE = &H2
        SHCNE_DELETE = &H4
        SHCNE_DRIVEADD = &H100
        SHCNE_DRIVEADDGUI = &H10000
        SHCNE_DRIVEREMOVED = &H80
        SHCNE_EXTENDED_EVENT = &H4000000
        SHCNE_FREESPACE = &H40000
        SHCNE_MEDIAINSERTED = &H20
        SHCNE_MEDIAREMOVED = &H40
        SHCNE_MKDIR = &H8
        SHCNE_NETSHARE = &H200
        SHCNE_NETUNSHARE = &H400
        SHCNE_RENAMEFOLDER = &H20000
        SHCNE_RENAMEITEM = &H1
        SHCNE_RMDIR = &H10
        SHCNE_SERVERDISCONNECT = &H4000
        SHCNE_UPDATEDIR = &H1000
        SHCNE_UPDATEIMAGE = &H8000

        SHCNE_GLOBALEVENTS = &HC0581E0
    End Enum

    ' flags
    <Flags()>
    Public Enum HChangeNotifyFlags
        SHCNF_DWORD = &H3
        SHCNF_IDLIST = &H0
        SHCNF_PATHA = &H1
        SHCNF_PATHW = &H5
        SHCNF_PRINTERA = &H2
        SHCNF_PRINTERW = &H6
        SHCNF_FLUSH = &H1000
        SHCNF_FLUSHNOWAIT = &H2000
        SHCNF_NOTIFYRECURSIVE = &H10000
    End Enum
End Class
