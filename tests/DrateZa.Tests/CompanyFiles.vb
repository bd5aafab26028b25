''' <summary>Company files for the QuickBooks stand-in, and a session on them through the module.</summary>
Friend Module CompanyFiles

    ''' <summary>Writes a company file with these qbXML versions, closing date and sample flag.</summary>
    Public Function WriteCompany(ByVal versions As String(), Optional ByVal closingDate As String = Nothing,
                                 Optional ByVal isSample As String = "false") As String
        Dim company As XElement =
            <CompanyFile>
                <HostRet><%= From v In versions Select <SupportedQBXMLVersion><%= v %></SupportedQBXMLVersion> %></HostRet>
                <CompanyRet><IsSampleCompany><%= isSample %></IsSampleCompany></CompanyRet>
                <PreferencesRet><AccountingPreferences>
                    <%= If(closingDate Is Nothing, Nothing, <ClosingDate><%= closingDate %></ClosingDate>) %>
                </AccountingPreferences></PreferencesRet>
                <Transactions/>
            </CompanyFile>
        Dim fileName As String = Path.GetTempFileName()
        company.Save(fileName)
        Return fileName
    End Function

    ''' <summary>A copy of the sample company file, for a test that changes it.</summary>
    Public Function CopySample() As String
        Dim fileName As String = Path.GetTempFileName()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleCompany.xml"), fileName, True)
        Return fileName
    End Function

    ''' <summary>
    ''' Shows the form on the company file until frmDrateZa_Shown has run; a Dialogs made before it
    ''' closes its messages.
    ''' </summary>
    Public Function ShowForm(ByVal companyFile As String) As frmDrateZa
        Environment.SetEnvironmentVariable("QB_COMPANY_FILE", companyFile)
        Dim form As New frmDrateZa
        form.Show()
        Dialogs.PumpUntil(Function() form.lblNationality.Text <> "")
        Return form
    End Function

    ''' <summary>Points the stand-in at the company file and opens the module's session on it.</summary>
    Public Sub OpenSession(ByVal companyFile As String)
        Environment.SetEnvironmentVariable("QB_COMPANY_FILE", companyFile)
        Global.DrateZa.DrateZa.StartQuickBooksSession()
    End Sub

End Module

''' <summary>The tests that share the module's QuickBooks session and its log files run one at a time.</summary>
<CollectionDefinition("QuickBooks session")>
Public Class QuickBooksSession
    Implements ICollectionFixture(Of LogFolder)
End Class

''' <summary>Removes the program's log folder after the tests, where it was not there before them.</summary>
Public NotInheritable Class LogFolder
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BralaTor")
    Private ReadOnly existed As Boolean = Directory.Exists(folder)

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not existed AndAlso Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
