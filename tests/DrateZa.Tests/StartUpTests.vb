Imports System.Diagnostics
Imports Program = DrateZa.DrateZa

''' <summary>Start-up, the form's own buttons and the session rules they rest on, against the QuickBooks stand-in.</summary>
<Collection("QuickBooks session")>
Public Class StartUpTests

    <Fact>
    Public Sub StartUpOpensTheSessionAndWarnsOfTheClosingDateAndTheSampleFile()
        Using dialogs As New Dialogs, form As frmDrateZa = ShowForm(CopySample())
            ' The label combines the nationality with the newest qbXML version that the sample
            ' lists.
            Assert.Equal("Running with US SDK(8.0) QuickBooks", form.lblNationality.Text)
            ' The closing-date warning appears before the sample-file warning, and there are no
            ' other messages.
            Assert.Equal(2, dialogs.Messages.Count)
            Assert.StartsWith("A closing date of 12/31/2025 has been detected", dialogs.Messages(0))
            Assert.StartsWith("The file that is open in QuickBooks is a sample data file.", dialogs.Messages(1))
            Assert.True(form.checkFixAP.Enabled And form.checkFixAR.Enabled And form.checkReceipts.Enabled And form.checkNonPosting.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("2.0", False, False, False, False)>
    <InlineData("2.1", False, True, False, False)>
    <InlineData("3.0", True, True, False, True)>
    Public Sub VersionGatesTurnOffWhatTheSessionCannotModify(ByVal version As String, ByVal fixAP As Boolean, ByVal fixAR As Boolean,
                                                           ByVal receipts As Boolean, ByVal nonPosting As Boolean)
        ' "1.0" is listed first, so the version under test is the newest. With "2.1", invoices can
        ' be modified but bills cannot, so only the bills message appears.
        Using dialogs As New Dialogs, form As frmDrateZa = ShowForm(WriteCompany({"1.0", version}))
            ' Receipts stays off at every version tested here. Non-posting turns on together with
            ' bills at "3.0".
            Assert.Equal({fixAP, fixAR, receipts, nonPosting},
                         {form.checkFixAP.Enabled, form.checkFixAR.Enabled, form.checkReceipts.Enabled, form.checkNonPosting.Enabled})
            Dim expected As New List(Of String)
            If Not fixAP Then expected.Add("This version of QuickBooks does not support modification of bills.")
            If Not fixAR Then expected.Add("This version of QuickBooks does not support modification of invoices.")
            ' When both are off, the bills message comes before the invoices message.
            Assert.Equal(expected, dialogs.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UseReportsTurnsTheDatePickersOffAndOnAndClearFormClearsTheForm()
        Using dialogs As New Dialogs, form As frmDrateZa = ShowForm(WriteCompany({"8.0"}))
            form.chkReports.Checked = True
            ' Repair by reports ignores dates, so both date pickers are disabled while it is
            ' checked.
            Assert.False(form.StartDateCtrl.Enabled Or form.EndDateCtrl.Enabled)
            form.chkReports.Checked = False
            Assert.True(form.StartDateCtrl.Enabled And form.EndDateCtrl.Enabled)

            form.checkFixAR.Checked = True
            form.checkReceipts.Checked = True
            form.chkReports.Checked = True
            form.statusLabel.Text = "Processing Complete!"
            form.cmdClearForm.PerformClick()
            Assert.False(form.checkFixAR.Checked Or form.checkReceipts.Checked Or form.chkReports.Checked)
            Assert.Equal("", form.statusLabel.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("CA3.0", "Canadian SDK(3.0)", 3.0)>
    <InlineData("7.0", "US SDK(7.0)", 7.0)>
    Public Sub SessionVersionGivesNationalityVersionAndRequestHeader(ByVal newest As String, ByVal nationality As String, ByVal version As Double)
        OpenSession(WriteCompany({"2.0", newest}))

        Assert.Equal(nationality, Program.GetNationality())
        Assert.Equal(version, Program.GetVersion())
        ' The header repeats the newest version exactly as listed, "CA" prefix included, while
        ' GetVersion returns only the number: "CA3.0" gives 3.0.
        Assert.Equal("<?xml version=""1.0""?>" & vbCrLf & "<?qbxml version=""" & newest & """?><QBXML />", Program.qbXMLAddProlog("<QBXML />"))
    End Sub

    <Theory>
    <InlineData("2025-12-31", "2025-12-31")>
    <InlineData(Nothing, "0001-01-01")>
    Public Sub GetClosingDateReadsTheAccountingPreferences(ByVal closingDate As String, ByVal expected As String)
        OpenSession(WriteCompany({"8.0"}, closingDate))

        ' With no ClosingDate element, the result is the earliest Date, 0001-01-01.
        Assert.Equal(Date.Parse(expected), Program.GetClosingDate())
    End Sub

    <Theory>
    <InlineData("true", True)>
    <InlineData("false", False)>
    Public Sub IsSampleFileReadsTheCompany(ByVal isSample As String, ByVal expected As Boolean)
        OpenSession(WriteCompany({"8.0"}, isSample:=isSample))

        Assert.Equal(expected, Program.IsSampleFile())
    End Sub

    <Fact>
    Public Sub LatestVersionIsTheNumericallyNewest()
        ' The versions are listed out of order, and as strings "3.0" would sort after "13.0". Only
        ' a numeric comparison picks 13.0.
        OpenSession(WriteCompany({"2.0", "13.0", "3.0"}))

        Assert.Equal("13.0", Program.qbXMLLatestVersion())
    End Sub

    ''' <summary>
    ''' Starts DrateZa.exe as a user would, on an X display of its own, and has xdotool act on its
    ''' windows; the program must then end by itself.
    ''' </summary>
    Private Shared Sub RunProgram(ByVal companyFile As String, ByVal xdotool As String)
        ' xvfb-run -a picks a free display. The shell starts the program in the background, runs
        ' xdotool, then waits for the program and exits with its code. If the program does not
        ' end, timeout makes that code nonzero and the assertion fails.
        Dim start As New ProcessStartInfo("xvfb-run", "-a sh -c 'timeout 30 mono DrateZa.exe & p=$!; timeout 30 xdotool " & xdotool & "; wait $p'") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        ' OpenSession sets the variable in this process, so it is removed first. Nothing then
        ' truly means that no company file is named.
        start.EnvironmentVariables.Remove("QB_COMPANY_FILE")
        If companyFile IsNot Nothing Then start.EnvironmentVariables("QB_COMPANY_FILE") = companyFile
        Using program As Process = Process.Start(start)
            program.WaitForExit()
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutQuickBooksRunningTheProgramSaysSoAndEnds()
        ' With no company file named, the program shows a window titled DrateZa. Pressing Return
        ' closes it, and the program must then exit with code 0.
        RunProgram(Nothing, "search --sync --name ^DrateZa$ windowfocus --sync %1 key Return")
    End Sub

    <Fact>
    Public Sub ExitEndsTheSessionAndTheProgram()
        ' Clicks at 5,5 inside the first window whose name is Exit, one second after it appears.
        RunProgram(WriteCompany({"8.0"}), "search --sync --name ^Exit$ sleep 1 mousemove --window %1 5 5 click 1")
    End Sub

End Class
