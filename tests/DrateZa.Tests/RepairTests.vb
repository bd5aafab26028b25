Imports System.Diagnostics
Imports System.Reflection
Imports Program = DrateZa.DrateZa

''' <summary>The OK button, demo mode, both repair modes and the rules they rest on, against the QuickBooks stand-in.</summary>
<Collection("QuickBooks session")>
Public Class RepairTests

    ''' <summary>
    ''' Text that demo mode shows in place of every discrepancy in a list except the first.
    ''' </summary>
    Private Const Withheld As String = "Transaction info only available in registered version"

    Private Shared Function Log(ByVal name As String) As String
        ' Reads a private shared field of the program module through reflection, so the tests use
        ' the same log paths the program writes to and never restate them.
        Return CStr(GetType(Program).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing))
    End Function

    Private Shared Function CallPrivate(ByVal name As String, ParamArray args As Object()) As Object
        ' Invokes a private shared method by name. MethodInfo.Invoke writes ByRef parameters back
        ' into the args array, and a caller that needs an output keeps its own array to read it
        ' from.
        Return GetType(Program).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>Puts a Notepad of the test's own first on PATH, which notes each file it is given.</summary>
    Private Shared Function RecordNotepad() As String
        ' A fresh folder under a new GUID name keeps each test's recording apart from any other
        ' test's.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim notepad As String = Path.Combine(folder, "notepad.exe")
        ' The "notepad.exe" here is a shell script. It appends all of its arguments as one line to
        ' opened.txt in the same folder, so each file the program opens becomes one line there.
        File.WriteAllText(notepad, "#!/bin/sh" & vbLf & "printf '%s\n' ""$*"" >> """ & folder & "/opened.txt""" & vbLf)
        Process.Start("chmod", "+x """ & notepad & """").WaitForExit()
        ' Prepending the folder with the ":" separator puts this script ahead of any other notepad
        ' on PATH, for this process and any process it starts.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(folder, "opened.txt")
    End Function

    ''' <summary>Waits for the recording Notepad to note this many files, and gives them.</summary>
    Private Shared Function Opened(ByVal record As String, ByVal count As Integer) As String()
        ' The program opens Notepad asynchronously, so the test pumps messages until the record
        ' holds at least count lines rather than reading it at once.
        Dialogs.PumpUntil(Function() File.Exists(record) AndAlso File.ReadAllLines(record).Length >= count)
        Return File.ReadAllLines(record)
    End Function

    Private Shared Sub DeleteLogs()
        ' Deleting both logs first means any text found in them later came from this test's run.
        File.Delete(Log("ErrorLogPath"))
        File.Delete(Log("TxnLogPath"))
    End Sub

    Private Shared Function Record(ByVal companyFile As String, ByVal txnID As String) As XElement
        ' Reloads the company file on every call, so it sees what the last Mod saved. Single
        ' throws if the TxnID is missing or appears twice.
        Return XDocument.Load(companyFile).Descendants("TxnID").Single(Function(id) id.Value = txnID).Parent
    End Function

    <Fact>
    Public Sub OkWithoutARorAPAsksForOneAndRunsNothing()
        Dim company As String = CopySample()
        Using dialogs As New Dialogs, form As frmDrateZa = ShowForm(company)
            ' ShowForm's start-up warnings are cleared, so only the messages caused by the click
            ' remain.
            dialogs.Messages.Clear()
            form.checkReceipts.Checked = True
            form.cmdFixLinks.PerformClick()

            Assert.Equal({"You must select either A/R, A/P, or both to repair."}, dialogs.Messages)
            ' An empty status label shows that no run started.
            Assert.Equal("", form.statusLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OkUnregisteredRunsDemoModeListingOnlyTheFirstDiscrepancy()
        Dim company As String = CopySample()
        ' The original bytes are kept to prove, after the form closes, that demo mode saved
        ' nothing to the company file.
        Dim before As Byte() = File.ReadAllBytes(company)
        Dim notepad As String = RecordNotepad()
        Using dialogs As New Dialogs, form As frmDrateZa = ShowForm(company)
            dialogs.Messages.Clear()
            DeleteLogs()
            form.checkFixAR.Checked = True
            form.checkFixAP.Checked = True
            ' PerformClick runs the whole repair before it returns. The Dialogs timer keeps
            ' ticking inside each modal loop and closes every box as it opens.
            form.cmdFixLinks.PerformClick()

            Assert.StartsWith("Since this product is not registered it is running in demo mode", dialogs.Messages(0))
            Assert.Equal({"3 discrepancies found in Accounts Receivable", "2 discrepancies found in Accounts Payable", "Processing Complete!"},
                         dialogs.Messages.Skip(1).Take(3))
            Assert.StartsWith("Some possibly damaged transactions could not be processed.", dialogs.Messages(4))
            ' With three A/R discrepancies, only the first shows its type, date and number; the
            ' other two show the withheld text. With two A/P discrepancies, one is withheld.
            Assert.Equal({"Invoice" & vbTab & "05/03/2026" & vbTab & "1002", Withheld, Withheld}, dialogs.Lists(0))
            Assert.Equal({"Bill" & vbTab & "05/03/2026" & vbTab & "B-78", Withheld}, dialogs.Lists(1))
            ' TXN-INV-1003 is the transaction that cannot be processed. It is written to the error
            ' log even in demo mode.
            Assert.Contains("TxnID : TXN-INV-1003", File.ReadAllText(Log("ErrorLogPath")))
            Assert.Contains(Log("ErrorLogPath"), Opened(notepad, 1))
            ' After a run, both A/R and A/P boxes are unchecked.
            Assert.False(form.checkFixAR.Checked Or form.checkFixAP.Checked)
        End Using
        Assert.Equal(before, File.ReadAllBytes(company))
    End Sub

    <Fact>
    Public Sub RepairByReportsMovesEachDiscrepantTransactionForwardAndBack()
        Dim company As String = CopySample()
        Dim notepad As String = RecordNotepad()
        OpenSession(company)
        DeleteLogs()
        Using dialogs As New Dialogs
            ' True in the second argument selects repair by reports. The two dates are passed but
            ' play no part in this run.
            Program.FixLinks(Program.GetNationality(), True, Date.Today, Date.Today, True, True, False, False, New ProgressBar, New Label, False)

            Assert.Equal("5 transactions were detected.", dialogs.Messages(0))
            Assert.Contains("Do you wish to view the list of transactions that were updated?", dialogs.Messages)
        End Using

        ' Each Mod raises EditSequence by one. TXN-INV-1002 starts at 1010, so after it is moved
        ' forward and back it reads 1012 with its date back at 2026-03-05. The last row is a
        ' record that is expected to keep its own values.
        For Each repaired As String() In {({"TXN-INV-1002", "1012", "2026-03-05"}), ({"TXN-PAY-2001", "1042", "2026-03-09"}),
                                           ({"TXN-INV-1004", "1032", "2026-03-16"}), ({"TXN-BILL-3002", "1072", "2026-03-05"}),
                                           ({"TXN-BILL-3003", "1082", "2026-03-11"}), ({"TXN-INV-1001", "1000", "2026-03-02"})}
            Assert.Equal({repaired(1), repaired(2)}, {Record(company, repaired(0)).<EditSequence>.Value, Record(company, repaired(0)).<TxnDate>.Value})
        Next
        Dim updated As String() = File.ReadAllLines(Log("TxnLogPath"))
        ' One "TxnType: " line per moved transaction, matching the five that were detected.
        Assert.Equal(5, updated.Count(Function(line) line.StartsWith("TxnType: ")))
        ' A Bill with no reference number still writes the RefNum label, followed by an empty
        ' value.
        Assert.Contains(updated, Function(line) line.StartsWith("TxnType: Bill  Date: 03/11/2026  RefNum:   Name: Sugar Co"))
        Assert.Contains("TxnID : TXN-INV-1003", File.ReadAllText(Log("ErrorLogPath")))
        ' The error log is opened before the transaction log.
        Assert.Equal({Log("ErrorLogPath"), Log("TxnLogPath")}, Opened(notepad, 2))
    End Sub

    <Fact>
    Public Sub RepairByDatesMovesEveryTransactionOfTheChosenTypesInTheRange()
        Dim company As String = CopySample()
        OpenSession(company)
        Using dialogs As New Dialogs
            ' Repair by dates with all four types selected moves every record dated 5 to 7 March
            ' 2026.
            Program.FixLinks(Program.GetNationality(), False, #3/5/2026#, #3/7/2026#, True, True, True, True, New ProgressBar, New Label, False)

            Assert.Contains("Processing Complete!", dialogs.Messages)
            ' An end date before the start date is an empty range: it runs, and nothing moves.
            Program.FixLinks(Program.GetNationality(), False, #3/7/2026#, #3/5/2026#, True, True, True, True, New ProgressBar, New Label, False)
        End Using

        ' A fresh copy of the sample is the baseline, because the test's own copy has been
        ' modified.
        Dim original As XDocument = XDocument.Load(CopySample())
        For Each before As XElement In original.Root.Element("Transactions").Elements()
            Dim after As XElement = Record(company, before.<TxnID>.Value)
            ' TxnDate values use yyyy-mm-dd form, so comparing the strings orders them as dates.
            Dim moved As Boolean = before.<TxnDate>.Value >= "2026-03-05" AndAlso before.<TxnDate>.Value <= "2026-03-07"
            ' A record in the range gains 2, one Mod forward and one back. Every other record
            ' gains 0, which also shows that the reversed-range run moved nothing.
            Assert.Equal(CLng(before.<EditSequence>.Value) + If(moved, 2, 0), CLng(after.<EditSequence>.Value))
            Assert.Equal(before.<TxnDate>.Value, after.<TxnDate>.Value)
        Next
    End Sub

    <Fact>
    Public Sub ProtectThenUnprotectGivesTheBytesBackAndOtherBytesGiveNothing()
        Dim data As Byte() = {0, 1, 2, 3, 4, 1, 2, 3, 4}

        Assert.Equal(data, Program.DPS.Unprotect(Program.DPS.Protect(data)))
        ' Bytes that Protect did not produce give Nothing rather than an exception.
        Assert.Null(Program.DPS.Unprotect(New Byte(250) {}))
    End Sub

    Private Shared Function Txn(ByVal id As String, ByVal openBalance As Double) As Program.transaction
        ' Only txnID and openBalance are set, because those are the only fields the discrepancy
        ' check compares.
        Return New Program.transaction With {.txnID = id, .openBalance = openBalance}
    End Function

    Private Shared Function Keyed(ParamArray txns As Program.transaction()) As Collection
        Dim list As New Collection
        For Each t As Program.transaction In txns
            ' Each transaction is keyed by its txnID. A duplicate ID makes Collection.Add throw.
            list.Add(t, t.txnID)
        Next
        Return list
    End Function

    <Fact>
    Public Sub DiscrepanciesAreBalancesThatDifferAndIDsInOneListOnly()
        Dim discrepancies As New Collection

        ' A matches in both lists and is dropped. B differs (5 against 0). C exists only in the
        ' first list and D only in the second.
        CallPrivate("BuildDiscrepancyList", Keyed(Txn("A", 10), Txn("B", 5), Txn("C", 1)), Keyed(Txn("A", 10), Txn("B", 0), Txn("D", 3)), discrepancies)

        Assert.Equal({"B", "C", "D"}, discrepancies.Cast(Of Program.transaction)().Select(Function(t) t.txnID))
        ' For B, whose balance differs, the entry kept is the one from the first list, with
        ' balance 5.
        Assert.Equal(5.0, CType(discrepancies("B"), Program.transaction).openBalance)
    End Sub

    Private Shared Function Report(ByVal statusCode As String) As String
        ' The first row carries columns 2 to 8 in order, ending with the TxnID in column 8. The
        ' second row has column 8 before column 7, so it does not end in the TxnID.
        Return <QBXML><QBXMLMsgsRs><GeneralDetailReportQueryRs statusCode=<%= statusCode %> statusMessage="Status"><ReportRet><ReportData>
                   <DataRow><ColData colID="2" value="2026-03-05"/><ColData colID="3" value="1002"/><ColData colID="4" value="Bob"/>
                       <ColData colID="5" value="250.00"/><ColData colID="6" value="150.00"/><ColData colID="7" value="Invoice"/><ColData colID="8" value="T1"/></DataRow>
                   <DataRow><ColData colID="2" value="2026-03-06"/><ColData colID="8" value="T2"/><ColData colID="7" value="Bill"/></DataRow>
               </ReportData></ReportRet></GeneralDetailReportQueryRs></QBXMLMsgsRs></QBXML>.ToString()
    End Function

    <Fact>
    Public Sub ReportRowsBecomeTransactionsAndRowsNotEndingInTheTxnIDAreSkipped()
        Dim list As New Collection

        CallPrivate("ParseGeneralDetailReportResponse", Report("0"), list)

        Dim t As Program.transaction = CType(Assert.Single(list.Cast(Of Object)()), Program.transaction)
        ' Columns map as follows: 2 is the date, 3 the reference number, 4 the name, 5 the amount,
        ' 6 the open balance, 7 the type and 8 the TxnID.
        Assert.Equal({"T1", "Invoice", "1002", "Bob"}, {t.txnID, t.txnType, t.refNum, t.entityName})
        Assert.Equal({250.0, 150.0}, {t.amount, t.openBalance})
        Assert.Equal(#3/5/2026#, t.txnDate)
    End Sub

    <Fact>
    Public Sub AReportWithAnErrorStatusLeavesTheListAsItWas()
        ' The list is seeded with A so the test can show that a failed report neither clears it
        ' nor adds to it.
        Dim list As Collection = Keyed(Txn("A", 1))
        Using dialogs As New Dialogs
            ' Status code 3000 is nonzero, so parsing stops with an error message before it reads
            ' any row.
            CallPrivate("ParseGeneralDetailReportResponse", Report("3000"), list)

            Assert.StartsWith("Error getting report list", Assert.Single(dialogs.Messages))
        End Using
        Assert.Equal("A", Assert.Single(list.Cast(Of Program.transaction)()).txnID)
    End Sub

    <Fact>
    Public Sub ReportTypesWithoutAModRequestAreNotSupported()
        ' Report type names are mapped to request names. A type with no Mod request is returned
        ' with the prefix "Not Supported ".
        Assert.Equal("Not Supported Estimate", CallPrivate("ProcessTxnType", "Estimate"))
        Assert.Equal("BillPaymentCheck", CallPrivate("ProcessTxnType", "Bill Pmt -Check"))
    End Sub

    <Fact>
    Public Sub AModWithAStaleEditSequenceFailsChangesNothingAndInRangeModeGoesToTheErrorLog()
        Dim company As String = CopySample()
        Dim notepad As String = RecordNotepad()
        OpenSession(company)
        DeleteLogs()
        ' EditSequence 999 does not match the record's 1010, so the Mod is refused with status
        ' 3200 before any field changes.
        Dim stale As New Program.txnInfo With {.txnID = "TXN-INV-1002", .editSeq = "999"}
        ' The fifth element is empty on the way in and receives the error text on the way out.
        Dim args As Object() = {"US", "Invoice", #3/6/2026#, stale, ""}

        Assert.False(CBool(CallPrivate("ChangeTxnDate", args)))
        Assert.Contains("out-of-date", CStr(args(4)))
        ' Both the EditSequence and the date are unchanged, because a refused Mod does not save
        ' the file.
        Assert.Equal({"1010", "2026-03-05"}, {Record(company, "TXN-INV-1002").<EditSequence>.Value, Record(company, "TXN-INV-1002").<TxnDate>.Value})

        Using dialogs As New Dialogs
            Assert.False(CBool(CallPrivate("ChangeTxnDateList", "US", "Invoice", #3/6/2026#, New Collection From {stale})))
            ' A run over a day without transactions closes the error log and offers it.
            Program.FixLinks(Program.GetNationality(), False, #1/1/2020#, #1/1/2020#, True, False, False, False, New ProgressBar, New Label, False)

            Assert.StartsWith("Some possibly damaged transactions could not be processed.", dialogs.Messages.Last())
        End Using
        ' Error log lines take the form "TxnID : " followed by the ID, " : " and the status
        ' message.
        Assert.Contains("TxnID : TXN-INV-1002 : The provided edit sequence ""999"" is out-of-date.", File.ReadAllText(Log("ErrorLogPath")))
        ' Only the error log is offered, because no transaction was updated.
        Assert.Equal({Log("ErrorLogPath")}, Opened(notepad, 1))
    End Sub

End Class
