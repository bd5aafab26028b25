Imports System.Collections
Imports System.Diagnostics
Imports System.Text
Imports System.Xml
Imports Microsoft.Win32

''' <summary>
''' Installer1.Commit against Mono's registry and common application data folder. Each test starts
''' with neither the product key nor registration.dat, and both are put back as they were.
''' </summary>
Public Class InstallerCommitTests
    Implements IDisposable

    ''' <summary>
    ''' Registry path of the product's values; the constructor deletes this key so each test starts
    ''' without registration values, and Dispose writes any saved values back.
    ''' </summary>
    Private Const ProductKey As String = "SOFTWARE\MelteRio\LinkRepairTool"
    Private Const VendorKey As String = "SOFTWARE\MelteRio"
    Private ReadOnly folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QuickBooksRepair")
    Private ReadOnly registrationFile As String = Path.Combine(folder, "registration.dat")
    ''' <summary>
    ''' Captured when the test class is constructed, before any test creates the folder, so Dispose
    ''' removes the folder only when a test created it.
    ''' </summary>
    Private ReadOnly folderExisted As Boolean = Directory.Exists(folder)
    ''' <summary>
    ''' Tells Dispose whether to delete only the product key or the whole vendor key that
    ''' CreateSubKey may have created along the way.
    ''' </summary>
    Private ReadOnly vendorKeyExisted As Boolean
    Private ReadOnly savedFile As Byte()
    ''' <summary>
    ''' Value names and data found under the product key at construction; it stays empty when the
    ''' key was absent, and then Dispose recreates nothing.
    ''' </summary>
    Private ReadOnly savedValues As New Dictionary(Of String, Object)

    Public Sub New()
        ' An existing file is kept as bytes and then removed, so each test sees no registration
        ' file until something writes one.
        If File.Exists(registrationFile) Then
            savedFile = File.ReadAllBytes(registrationFile)
            File.Delete(registrationFile)
        End If
        Using vendor As RegistryKey = Registry.LocalMachine.OpenSubKey(VendorKey)
            vendorKeyExisted = vendor IsNot Nothing
        End Using
        Using product As RegistryKey = Registry.LocalMachine.OpenSubKey(ProductKey)
            If product IsNot Nothing Then
                For Each name As String In product.GetValueNames()
                    savedValues(name) = product.GetValue(name)
                Next
            End If
        End Using
        ' Passing False makes a missing key a no-op instead of an exception.
        Registry.LocalMachine.DeleteSubKeyTree(ProductKey, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' When the vendor key was absent beforehand, deleting it also removes the product key
        ' created under it; otherwise only the product key goes.
        Registry.LocalMachine.DeleteSubKeyTree(If(vendorKeyExisted, ProductKey, VendorKey), False)
        If savedValues.Count > 0 Then
            Using product As RegistryKey = Registry.LocalMachine.CreateSubKey(ProductKey)
                For Each pair As KeyValuePair(Of String, Object) In savedValues
                    product.SetValue(pair.Key, pair.Value)
                Next
            End Using
        End If
        ' Whatever a test wrote is removed first, so the file is either restored byte for byte
        ' from the saved copy or left absent.
        If File.Exists(registrationFile) Then File.Delete(registrationFile)
        If savedFile IsNot Nothing Then File.WriteAllBytes(registrationFile, savedFile)
        ' The delete is not recursive; the registration file has already been removed just above.
        If Not folderExisted AndAlso Directory.Exists(folder) Then Directory.Delete(folder)
    End Sub

    ''' <summary>
    ''' CreateSubKey creates the product key, and any missing parent keys, before the two values are
    ''' set.
    ''' </summary>
    Private Sub SetRegistration(ByVal serialNumber As String, ByVal licenseNumber As String)
        Using product As RegistryKey = Registry.LocalMachine.CreateSubKey(ProductKey)
            product.SetValue("Serial Number", serialNumber)
            product.SetValue("License Number", licenseNumber)
        End Using
    End Sub

    ''' <summary>
    ''' Install and Commit share one state dictionary, so Commit sees anything Install stored in it.
    ''' </summary>
    Private Shared Sub InstallAndCommit()
        Dim savedState As New Hashtable
        Using installer As New Installer1
            installer.Install(savedState)
            installer.Commit(savedState)
        End Using
    End Sub

    Private Function ReadEntry(ByVal appName As String) As XmlNode
        Dim document As New XmlDocument
        document.Load(registrationFile)
        ' Returns Nothing when no AppName element carries that Name, so a caller's
        ' SelectSingleNode on the result would throw and fail the test.
        Return document.SelectSingleNode("/Registration/AppName[@Name='" & appName & "']")
    End Function

    <Fact>
    Public Sub InstallerHostCommitCreatesIndentedUtf8RegistrationFile()
        SetRegistration("SN-1001", "LN-2002")

        ' Runs installutil under mono as a separate process in the test output directory, so the
        ' real install host drives Install and Commit; the wait is limited to 60 seconds.
        Dim host As New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe Migrate.dll") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        ' MONO_IOMAP set to all lets Mono resolve Windows-style paths despite case or separator
        ' differences.
        host.EnvironmentVariables("MONO_IOMAP") = "all"
        Using run As Process = Process.Start(host)
            Assert.True(run.WaitForExit(60000))
            Assert.Equal(0, run.ExitCode)
        End Using

        ' The decoder throws on bytes that are not valid UTF-8, and a leading byte order mark,
        ' decoded as U+FEFF, is trimmed so the declaration check starts at the real text.
        Dim text As String = New UTF8Encoding(False, True).GetString(File.ReadAllBytes(registrationFile)).TrimStart(ChrW(&HFEFF))
        Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8""?>", text)
        ' A line feed followed by two spaces shows the child element sits on its own line with
        ' two-space indentation.
        Assert.Contains(vbLf & "  <AppName Name=""Link Repair Tool"">", text)
        Dim entry As XmlNode = ReadEntry("Link Repair Tool")
        Assert.Equal("LN-2002", entry.SelectSingleNode("LicenseNumber").InnerText)
        Assert.Equal("SN-1001", entry.SelectSingleNode("SerialNumber").InnerText)
    End Sub

    <Fact>
    Public Sub CommitFillsEmptyValuesAndKeepsSetOnes()
        SetRegistration("SN-1001", "LN-2002")
        Directory.CreateDirectory(folder)
        ' The empty LicenseNumber should be filled from the registry, while SN-KEPT must survive
        ' even though the registry holds SN-1001.
        File.WriteAllText(registrationFile, "<Registration><AppName Name=""Link Repair Tool""><LicenseNumber></LicenseNumber>" &
                          "<SerialNumber>SN-KEPT</SerialNumber></AppName></Registration>")

        InstallAndCommit()

        Dim entry As XmlNode = ReadEntry("Link Repair Tool")
        Assert.Equal("LN-2002", entry.SelectSingleNode("LicenseNumber").InnerText)
        Assert.Equal("SN-KEPT", entry.SelectSingleNode("SerialNumber").InnerText)
    End Sub

    <Fact>
    Public Sub CommitAddsTheEntryWhereTheFileLacksIt()
        SetRegistration("SN-1001", "LN-2002")
        Directory.CreateDirectory(folder)
        ' The file holds only another application's entry, so Commit has to append a new entry and
        ' leave Other Tool unchanged.
        File.WriteAllText(registrationFile, "<Registration><AppName Name=""Other Tool""><LicenseNumber>L9</LicenseNumber>" &
                          "<SerialNumber>S9</SerialNumber></AppName></Registration>")

        InstallAndCommit()

        Assert.Equal("L9", ReadEntry("Other Tool").SelectSingleNode("LicenseNumber").InnerText)
        Dim entry As XmlNode = ReadEntry("Link Repair Tool")
        Assert.Equal("LN-2002", entry.SelectSingleNode("LicenseNumber").InnerText)
        Assert.Equal("SN-1001", entry.SelectSingleNode("SerialNumber").InnerText)
    End Sub

    <Fact>
    Public Sub CommitWritesNothingWithoutTheProductKey()
        ' No SetRegistration call here, so the product key is absent after the constructor.
        InstallAndCommit()

        Assert.False(File.Exists(registrationFile))
    End Sub

    <Fact>
    Public Sub CommitWritesNothingWithAnEmptySerialNumber()
        ' A license number alone is not enough; an empty serial number still leaves no file.
        SetRegistration("", "LN-2002")

        InstallAndCommit()

        Assert.False(File.Exists(registrationFile))
    End Sub

End Class
