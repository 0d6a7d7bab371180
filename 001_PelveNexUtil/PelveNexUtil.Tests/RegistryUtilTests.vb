Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports PelveNex.Util
Imports Xunit

Public Class RegistryUtilTests
    Private Const EXTENSION As String = ".pnxtest"
    Private Const VC2013_86_KEY As String = "SOFTWARE\Microsoft\VisualStudio\12.0\VC\Runtimes\x86"

    <Fact>
    Public Sub ExtensionAndFileTypeAreRegisteredFoundAndRemoved()
        ' ExistExtention compares with the running program's product name, as My.Application.Info gives it.
        Dim product As New AssemblyInfo(If(Reflection.Assembly.GetEntryAssembly(), GetType(RegistryUtil).Assembly))
        ' RegistExtention makes a file type key named ProductName & ".0", whose open command the
        ' test reads back below.
        RegistryUtil.RegistExtention(EXTENSION, "viewer.exe", "Test file", product)
        Assert.True(RegistryUtil.ExistExtention(EXTENSION))
        Assert.True(RegistryUtil.ExistFileType(product))
        Using command = Registry.ClassesRoot.OpenSubKey(product.ProductName & ".0\shell\open\command")
            ' The command must end with the program path and %1, each in its own quotes.
            Assert.EndsWith("viewer.exe"" ""%1""", CStr(command.GetValue(String.Empty)))
        End Using

        ' Removing the extension leaves the file type in place, so it needs its own RemoveFileType
        ' call.
        RegistryUtil.RemoveExtention(EXTENSION, product)
        Assert.False(RegistryUtil.ExistExtention(EXTENSION))
        Assert.True(RegistryUtil.ExistFileType(product))
        RegistryUtil.RemoveFileType(product)
        Assert.False(RegistryUtil.ExistFileType(product))
    End Sub

    <Fact>
    Public Sub Vc2013RuntimeCountsOnlyWhenInstalledIsOne()
        Try
            ' Writing under HKEY_LOCAL_MACHINE needs rights to write there.
            Using key = Registry.LocalMachine.CreateSubKey(VC2013_86_KEY)
                key.SetValue("Installed", 1, RegistryValueKind.DWord)
            End Using
            Assert.True(RegistryUtil.IsInstalledVc2013X86Runtime())
            ' Only Installed = 1 counts; the same key with 0 reads as not installed.
            Using key = Registry.LocalMachine.CreateSubKey(VC2013_86_KEY)
                key.SetValue("Installed", 0, RegistryValueKind.DWord)
            End Using
            Assert.False(RegistryUtil.IsInstalledVc2013X86Runtime())
        Finally
            ' Finally clears the key even when an assert fails; False keeps a missing key from
            ' throwing, and the last assert checks that no key at all reads as not installed.
            Registry.LocalMachine.DeleteSubKeyTree(VC2013_86_KEY, False)
        End Try
        Assert.False(RegistryUtil.IsInstalledVc2013X86Runtime())
    End Sub
End Class
