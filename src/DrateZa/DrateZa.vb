' Connects to QuickBooks through the qbXML request processor and repairs transactions by moving
' each one's date a day forward and then back again. StartQuickBooksSession opens the connection
' and session ticket and records the qbXML version; every later request depends on that version
' through qbXMLAddProlog and the version gates in FixLinks. FixLinks either compares two
' open-balance reports to find mismatched transactions, or walks a date range and queries each
' transaction type for each day. Both paths send paired Mod requests through ChangeTxnDate, each
' carrying the latest EditSequence. Results go to two text logs held in module fields, which
' FixLinks closes and offers to the user; EndQuickBooksSession closes the session afterwards.
Imports QBXMLRP2Lib
Imports System.IO
Module DrateZa

    ''' <summary>
    ''' Request processor shared by every request in the module. It is created in
    ''' StartQuickBooksSession, so that call must come before any method here that sends a request.
    ''' </summary>
    Private qbXMLCOM As RequestProcessor2
    ''' <summary>
    ''' Session ticket returned by BeginSession. It is passed with every ProcessRequest call and to
    ''' EndSession.
    ''' </summary>
    Private strTicket As String
    ''' <summary>
    ''' Set only after BeginSession returns, so the error handler in StartQuickBooksSession ends a
    ''' session only when one was actually begun.
    ''' </summary>
    Private booSessionBegun As Boolean
    ''' <summary>
    ''' Highest session qbXML version with any country prefix removed; for example "CA2.0" becomes
    ''' "2.0". Val of this string drives every version check in the module.
    ''' </summary>
    Private qbVersion As String
    ''' <summary>
    ''' The same version exactly as reported, prefix kept. This is the text placed in the qbxml
    ''' prolog by qbXMLAddProlog.
    ''' </summary>
    Private qbVerStr As String
    ''' <summary>
    ''' After GetQBNationalityAndVersion this holds the full text it returns, not just the country
    ''' name.
    ''' </summary>
    Private qbNationality As String
    Private isDemoVersion As Boolean = False
    Const constCanadianVersion As String = "CA2.0"
    ''' <summary>
    ''' Computed once, when the module is first used, so every entry written during one process goes
    ''' to the same timestamped file under getDataPath.
    ''' </summary>
    Private TxnLogPath As String = getDataPath() & "\updated transactions " & DateTime.Now.ToString("MM-dd-yy-hh-mm-ss") & ".txt"
    ''' <summary>
    ''' The streams open on the first entry written and are closed at the end of FixLinks. The flags
    ''' record whether anything was logged since, and are cleared once FixLinks has offered the log.
    ''' </summary>
    Private TxnLog As FileStream = Nothing
    Private TxnLogOut As StreamWriter = Nothing
    Private bTxnsLogged As Boolean = False
    ''' <summary>
    ''' Built the same way as TxnLogPath, with its own timestamp taken at module start.
    ''' </summary>
    Private ErrorLogPath As String = getDataPath() & "\errors " & DateTime.Now.ToString("MM-dd-yy-hh-mm-ss") & ".txt"
    Private ErrorLog As FileStream = Nothing
    Private ErrorLogOut As StreamWriter = Nothing
    Private bErrorsLogged As Boolean = False
    ''' <summary>
    ''' Message logged for each transaction skipped because its type is unmapped or the session's
    ''' qbXML version is too low for its Mod request.
    ''' </summary>
    Private strTxnNotSupported As String = "Modification of this transaction type is not supported by the current version of the SDK"
    ''' <summary>
    ''' The four x fields are joined in the order x1, x2, x3, x4 and UTF-8 encoded as the entropy
    ''' for DPS.Protect and DPS.Unprotect. Data protected with one set of values can only be
    ''' unprotected with the same values in the same order.
    ''' </summary>
    Private x3 As String = "ENTROPY_PART_3"
    Private x4 As String = "ENTROPY_PART_4"
    Private x2 As String = "ENTROPY_PART_2"
    Private x1 As String = "ENTROPY_PART_1"

    ''' <summary>
    ''' Returns the tool's folder under the all-users application data folder, creating each of the
    ''' two levels if it is missing, so callers can create files there without checking. Each call
    ''' repeats the checks; both log path fields call it while the module initialises.
    ''' </summary>
    Public Function getDataPath() As String
        Dim dataPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
        dataPath &= "\BralaTor"
        If Not Directory.Exists(dataPath) Then Directory.CreateDirectory(dataPath)

        dataPath &= "\Link Repair Tool"
        If Not Directory.Exists(dataPath) Then Directory.CreateDirectory(dataPath)

        Return dataPath

    End Function

    ''' <summary>
    ''' Opens the connection and a session on the open company file, then records the version. Any
    ''' failure shows a message and ends the process with End, so callers never continue without a
    ''' session.
    ''' </summary>
    Public Sub StartQuickBooksSession()

        qbXMLCOM = New RequestProcessor2
        booSessionBegun = False

        ' The handler covers OpenConnection, BeginSession and the version read. Creating the
        ' processor above this line is outside it.
        On Error GoTo StartQBConnErrHandler
        qbXMLCOM.OpenConnection("", "BralaTor Link Repair Tool")

        ' An empty file name with qbFileOpenDoNotCare attaches to whichever company file
        ' QuickBooks has open, in whatever mode it was opened.
        strTicket = qbXMLCOM.BeginSession("", QBFileMode.qbFileOpenDoNotCare)
        booSessionBegun = True

        ' Must follow BeginSession because it needs the ticket. qbXMLAddProlog, and so every
        ' request built later, depends on the version it stores.
        GetQBNationalityAndVersion()

    Exit Sub

StartQBConnErrHandler:

        Dim strSysOut As String = "Please start QuickBooks and open the file you wish to work with before starting the Link Repair Tool."
        ' Three HRESULTs get their own message. Each of these branches closes the connection and
        ' ends the program.
        If Err.Number = -2147220458 Then
            MsgBox("You must have QuickBooks running with the company" & vbNewLine & _
                    "file open to use this program." & vbNewLine & strSysOut)
            qbXMLCOM.CloseConnection()
            End
        ElseIf Err.Number = -2147220446 Then
            MsgBox("This QuickBooks company file is open in single user mode and" & vbNewLine & _
                    "another application is already accessing it.  Please exit the" & vbNewLine & _
                    "other application and run this application again.", MsgBoxStyle.OkOnly)
            qbXMLCOM.CloseConnection()
            End
        ElseIf Err.Number = -2147220457 Then
            MsgBox("QuickBooks appears to be running but no file is open. " & strSysOut)
            qbXMLCOM.CloseConnection()
            End
        Else
            MsgBox("Unable to connect to QuickBooks, HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & _
                        vbCrLf & Err.Description & vbCrLf & vbCrLf & strSysOut)
            ' Only this branch ends a begun session, since the failure may have come from
            ' GetQBNationalityAndVersion after BeginSession succeeded.
            If booSessionBegun Then qbXMLCOM.EndSession(strTicket)
            qbXMLCOM.CloseConnection()
            End
        End If

    End Sub


    ''' <summary>
    ''' Returns the text stored by GetQBNationalityAndVersion, for example "US SDK(7.0)", or an
    ''' empty value if that method has not run.
    ''' </summary>
    Public Function GetNationality() As String
        GetNationality = qbNationality
    End Function


    ''' <summary>
    ''' Val reads the leading numeric part of the stripped version, so "7.0" gives 7. An unset or
    ''' non-numeric version gives 0.
    ''' </summary>
    Public Function GetVersion() As Double
        GetVersion = Val(qbVersion)
    End Function

    ''' <summary>
    ''' Takes the last entry of the session's supported version list as the version to use. A CA, UK
    ''' or OZ prefix is moved into the country name and removed from qbVersion, while qbVerStr keeps
    ''' the prefix. Without a prefix the country stays "US".
    ''' </summary>
    Public Function GetQBNationalityAndVersion() As String

        Dim strQBXMLVersions() As String

        strQBXMLVersions = qbXMLCOM.QBXMLVersionsForSession(strTicket)

        qbNationality = "US"

        ' UBound gives the last index, so a list such as {"1.0", "2.0", "CA2.0"} selects "CA2.0".
        qbVerStr = strQBXMLVersions(UBound(strQBXMLVersions))
        qbVersion = qbVerStr

        ' The three checks run in sequence on the already trimmed string; each one removes only
        ' two characters.
        If qbVersion.StartsWith("CA") Then
            qbNationality = "Canadian"
            qbVersion = qbVersion.Remove(0, 2)
        End If

        If qbVersion.StartsWith("UK") Then
            qbNationality = "United Kingdom"
            qbVersion = qbVersion.Remove(0, 2)
        End If

        If qbVersion.StartsWith("OZ") Then
            qbNationality = "Australian"
            qbVersion = qbVersion.Remove(0, 2)
        End If

        ' Worked example: "CA2.0" leaves qbVersion "2.0" and produces "Canadian SDK(2.0)". An
        ' unprefixed "7.0" produces "US SDK(7.0)".
        qbNationality = qbNationality + " SDK(" + qbVersion + ")"

        GetQBNationalityAndVersion = qbNationality

    End Function

    ''' <summary>
    ''' One row of an open-balance report, filled by ParseGeneralDetailReportResponse. The
    ''' comparison operators look only at txnID, so two rows of the same transaction with different
    ''' balances count as equal.
    ''' </summary>
    Public Structure transaction
        Public txnID As String
        Public txnType As String
        Public txnDate As DateTime
        Public refNum As String
        Public entityName As String
        Public amount As Double
        Public openBalance As Double
        ''' <summary>
        ''' Resets every field. Assigning Nothing to txnDate gives DateTime.MinValue.
        ''' </summary>
        Sub clear()
            txnID = ""
            txnType = ""
            txnDate = Nothing
            refNum = ""
            entityName = ""
            amount = 0
            openBalance = 0
        End Sub
        Public Overloads Shared Operator <>(ByVal t1 As transaction, ByVal t2 As transaction) As Boolean
            If t1.txnID <> t2.txnID Then Return True Else Return False
        End Operator
        Public Overloads Shared Operator =(ByVal t1 As transaction, ByVal t2 As transaction) As Boolean
            If t1.txnID = t2.txnID Then Return True Else Return False
        End Operator
        ''' <summary>
        ''' The ordering operators use Visual Basic string comparison of the IDs, so they follow the
        ''' project's Option Compare setting.
        ''' </summary>
        Public Overloads Shared Operator >(ByVal t1 As transaction, ByVal t2 As transaction) As Boolean
            If t1.txnID > t2.txnID Then Return True Else Return False
        End Operator
        Public Overloads Shared Operator <(ByVal t1 As transaction, ByVal t2 As transaction) As Boolean
            If t1.txnID < t2.txnID Then Return True Else Return False
        End Operator

    End Structure


    ''' <summary>
    ''' Runs one repair pass and then reports the results. With UseReports set, it pulls each chosen
    ''' ledger's open-balance report twice and repairs transactions whose rows differ. Otherwise it
    ''' moves every supported transaction dated from dtStartDate to dtEndDate forward and back.
    ''' fixReceipts, fixNonPosting and the two dates are read only in the date range mode; the
    ''' result is always True.
    ''' </summary>
    Public Function FixLinks(ByRef strNationality As String, ByRef UseReports As Boolean, ByRef dtStartDate As DateTime, _
                                    ByRef dtEndDate As DateTime, ByVal fixAR As Boolean, ByVal fixAP As Boolean, _
                                    ByVal fixReceipts As Boolean, ByVal fixNonPosting As Boolean, ByRef pBar As ProgressBar, _
                                    ByRef statusLabel As Label, ByRef bDemo As Boolean) As Boolean

        ' The cursor is saved here and restored once both modes finish, before any result messages
        ' are shown.
        Dim currentCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        FixLinks = True

        Dim numTransactionsRepaired As Integer = 0

        ' Demo mode forces report mode. Because UseReports is ByRef, the caller's variable is
        ' changed too. No Mod is sent in demo mode; the lists are only displayed.
        If bDemo Then
            UseReports = True
            MsgBox("Since this product is not registered it is running in demo mode and has limited functionality" + vbCrLf + vbCrLf + _
                   "The program defaults to run using reports and will only display the first occurance of a discrepancy found in the reports. The data will also not be repaired.")
        End If

        If UseReports Then

            ' One base step plus four per ledger: two report fetches, the comparison, and one
            ' closing step. With both ledgers ticked the Maximum is 9.
            Dim iTaskSteps As Integer = 1

            If fixAR Then iTaskSteps = iTaskSteps + 4
            If fixAP Then iTaskSteps = iTaskSteps + 4

            pBar.Minimum = 1
            pBar.Maximum = iTaskSteps
            pBar.Value = 1
            pBar.Step = 1

            ' Shared by every Mod in report mode. Each ChangeTxnDate call overwrites it with the
            ' latest statusMessage.
            Dim strAddLinksReturnMsg As String = ""

            If fixAR Then

                Dim txnList As Collection
                Dim txnListByDate As Collection
                Dim txnDiscrepancyList As Collection

                Dim strXMLResponse As String

                txnList = New Collection()
                txnListByDate = New Collection()
                txnDiscrepancyList = New Collection

                statusLabel.Text = "Processing standard open invoice report..."
                ' The same report is fetched with two open-balance bases, "Today" and
                ' "ReportEndDate". A transaction whose balance differs between the two, or that
                ' appears in only one, becomes a discrepancy.
                strXMLResponse = GeneralDetailReport("OpenInvoices", "Today")
                ParseGeneralDetailReportResponse(strXMLResponse, txnList)
                pBar.PerformStep()
                pBar.Focus()

                statusLabel.Text = "Processing open invoice report by report date..."
                strXMLResponse = GeneralDetailReport("OpenInvoices", "ReportEndDate")
                ParseGeneralDetailReportResponse(strXMLResponse, txnListByDate)
                pBar.PerformStep()
                pBar.Focus()

                statusLabel.Text = "Building discrepancy list..."
                BuildDiscrepancyList(txnList, txnListByDate, txnDiscrepancyList)
                pBar.PerformStep()
                pBar.Focus()

                If bDemo Then

                    ' In demo mode the count is shown and the list is displayed with details for
                    ' the first row only. The bar still advances one step to match the four
                    ' counted for this ledger.
                    Dim AR As Integer = txnDiscrepancyList.Count
                    MsgBox(CType(AR, String) & " discrepancies found in Accounts Receivable")
                    If AR > 0 Then DisplayDiscrepancyList(txnDiscrepancyList, "Accounts Receivable", bDemo)
                    pBar.PerformStep()
                    pBar.Focus()

                Else

                    Dim counter As Integer = 0
                    Dim max As Integer = txnDiscrepancyList.Count
                    ' Counts every discrepancy, including those later logged as unsupported or
                    ' failed. The final message reports this number.
                    numTransactionsRepaired = max
                    ' Switches the bar to one step per transaction only when there are more
                    ' transactions than task steps. For example, with only fixAR ticked iTaskSteps
                    ' is 5, so 12 discrepancies give a Maximum of 12, while 3 leave it at 5.
                    If max > iTaskSteps Then
                        pBar.Minimum = 1
                        pBar.Maximum = max
                        pBar.Value = 1
                        pBar.Step = 1
                    End If

                    ' Each discrepancy is moved one day later and then back to its report date.
                    ' The second Mod carries the EditSequence returned by the first. Only a
                    ' transaction where both Mods succeed reaches the updated log.
                    For Each tr As DrateZa.transaction In txnDiscrepancyList

                        Dim strQueryRs As String
                        Dim txnInfo As DrateZa.txnInfo
                        Dim strTxnType As String

                        counter = counter + 1
                        statusLabel.Text = "Updating transaction " & CType(counter, String) & " of  " & CType(max, String)
                        ' Discount rows are resolved through a TransactionQuery, on qbXML 4.0 or
                        ' later, to the discounted transaction's own type. ProcessTxnType then
                        ' maps that type again.
                        strTxnType = ProcessTxnType(tr.txnType)
                        If strTxnType = "Discount" Then
                            If Val(qbVersion) < 4.0 Then
                                LogException(tr, strTxnNotSupported)
                                Continue For
                            End If
                            If DetermineTransactionType(strNationality, tr) = False Then
                                LogException(tr, "Error getting txn type of discount")
                                Continue For
                            Else
                                strTxnType = ProcessTxnType(tr.txnType)
                            End If
                        End If

                        ' Version gates: each listed type is logged and skipped when the session
                        ' version is below the one given for it. Mapped types not listed here,
                        ' such as Invoice or Bill, are always attempted.
                        If InStr(strTxnType, "Not Supported") > 0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "ReceivePayment" And Val(qbVersion) < 6.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "CreditMemo" And Val(qbVersion) < 3.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "JournalEntry" And Val(qbVersion) < 6.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "SalesOrder" And Val(qbVersion) < 3.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "SalesReceipt" And Val(qbVersion) < 5.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "Check" And Val(qbVersion) < 6.0 Then
                            LogException(tr, strTxnNotSupported)
                        Else
                            ' The request and return element names are built from the type prefix;
                            ' for example "CreditMemo" gives CreditMemoQueryRq and CreditMemoRet.
                            strQueryRs = TxnQuery(strNationality, strTxnType + "QueryRq", tr.txnID)
                            txnInfo = ParseQueryResponse(strQueryRs, strTxnType + "Ret")
                            ' editSeq stays Nothing when the response has no matching Ret element.
                            ' That includes the plain error text TxnQuery returns after a failed
                            ' request, because it loads as no XML.
                            If txnInfo.editSeq IsNot Nothing Then
                                ' tr.txnDate is the date read from the report. A transaction on
                                ' day D goes to D+1, then back to D using the EditSequence the
                                ' first call stored in txnInfo. If the first Mod fails, the second
                                ' is not tried.
                                If Not ChangeTxnDate(strNationality, strTxnType, tr.txnDate.AddDays(1), txnInfo, strAddLinksReturnMsg) Then
                                    LogException(tr, "Error changing date")
                                Else
                                    If Not ChangeTxnDate(strNationality, strTxnType, tr.txnDate, txnInfo, strAddLinksReturnMsg) Then
                                        LogException(tr, "Error changing date back")
                                    Else
                                        LogTransaction(tr, "")
                                    End If
                                End If
                            Else
                                LogException(tr, "Error! Null transaction info returned from ParseQueryResponse")
                            End If
                            ' The per-transaction step applies only when the bar was rescaled
                            ' above.
                            If max > iTaskSteps Then pBar.PerformStep()
                        End If

                    Next


                    txnList = Nothing
                    txnListByDate = Nothing
                    ' Closing step for this ledger, one of the four counted in iTaskSteps.
                    pBar.PerformStep()
                    pBar.Focus()

                End If

            End If


            ' Same sequence as the receivables branch, using the unpaid bills report and the
            ' payables version gates. Its discrepancy count is added to the receivables count.
            If fixAP Then

                Dim txnList As Collection
                Dim txnListByDate As Collection
                Dim txnDiscrepancyList As Collection

                Dim strXMLResponse As String

                txnList = New Collection()
                txnListByDate = New Collection()
                txnDiscrepancyList = New Collection

                statusLabel.Text = "Processing standard unpaid bills detail report..."
                strXMLResponse = GeneralDetailReport("UnpaidBillsDetail", "Today")
                ParseGeneralDetailReportResponse(strXMLResponse, txnList)
                pBar.PerformStep()
                pBar.Focus()

                statusLabel.Text = "Processing unpaid bills detail report by report date..."
                strXMLResponse = GeneralDetailReport("UnpaidBillsDetail", "ReportEndDate")
                ParseGeneralDetailReportResponse(strXMLResponse, txnListByDate)
                pBar.PerformStep()
                pBar.Focus()

                statusLabel.Text = "Building discrepancy list..."
                BuildDiscrepancyList(txnList, txnListByDate, txnDiscrepancyList)
                pBar.PerformStep()
                pBar.Focus()

                If bDemo Then

                    Dim AP As Integer = txnDiscrepancyList.Count
                    MsgBox(CType(AP, String) & " discrepancies found in Accounts Payable")
                    If AP > 0 Then DisplayDiscrepancyList(txnDiscrepancyList, "Accounts Payable", bDemo)
                    pBar.PerformStep()
                    pBar.Focus()

                Else

                    Dim counter As Integer = 0
                    Dim max As Integer = txnDiscrepancyList.Count
                    ' Adds to the receivables total, so the final message covers both ledgers.
                    numTransactionsRepaired = numTransactionsRepaired + max
                    If max > iTaskSteps Then
                        pBar.Minimum = 1
                        pBar.Maximum = max
                        pBar.Value = 1
                        pBar.Step = 1
                    End If

                    For Each tr As DrateZa.transaction In txnDiscrepancyList

                        Dim txnInfo As DrateZa.txnInfo
                        Dim strQueryRs As String
                        Dim strTxnType As String

                        counter = counter + 1
                        statusLabel.Text = "Updating transaction " & CType(counter, String) & " of  " & CType(max, String)

                        strTxnType = ProcessTxnType(tr.txnType)
                        If strTxnType = "Discount" Then
                            If Val(qbVersion) < 4.0 Then
                                LogException(tr, strTxnNotSupported)
                                Continue For
                            End If
                            If DetermineTransactionType(strNationality, tr) = False Then
                                LogException(tr, "Error getting txn type of discount")
                                Continue For
                            Else
                                strTxnType = ProcessTxnType(tr.txnType)
                            End If
                        End If

                        If InStr(strTxnType, "Not Supported") > 0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "VendorCredit" And Val(qbVersion) < 8.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "ItemReceipt" And Val(qbVersion) < 4.0 Then
                            LogException(tr, strTxnNotSupported)
                        ElseIf strTxnType = "BillPaymentCheck" And Val(qbVersion) < 6.0 Then
                            LogException(tr, strTxnNotSupported)
                        Else
                            strQueryRs = TxnQuery(strNationality, strTxnType + "QueryRq", tr.txnID)
                            txnInfo = ParseQueryResponse(strQueryRs, strTxnType + "Ret")
                            If txnInfo.editSeq IsNot Nothing Then
                                If Not ChangeTxnDate(strNationality, strTxnType, tr.txnDate.AddDays(1), txnInfo, strAddLinksReturnMsg) Then
                                    LogException(tr, "Error changing date")
                                Else
                                    If Not ChangeTxnDate(strNationality, strTxnType, tr.txnDate, txnInfo, strAddLinksReturnMsg) Then
                                        LogException(tr, "Error changing date back")
                                    Else
                                        LogTransaction(tr, "")
                                    End If
                                End If
                            Else
                                LogException(tr, "Error! Null transaction info returned from ParseQueryResponse")
                            End If
                            If max > iTaskSteps Then pBar.PerformStep()
                        End If

                    Next

                    ' Closing step for this ledger, as in the receivables branch.
                    pBar.PerformStep()
                    pBar.Focus()

                    txnList = Nothing
                    txnListByDate = Nothing
                    txnDiscrepancyList = Nothing

                End If

            End If

            statusLabel.Text = "Processing Complete!"

        Else

            ' Date range mode: sdt moves forward one day per pass starting at dtStartDate, and edt
            ' is used only to count the days.
            Dim sdt As DateTime
            Dim edt As DateTime
            sdt = dtStartDate
            edt = dtEndDate

            Dim dc As Integer

            ' DateDiff counts day boundaries, so equal start and end dates give 1 pass and a
            ' three-day range gives 3. A count of 0 or less makes the For loop below run no
            ' passes.
            dc = DateDiff("d", sdt, edt) + 1
            pBar.Minimum = 1
            ' A single day gets four steps, one after each group of types below. Longer ranges
            ' advance one step per day. An end date before the start date gives an empty range,
            ' which keeps the four steps so that the bar's Value stays in range.
            If dc <= 1 Then
                pBar.Maximum = 4
            Else
                pBar.Maximum = dc
            End If
            pBar.Value = 1
            pBar.Step = 1

            ' One pass per calendar day. Each type is handled with one query, one Mod to the next
            ' day for each result, and one Mod back to sdt.
            For k As Integer = 1 To dc

                Dim strXMLResponse As String

                statusLabel.Text = "Processing transactions on " & sdt.ToShortDateString() & " ..."

                If fixAP Then
                    Dim strBillList As New Collection()
                    ' Each type is queried once for the day. The same collection is then moved to
                    ' the next day and back, so every transaction dated sdt ends on sdt again; one
                    ' that a Mod fails for goes to the error log.
                    strXMLResponse = TxnQuery(strNationality, "BillQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "BillRet", strBillList)
                    ChangeTxnDateList(strNationality, "Bill", sdt.AddDays(1), strBillList)
                    ChangeTxnDateList(strNationality, "Bill", sdt, strBillList)
                    strBillList = Nothing

                    ' BillPaymentCheck needs qbXML 6.0 and VendorCredit needs 8.0, the same
                    ' thresholds report mode uses.
                    If Val(qbVersion) >= 6.0 Then

                        Dim strCheckList As New Collection()
                        strXMLResponse = TxnQuery(strNationality, "BillPaymentCheckQueryRq", sdt)
                        ParseQueryResponse(strXMLResponse, "BillPaymentCheckRet", strCheckList)
                        ChangeTxnDateList(strNationality, "BillPaymentCheck", sdt.AddDays(1), strCheckList)
                        ChangeTxnDateList(strNationality, "BillPaymentCheck", sdt, strCheckList)
                        strCheckList = Nothing

                    End If

                    If Val(qbVersion) >= 8.0 Then

                        Dim strVendorCreditList As New Collection()
                        strXMLResponse = TxnQuery(strNationality, "VendorCreditQueryRq", sdt)
                        ParseQueryResponse(strXMLResponse, "VendorCreditRet", strVendorCreditList)
                        ChangeTxnDateList(strNationality, "VendorCredit", sdt.AddDays(1), strVendorCreditList)
                        ChangeTxnDateList(strNationality, "VendorCredit", sdt, strVendorCreditList)
                        strVendorCreditList = Nothing

                    End If

                End If

                If dc = 1 Then
                    pBar.PerformStep()
                    pBar.Focus()
                End If

                If fixAR Then

                    Dim strInvoiceList As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "InvoiceQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "InvoiceRet", strInvoiceList)
                    ChangeTxnDateList(strNationality, "Invoice", sdt.AddDays(1), strInvoiceList)
                    ChangeTxnDateList(strNationality, "Invoice", sdt, strInvoiceList)
                    strInvoiceList = Nothing

                    ' CreditMemo needs qbXML 3.0 and ReceivePayment needs 6.0, matching the
                    ' receivables gates in report mode.
                    If Val(qbVersion) >= 3.0 Then

                        Dim strCreditMemoList As New Collection()
                        strXMLResponse = TxnQuery(strNationality, "CreditMemoQueryRq", sdt)
                        ParseQueryResponse(strXMLResponse, "CreditMemoRet", strCreditMemoList)
                        ChangeTxnDateList(strNationality, "CreditMemo", sdt.AddDays(1), strCreditMemoList)
                        ChangeTxnDateList(strNationality, "CreditMemo", sdt, strCreditMemoList)
                        strCreditMemoList = Nothing

                    End If

                    If Val(qbVersion) >= 6.0 Then

                        Dim strPaymentList As New Collection()
                        strXMLResponse = TxnQuery(strNationality, "ReceivePaymentQueryRq", sdt)
                        ParseQueryResponse(strXMLResponse, "ReceivePaymentRet", strPaymentList)
                        ChangeTxnDateList(strNationality, "ReceivePayment", sdt.AddDays(1), strPaymentList)
                        ChangeTxnDateList(strNationality, "ReceivePayment", sdt, strPaymentList)
                        strPaymentList = Nothing

                    End If

                End If

                If dc = 1 Then
                    pBar.PerformStep()
                    pBar.Focus()
                End If


                ' Item and sales receipts are handled only in this mode. Neither group checks the
                ' version here.
                If fixReceipts Then

                    Dim strItemReceiptList As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "ItemReceiptQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "ItemReceiptRet", strItemReceiptList)
                    ChangeTxnDateList(strNationality, "ItemReceipt", sdt.AddDays(1), strItemReceiptList)
                    ChangeTxnDateList(strNationality, "ItemReceipt", sdt, strItemReceiptList)
                    strItemReceiptList = Nothing

                    Dim strSalesReceiptList As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "SalesReceiptQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "SalesReceiptRet", strSalesReceiptList)
                    ChangeTxnDateList(strNationality, "SalesReceipt", sdt.AddDays(1), strSalesReceiptList)
                    ChangeTxnDateList(strNationality, "SalesReceipt", sdt, strSalesReceiptList)
                    strSalesReceiptList = Nothing

                End If

                If dc = 1 Then
                    pBar.PerformStep()
                    pBar.Focus()
                End If


                ' Estimates, purchase orders and sales orders are handled only in this mode, and
                ' none of them checks the version.
                If fixNonPosting Then

                    Dim strEstimateList As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "EstimateQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "EstimateRet", strEstimateList)
                    ChangeTxnDateList(strNationality, "Estimate", sdt.AddDays(1), strEstimateList)
                    ChangeTxnDateList(strNationality, "Estimate", sdt, strEstimateList)
                    strEstimateList = Nothing

                    Dim strPO As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "PurchaseOrderQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "PurchaseOrderRet", strPO)
                    ChangeTxnDateList(strNationality, "PurchaseOrder", sdt.AddDays(1), strPO)
                    ChangeTxnDateList(strNationality, "PurchaseOrder", sdt, strPO)
                    strPO = Nothing

                    Dim strSO As New Collection()
                    strXMLResponse = TxnQuery(strNationality, "SalesOrderQueryRq", sdt)
                    ParseQueryResponse(strXMLResponse, "SalesOrderRet", strSO)
                    ChangeTxnDateList(strNationality, "SalesOrder", sdt.AddDays(1), strSO)
                    ChangeTxnDateList(strNationality, "SalesOrder", sdt, strSO)
                    strSO = Nothing

                End If

                If dc = 1 Then
                    pBar.PerformStep()
                    pBar.Focus()
                End If


                ' Moves to the next day. For a multi-day range this is the only step the bar takes
                ' per pass.
                sdt = sdt.AddDays(1)
                If dc <> 1 Then pBar.PerformStep()
                pBar.Focus()

            Next

        End If

        Cursor.Current = currentCursor
        FixLinks = True

        ' numTransactionsRepaired is counted only in report mode, so a date range run always ends
        ' with "Processing Complete!".
        If Not bDemo Then
            If numTransactionsRepaired > 0 Then
                MsgBox(CType(numTransactionsRepaired, String) & " transactions were detected.")
            ElseIf UseReports Then
                MsgBox("No damaged transactions were detected.")
            Else
                MsgBox("Processing Complete!")
            End If
        Else : MsgBox("Processing Complete!")
        End If

        ' Closing the writer flushes its buffered lines, so the file is complete before it is
        ' opened for viewing.
        If Not ErrorLogOut Is Nothing Then
            ErrorLogOut.Close()
            ErrorLogOut = Nothing
            If Not ErrorLog Is Nothing Then
                ErrorLog.Close()
                ErrorLog = Nothing
            End If
        End If

        ' The error log is opened for the user without asking; the flag is then cleared for the
        ' next run.
        If bErrorsLogged Then
            MsgBox(String.Format("Some possibly damaged transactions could not be processed. " & _
                                  "Please examine the error log '{0}' for more details", ErrorLogPath))
            OpenFileInNotepad(ErrorLogPath)
            bErrorsLogged = False

        End If


        ' The updated-transactions log is closed only when something was written to it, and it is
        ' shown only if the user answers Yes.
        If bTxnsLogged Then

            If Not TxnLogOut Is Nothing Then
                TxnLogOut.Close()
                TxnLogOut = Nothing
                If Not TxnLog Is Nothing Then
                    TxnLog.Close()
                    TxnLog = Nothing
                End If
            End If
            If MsgBox("Do you wish to view the list of transactions that were updated?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                OpenFileInNotepad(TxnLogPath)
            End If
            bTxnsLogged = False

        End If

        statusLabel.Text = "Processing Complete!"
        Return FixLinks


    End Function

    ''' <summary>
    ''' The path is wrapped in double quotes so names containing spaces, such as the timestamped log
    ''' names, reach notepad.exe as a single argument.
    ''' </summary>
    Public Sub OpenFileInNotepad(ByVal filePath As String)
        System.Diagnostics.Process.Start("notepad.exe", """" & filePath & """")
    End Sub

    ''' <summary>
    ''' Shows the discrepancies in a modal form with a list box, one tab-separated line per
    ''' transaction with the date as dd/MM/yyyy. In demo mode only the first row keeps its details.
    ''' </summary>
    Private Function DisplayDiscrepancyList(ByRef dList As Collection, ByVal Title As String, ByVal bDemo As Boolean)
        Dim lb As ListBox = New ListBox()
        If dList.Count > 0 Then
            Dim counter As Integer = 0
            For Each tr As DrateZa.transaction In dList
                Dim trInfo As String
                trInfo = tr.txnType & vbTab & tr.txnDate.ToString("dd/MM/yyyy") & vbTab & tr.refNum
                ' counter counts the rows already added, so only the row at position 0 keeps its
                ' details in demo mode.
                If bDemo And counter > 0 Then
                    trInfo = "Transaction info only available in registered version"
                End If
                lb.Items.Add(trInfo)
                counter = counter + 1
            Next
        Else
            lb.Items.Add("No discrepancies found")
        End If
        lb.ScrollAlwaysVisible = True

        ' Set window height, width, and title
        Dim scrollbarWidth As Integer = lb.Font.Size + 5
        Dim f As New Form
        f.ShowInTaskbar = False
        f.Text = Title & " Errors"
        Dim size As System.Drawing.Size
        size = f.Size
        ' The list box fills the form's outer size minus a margin of the font size plus 5,
        ' converted to Integer. For example, 8.25 plus 5 rounds to 13.
        lb.SetBounds(0, 0, size.Width - scrollbarWidth, size.Height - scrollbarWidth)

        ' Display the listbox
        f.Controls.Add(lb)
        f.Activate()
        ' ShowDialog blocks until the user closes the form, and the form is disposed afterwards.
        f.ShowDialog()
        f.Dispose()

    End Function

    ''' <summary>
    ''' Adds to DiscrepancyList, keyed by txnID, every transaction whose open balance differs
    ''' between the two lists or that appears in only one. For example, an ID with balance 100 in
    ''' list1 and 60 in list2 is added once, with list1's values. The result is always True.
    ''' </summary>
    Private Function BuildDiscrepancyList(ByRef list1 As Collection, ByRef list2 As Collection, _
                                            ByRef DiscrepancyList As Collection) As Boolean

        'This function compares the two lists of transactions, looking for discrepancies, the ones
        'where the open balances do not match. These discrepancies are added to the discrepenceyList

        BuildDiscrepancyList = True

        ' First, parse the time sorted list

        For Each txnInList1 As transaction In list1

            ' Collection.Contains and Item look up by the string key, which
            ' ParseGeneralDetailReportResponse set to txnID.
            If list2.Contains(txnInList1.txnID) Then
                Dim y As DrateZa.transaction = list2.Item(txnInList1.txnID)

                If txnInList1.openBalance <> y.openBalance Then
                    DiscrepancyList.Add(txnInList1, txnInList1.txnID, Nothing, Nothing)
                End If
            Else : DiscrepancyList.Add(txnInList1, txnInList1.txnID, Nothing, Nothing)
            End If

        Next

        For Each txnInList2 As transaction In list2

            If list1.Contains(txnInList2.txnID) Then
                Dim y As DrateZa.transaction = list1.Item(txnInList2.txnID)

                ' The Contains check stops a second Add for an ID the first pass already recorded,
                ' which would otherwise raise on the duplicate key.
                If y.openBalance <> txnInList2.openBalance And Not DiscrepancyList.Contains(txnInList2.txnID) Then
                    DiscrepancyList.Add(txnInList2, txnInList2.txnID, Nothing, Nothing)
                End If
            Else
                DiscrepancyList.Add(txnInList2, txnInList2.txnID, Nothing, Nothing)
            End If

        Next

    End Function

    ''' <summary>
    ''' Sends a TransactionQuery for t.txnID and copies the TxnType of the last TransactionRet into
    ''' t. Because t is ByRef, the caller's copy changes. Returns False if the query fails or any
    ''' returned TransactionRet lacks TxnType. If none is returned, it returns True and t keeps its
    ''' type.
    ''' </summary>
    Private Function DetermineTransactionType(ByRef strNationality As String, ByRef t As DrateZa.transaction) As Boolean
        'Given a transaction id and a transaction type this function will return the type for 
        'the transaction refered to by the transaction id.  This comes in handy whenever trying
        'to locate transactions of type Discount or type Kit.  In order to verify if they are a 
        'discount or kit you would have to run a function that first calls this one.  One that
        'calls this function as well as the query function to determine if the txn is a kit or 
        'discount.


        Dim bResult As Boolean = True
        Dim strResponse As String

        strResponse = TxnQuery(strNationality, "TransactionQueryRq", t.txnID)

        ' Uses the QBResponseOK overload that reports no status message.
        If QBResponseOK(strResponse, "TransactionQueryRs") Then

            Dim xmlDoc As New MSXML2.DOMDocument40
            xmlDoc.loadXML(strResponse)
            Dim TransactionRetList As MSXML2.IXMLDOMNodeList = xmlDoc.getElementsByTagName("TransactionRet")
            Dim transactionRetNode As MSXML2.IXMLDOMNode
            Dim typeNode As MSXML2.IXMLDOMNode

            transactionRetNode = TransactionRetList.nextNode()
            While Not transactionRetNode Is Nothing
                typeNode = transactionRetNode.selectSingleNode("TxnType")
                If Not (typeNode Is Nothing) Then
                    t.txnType = typeNode.text
                Else : bResult = False
                End If
                transactionRetNode = TransactionRetList.nextNode()
            End While
        Else : bResult = False
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Writes the same entry line as the two-argument overload, with no reason line after it.
    ''' </summary>
    Private Sub LogException(ByRef t As transaction)

        bErrorsLogged = True

        'Record a description of a transaction whose target date is the same as the original date.
        If ErrorLog Is Nothing Then

            ' The stream and the writer are created together on first use, and the header line is
            ' written only when the writer is created.
            ErrorLog = New FileStream(ErrorLogPath, FileMode.Create, FileAccess.Write)
            If ErrorLogOut Is Nothing Then
                ErrorLogOut = New StreamWriter(ErrorLog)
                ErrorLogOut.WriteLine("The following transactions could not be modified by BralaTor FixLinks")
            End If
        ElseIf ErrorLogOut Is Nothing Then
            ErrorLogOut = New StreamWriter(ErrorLog)
            ErrorLogOut.WriteLine("The following transactions could not be modified by BralaTor FixLinks")
        End If

        If Not ErrorLogOut Is Nothing Then
            ErrorLogOut.WriteLine(String.Format("TxnType: {0}  Date: {1}  RefNum: {2}  Name: {3}  Amount: {4:c}", t.txnType, t.txnDate.ToShortDateString, t.refNum, t.entityName, t.amount))
        Else
            MsgBox("Error writing exception to log file!")
        End If


    End Sub

    ''' <summary>
    ''' Appends one line per updated transaction, plus logMsg on its own line when it is not empty.
    ''' It opens the log and writes the header on first use. The amount uses the current culture's
    ''' currency format.
    ''' </summary>
    Private Sub LogTransaction(ByRef t As transaction, ByVal logMsg As String)

        bTxnsLogged = True
        If TxnLog Is Nothing Then
            TxnLog = New FileStream(TxnLogPath, FileMode.Create, FileAccess.Write)
            If TxnLogOut Is Nothing Then
                TxnLogOut = New StreamWriter(TxnLog)
                TxnLogOut.WriteLine("The following transactions were updated by BralaTor FixLinks")
            End If
        ElseIf TxnLogOut Is Nothing Then
            TxnLogOut = New StreamWriter(TxnLog)
            TxnLogOut.WriteLine("The following transactions were updated by BralaTor FixLinks")
        End If

        If Not TxnLogOut Is Nothing Then
            TxnLogOut.WriteLine(String.Format("TxnType: {0}  Date: {1}  RefNum: {2}  Name: {3}  Amount: {4:c}", t.txnType, t.txnDate.ToShortDateString, t.refNum, t.entityName, t.amount))
            If Not logMsg.Length = 0 Then
                TxnLogOut.WriteLine(logMsg)
            End If
        Else
            MsgBox("Error writing transaction to log file!")
        End If

    End Sub

    ''' <summary>
    ''' Records a skipped or failed transaction with its reason on the following line. Setting
    ''' bErrorsLogged makes FixLinks show the error log when it finishes.
    ''' </summary>
    Private Sub LogException(ByRef t As transaction, ByVal errorMsg As String)

        bErrorsLogged = True

        'Record a description of a transaction that could not be modified by fixlinks
        If ErrorLog Is Nothing Then

            ErrorLog = New FileStream(ErrorLogPath, FileMode.Create, FileAccess.Write)
            If ErrorLogOut Is Nothing Then
                ErrorLogOut = New StreamWriter(ErrorLog)
                ErrorLogOut.WriteLine("The following transactions could not be modified by BralaTor FixLinks")
            End If
        ElseIf ErrorLogOut Is Nothing Then
            ErrorLogOut = New StreamWriter(ErrorLog)
            ErrorLogOut.WriteLine("The following transactions could not be modified by BralaTor FixLinks")
        End If

        If Not ErrorLogOut Is Nothing Then
            ErrorLogOut.WriteLine(String.Format("TxnType: {0}  Date: {1}  RefNum: {2}  Name: {3}  Amount: {4:c}", t.txnType, t.txnDate.ToShortDateString, t.refNum, t.entityName, t.amount))
            ErrorLogOut.WriteLine(errorMsg)
        Else
            MsgBox("Error writing exception to log file!")
        End If

    End Sub

    ''' <summary>
    ''' Fills txnList, keyed by TxnID, from the DataRow elements of a GeneralDetailReport response.
    ''' A non-zero statusCode is shown to the user and leaves the list unchanged.
    ''' </summary>
    Private Function ParseGeneralDetailReportResponse(ByRef reportQueryResponse As String, _
                             ByRef txnList As Collection) As String

        'This function takes the XML document returned by a glance query and adds the transactions to a list.

        Dim xmlNodeList As MSXML2.IXMLDOMNodeList
        Dim xmlDataRowList As MSXML2.IXMLDOMNodeList
        Dim xmlNodeMap As MSXML2.IXMLDOMNamedNodeMap
        Dim xmlNode As MSXML2.IXMLDOMNode

        Dim xmlDoc As New MSXML2.DOMDocument40
        xmlDoc.async = False
        xmlDoc.loadXML(reportQueryResponse)

        xmlNodeList = xmlDoc.getElementsByTagName("GeneralDetailReportQueryRs")

        ' A response without a GeneralDetailReportQueryRs element is the error text of
        ' GeneralDetailReport, which has shown it already; txnList is left as the caller passed it.
        xmlNode = xmlNodeList.item(0)
        If xmlNode Is Nothing Then Exit Function
        xmlNodeMap = xmlNode.attributes

        ' statusCode is compared as text, so only the exact value "0" counts as success.
        If xmlNodeMap.getNamedItem("statusCode").nodeValue <> "0" Then
            MsgBox("Error getting report list" & vbNewLine & vbNewLine & _
                              "Error = " & xmlNodeMap.getNamedItem("statusCode").nodeValue & vbNewLine & vbNewLine & _
                              "Message = " & xmlNodeMap.getNamedItem("statusMessage").nodeValue)

        Else

            xmlDataRowList = xmlDoc.getElementsByTagName("DataRow")

            Dim size As Integer = xmlDataRowList.length

            Dim i As Integer
            Dim j As Integer
            Dim txnCount As Integer = 0


            For i = 0 To size - 1

                Dim xmlColDataNodeList As MSXML2.IXMLDOMNodeList = xmlDataRowList.item(i).selectNodes("ColData")

                ' Only rows whose last ColData carries colID 8, the column read into txnID below,
                ' are taken as transactions. Other rows are skipped.
                If xmlColDataNodeList.item(xmlColDataNodeList.length - 1).attributes.getNamedItem("colID").nodeValue = "8" Then

                    Dim t As New transaction
                    t.clear()

                    For j = 0 To xmlColDataNodeList.length - 1

                        Select Case xmlColDataNodeList.item(j).attributes.getNamedItem("colID").nodeValue
                            ' The nodeValue text is converted implicitly, so the date and the two
                            ' amounts are parsed using the current culture.
                            Case "2" : t.txnDate = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "3" : t.refNum = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "4" : t.entityName = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "5" : t.amount = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "6" : t.openBalance = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "7" : t.txnType = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                            Case "8" : t.txnID = xmlColDataNodeList.item(j).attributes.getNamedItem("value").nodeValue
                        End Select

                    Next

                    ' A second row with an ID already in the list is logged as an error instead of
                    ' replacing the first row.
                    If Not txnList.Contains(t.txnID) Then
                        txnList.Add(t, t.txnID, Nothing, Nothing)
                        txnCount = txnCount + 1
                    Else
                        LogException(t, "Attempt to add Duplicate transaction ID to transaction list. TxnID : " & t.txnID)
                    End If

                End If

            Next

        End If

    End Function


    ''' <summary>
    ''' Sends a CompanyQuery limited to IsSampleCompany. Returns True only when the last CompanyRet
    ''' holds exactly "true"; with no CompanyRet it returns False.
    ''' </summary>
    Public Function IsSampleFile() As Boolean

        'Check if company file is a sample file. Functionality will be limited if it is.

        Dim bIsSample As Boolean

        Dim xmlNodeList As MSXML2.IXMLDOMNodeList
        Dim xmlNode As MSXML2.IXMLDOMNode
        Dim xmlAttr As MSXML2.IXMLDOMAttribute
        Dim xmlNodeChild As MSXML2.IXMLDOMNode
        Dim qbxmlroot As MSXML2.IXMLDOMNode
        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        qbxmlroot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)
        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        ' continueOnError lets QuickBooks keep processing after an error. The status is not
        ' checked here; only the CompanyRet contents are read.
        xmlAttr = xmldoc.createAttribute("onError")
        xmlAttr.text = "continueOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlAttr)

        Dim qbxmlQueryType As MSXML2.IXMLDOMNode = xmldoc.createElement("CompanyQueryRq")
        qbxmlQueryMsg.appendChild(qbxmlQueryType)

        Dim qbxmlIncludeRetElement As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeRetElement")
        qbxmlIncludeRetElement.text = "IsSampleCompany"
        qbxmlQueryType.appendChild(qbxmlIncludeRetElement)

        Dim strqbXML As String = qbXMLAddProlog(qbxmlroot.xml)
        Dim strResponse As String = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        Dim xDoc As New MSXML2.DOMDocument40
        xDoc.loadXML(strResponse)
        xmlNodeList = xDoc.getElementsByTagName("CompanyRet")
        xmlNode = xmlNodeList.nextNode()
        While Not xmlNode Is Nothing

            xmlNodeChild = xmlNode.selectSingleNode("IsSampleCompany")
            ' Exact, case-sensitive text match against the element's value.
            If xmlNodeChild.text = "true" Then
                bIsSample = True
            Else : bIsSample = False
            End If
            xmlNode = xmlNodeList.nextNode()

        End While


        Return bIsSample

    End Function

    ''' <summary>
    ''' Reads ClosingDate from the AccountingPreferences of a PreferencesQuery, stopping at the
    ''' first one that has it. With none, it returns the default DateTime, which is
    ''' DateTime.MinValue.
    ''' </summary>
    Public Function GetClosingDate() As DateTime

        Dim ClosingDate As New DateTime

        Dim xmlNodeList As MSXML2.IXMLDOMNodeList
        Dim xmlNode As MSXML2.IXMLDOMNode
        Dim xmlAttr As MSXML2.IXMLDOMAttribute
        Dim xmlNodeChild As MSXML2.IXMLDOMNode
        Dim qbxmlroot As MSXML2.IXMLDOMNode
        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        qbxmlroot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)
        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        xmlAttr = xmldoc.createAttribute("onError")
        xmlAttr.text = "continueOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlAttr)

        Dim qbxmlQueryType As MSXML2.IXMLDOMNode = xmldoc.createElement("PreferencesQueryRq")
        qbxmlQueryMsg.appendChild(qbxmlQueryType)

        Dim qbxmlIncludeRetElement As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeRetElement")
        qbxmlIncludeRetElement.text = "AccountingPreferences"
        qbxmlQueryType.appendChild(qbxmlIncludeRetElement)

        Dim strqbXML As String = qbXMLAddProlog(qbxmlroot.xml)
        Dim strResponse As String = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        Dim xDoc As New MSXML2.DOMDocument40
        xDoc.loadXML(strResponse)
        xmlNodeList = xDoc.getElementsByTagName("AccountingPreferences")
        xmlNode = xmlNodeList.nextNode()

        Dim AcctPrefs As Boolean = False
        While Not xmlNode Is Nothing And Not AcctPrefs
            xmlNodeChild = xmlNode.selectSingleNode("ClosingDate")

            If Not xmlNodeChild Is Nothing Then
                If Not xmlNodeChild.text Is Nothing Then
                    ' The text is converted to DateTime implicitly, so parsing follows the current
                    ' culture.
                    ClosingDate = xmlNodeChild.text
                    AcctPrefs = True
                End If
            End If

            xmlNode = xmlNodeList.nextNode()

        End While

        Return ClosingDate

    End Function

    ''' <summary>
    ''' Builds a GeneralDetailReportQuery over all dates with seven columns, using reportAsOf as the
    ''' open-balance basis. Two calls that differ only in that value therefore produce comparable
    ''' reports. On a COM error it shows the HRESULT and returns that message text instead of XML.
    ''' </summary>
    Private Function GeneralDetailReport(ByRef reportType As String, ByRef reportAsOf As String) As String

        ' Given the report type and the report as of date this function will generate
        ' and perform a general detail report query, returning the response.

        Dim xmlnodeCategory As MSXML2.IXMLDOMNode
        Dim xmlnodeAttribute As MSXML2.IXMLDOMAttribute
        Dim xmlNodeReportOpenBalanceAsOf As MSXML2.IXMLDOMNode
        Dim xmlNodeGeneralDetailReportType As MSXML2.IXMLDOMNode
        Dim xmlNodeDateMacro As MSXML2.IXMLDOMNode
        Dim xmlNodeIncludeColumn As MSXML2.IXMLDOMNode
        Dim xmlNodeIncludeColumn1 As MSXML2.IXMLDOMNode
        Dim xmlNodeIncludeColumn2 As MSXML2.IXMLDOMNode
        Dim xmlRoot As MSXML2.IXMLDOMNode
        Dim xmlNodeQB As MSXML2.IXMLDOMNode


        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        xmlRoot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(xmlRoot)

        xmlNodeQB = xmldoc.createElement("QBXMLMsgsRq")
        xmlRoot.appendChild(xmlNodeQB)
        xmlnodeAttribute = xmldoc.createAttribute("onError")
        ' stopOnError is harmless here because the request holds a single query.
        xmlnodeAttribute.text = "stopOnError"
        xmlNodeQB.attributes.setNamedItem(xmlnodeAttribute)

        xmlnodeCategory = xmldoc.createElement("GeneralDetailReportQueryRq")
        xmlNodeQB.appendChild(xmlnodeCategory)
        xmlnodeAttribute = xmldoc.createAttribute("requestID")
        xmlnodeAttribute.text = "0"
        xmlnodeCategory.attributes.setNamedItem(xmlnodeAttribute)


        xmlNodeGeneralDetailReportType = xmldoc.createElement("GeneralDetailReportType")
        xmlNodeGeneralDetailReportType.text = reportType
        xmlnodeCategory.appendChild(xmlNodeGeneralDetailReportType)

        xmlNodeDateMacro = xmldoc.createElement("ReportDateMacro")
        xmlNodeDateMacro.text = "All"
        xmlnodeCategory.appendChild(xmlNodeDateMacro)

        ' These seven columns are the fields ParseGeneralDetailReportResponse reads back, by
        ' colID, into a transaction.
        xmlNodeIncludeColumn = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn.text = "TxnID"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn)

        xmlNodeIncludeColumn1 = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn1.text = "Date"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn1)

        xmlNodeIncludeColumn2 = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn2.text = "RefNumber"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn2)

        Dim xmlNodeIncludeColumn3 As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn3.text = "Name"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn3)

        Dim xmlNodeIncludeColumn4 As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn4.text = "Amount"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn4)

        Dim xmlNodeIncludeColumn5 As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn5.text = "OpenBalance"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn5)

        Dim xmlNodeIncludeColumn6 As MSXML2.IXMLDOMNode = xmldoc.createElement("IncludeColumn")
        xmlNodeIncludeColumn6.text = "TxnType"
        xmlnodeCategory.appendChild(xmlNodeIncludeColumn6)

        xmlNodeReportOpenBalanceAsOf = xmldoc.createElement("ReportOpenBalanceAsOf")
        xmlNodeReportOpenBalanceAsOf.text = reportAsOf
        xmlnodeCategory.appendChild(xmlNodeReportOpenBalanceAsOf)

        Dim strXMLRequest As String = qbXMLAddProlog(xmlRoot.xml)

        Dim strResponse As String
        ' The handler covers only ProcessRequest. Errors while building the request are not routed
        ' to it.
        On Error GoTo GeneralDetailReportErrHandler
        strResponse = qbXMLCOM.ProcessRequest(strTicket, strXMLRequest)
        GeneralDetailReport = strResponse

        Exit Function

GeneralDetailReportErrHandler:

        MsgBox("Error  - HRESULT=" & Err.Number & " : " & Err.Description)
        GeneralDetailReport = "Error  - HRESULT=" & Err.Number & " : " & Err.Description

    End Function

    ''' <summary>
    ''' Returns the TxnID and EditSequence of the last matching Ret element. With no match both
    ''' fields stay Nothing, which FixLinks checks through editSeq.
    ''' </summary>
    Private Function ParseQueryResponse(ByRef strXMLResponse As String, ByRef txnRetType As String) As DrateZa.txnInfo
        'An overloaded function. It either returns a collection of transaction information extracted by the first 
        'function or a structure consisting of a transaction Id and an edit sequence.

        Dim xmlDoc As New MSXML2.DOMDocument40
        xmlDoc.loadXML(strXMLResponse)
        Dim xmlNodeList As MSXML2.IXMLDOMNodeList = xmlDoc.getElementsByTagName(txnRetType)
        Dim xmlNode As MSXML2.IXMLDOMNode = xmlNodeList.nextNode()

        Dim txnInfo As New DrateZa.txnInfo

        While Not xmlNode Is Nothing

            Dim txnIDNode As MSXML2.IXMLDOMNode = xmlNode.selectSingleNode("TxnID")
            Dim editNode As MSXML2.IXMLDOMNode = xmlNode.selectSingleNode("EditSequence")
            'Put transaction information in the structure.
            txnInfo.txnID = txnIDNode.text
            txnInfo.editSeq = editNode.text
            xmlNode = xmlNodeList.nextNode()

        End While

        Return txnInfo

    End Function

    ''' <summary>
    ''' Appends one txnInfo per Ret element without a key. ChangeTxnDateList later rebuilds the
    ''' collection keyed by TxnID.
    ''' </summary>
    Private Function ParseQueryResponse(ByRef strXMLResponse As String, ByRef txnRetType As String, ByRef txnList As Collection)
        'An overloaded function. It either returns a collection of transaction information extracted by the first 
        'function or a structure consisting of a transaction Id and an edit sequence.

        Dim xmlDoc As New MSXML2.DOMDocument40
        xmlDoc.loadXML(strXMLResponse)
        Dim xmlNodeList As MSXML2.IXMLDOMNodeList = xmlDoc.getElementsByTagName(txnRetType)
        Dim xmlNode As MSXML2.IXMLDOMNode = xmlNodeList.nextNode()

        While Not xmlNode Is Nothing

            Dim txnIDNode As MSXML2.IXMLDOMNode = xmlNode.selectSingleNode("TxnID")
            Dim editNode As MSXML2.IXMLDOMNode = xmlNode.selectSingleNode("EditSequence")
            Dim txnInfo As DrateZa.txnInfo
            txnInfo.txnID = txnIDNode.text
            txnInfo.editSeq = editNode.text
            txnList.Add(txnInfo)
            xmlNode = xmlNodeList.nextNode()

        End While

    End Function

    ''' <summary>
    ''' Returns the EditSequence of the last matching Ret element, or an empty string when there is
    ''' none. ChangeTxnDate stores this value for the next Mod on the same transaction.
    ''' </summary>
    Private Function GetNewEditSequence(ByRef strXMLResponse As String, ByRef strRetType As String) As String

        'This function parses the QuickBooks response to a transaction query. From that response, it
        'extracts the last edit sequence. This is essential for subseqent updates.

        Dim xmlNode As MSXML2.IXMLDOMNode
        Dim xmlNodeList As MSXML2.IXMLDOMNodeList

        Dim myEditSeq As String = ""

        Dim xmlDoc As New MSXML2.DOMDocument40
        xmlDoc.loadXML(strXMLResponse)

        xmlNodeList = xmlDoc.getElementsByTagName(strRetType)

        xmlNode = xmlNodeList.nextNode()
        While Not xmlNode Is Nothing

            Dim xmlNodeChild As MSXML2.IXMLDOMNode = xmlNode.selectSingleNode("EditSequence")
            myEditSeq = xmlNodeChild.text
            xmlNode = xmlNodeList.nextNode()

        End While

        Return myEditSeq

    End Function

    ''' <summary>
    ''' Ends the session before closing the connection, and needs the ticket from
    ''' StartQuickBooksSession.
    ''' </summary>
    Public Sub EndQuickBooksSession()

        qbXMLCOM.EndSession(strTicket)
        qbXMLCOM.CloseConnection()


    End Sub

    ''' <summary>
    ''' Sends a HostQuery and returns the numerically largest SupportedQBXMLVersion text; for
    ''' example 1.0, 2.0 and 7.0 give "7.0". It returns "unknown" when no entry is above 0.
    ''' </summary>
    Public Function qbXMLLatestVersion() As String

        qbXMLLatestVersion = "unknown"

        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim qbxmlQueryType As MSXML2.IXMLDOMNode
        Dim xmlNodeAttribute As MSXML2.IXMLDOMAttribute

        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        Dim qbxmlroot As MSXML2.IXMLDOMNode = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)

        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        xmlNodeAttribute = xmldoc.createAttribute("onError")
        xmlNodeAttribute.text = "stopOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlNodeAttribute)

        qbxmlQueryType = xmldoc.createElement("HostQueryRq")
        qbxmlQueryMsg.appendChild(qbxmlQueryType)

        ' Uses a fixed 2.0 prolog instead of qbXMLAddProlog, so it does not depend on qbVersion
        ' being set.
        Dim strqbXML As String = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " ?><?qbxml version=" + Chr(34) + "2.0" + Chr(34) + "?>" + qbxmlroot.xml

        Dim strResponse As String = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        Dim qbxmlresponse As MSXML2.DOMDocument = New MSXML2.DOMDocument
        qbxmlresponse.async = False
        qbxmlresponse.loadXML(strResponse)

        Dim qbxmlnodelist As MSXML2.IXMLDOMNodeList = qbxmlresponse.getElementsByTagName("SupportedQBXMLVersion")

        Dim unValue As Double = 0
        Dim unCounter As Long = 0
        Dim qbxmlnodesiterator As MSXML2.IXMLDOMNode
        Dim unTempValue As Double

        While unCounter <= qbxmlnodelist.length - 1
            qbxmlnodesiterator = qbxmlnodelist.item(unCounter)
            ' The text is converted to Double for the comparison, while the text itself is what
            ' gets returned.
            unTempValue = (qbxmlnodesiterator.firstChild.text)
            If unTempValue > unValue Then
                unValue = unTempValue
                qbXMLLatestVersion = qbxmlnodesiterator.firstChild.text
            End If
            unCounter = unCounter + 1
        End While

        Return qbXMLLatestVersion

    End Function

    ''' <summary>
    ''' Prepends the XML declaration and the version header. A Val(qbVersion) of 2.0 or more uses
    ''' the qbxml instruction with qbVerStr, so "CA3.0" stays "CA3.0". Versions 1.1 and lower use
    ''' the DOCTYPE form, and lower ones also show a warning on every call. An unset version also
    ''' reaches that branch.
    ''' </summary>
    Public Function qbXMLAddProlog(ByVal xml As String) As String

        Dim qbxmlproto As String

        If Val(qbVersion) >= 2.0 Then
            qbxmlproto = "<?qbxml version=" + Chr(34) + qbVerStr + Chr(34) + "?>"
        ElseIf qbVersion = "1.1" Then
            qbxmlproto = "<!DOCTYPE QBXML PUBLIC '-//INTUIT//DTD QBXML QBD " + qbVerStr + "//EN' 'http://developer.intuit.com'>"
        Else
            MsgBox("You are apparently running QuickBooks 2002 Release 1, we strongly recommend that you use QuickBooks' online update feature to obtain the latest fixes and enhancements", MsgBoxStyle.Exclamation)
            qbxmlproto = "<!DOCTYPE QBXML PUBLIC '-//INTUIT//DTD QBXML QBD " + qbVerStr + "//EN' 'http://developer.intuit.com'>"
        End If

        qbXMLAddProlog = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + "?>" + vbCrLf + qbxmlproto + xml

        Return qbXMLAddProlog

    End Function

    ''' <summary>
    ''' Builds a request of the given type filtered to one TxnID and returns the raw response. On a
    ''' COM error it shows the HRESULT and returns that text, in which the callers' XML parsing
    ''' finds no elements.
    ''' </summary>
    Private Function TxnQuery(ByRef strNationality As String, ByRef txnQueryType As String, ByRef txnID As String) As String

        'This function queries QuickBooks for a transaction of a particular type, given the id.

        Dim qbxmlroot As MSXML2.IXMLDOMNode
        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim qbxmlQueryType As MSXML2.IXMLDOMNode
        Dim qbxmlTxnID As MSXML2.IXMLDOMNode
        Dim xmlNodeAttribute As MSXML2.IXMLDOMAttribute

        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        qbxmlroot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)

        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        xmlNodeAttribute = xmldoc.createAttribute("onError")
        xmlNodeAttribute.text = "stopOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlNodeAttribute)

        qbxmlQueryType = xmldoc.createElement(txnQueryType)
        qbxmlQueryMsg.appendChild(qbxmlQueryType)
        xmlNodeAttribute = xmldoc.createAttribute("requestID")
        xmlNodeAttribute.text = "0"
        qbxmlQueryType.attributes.setNamedItem(xmlNodeAttribute)

        qbxmlTxnID = xmldoc.createElement("TxnID")
        qbxmlTxnID.text = txnID
        qbxmlQueryType.appendChild(qbxmlTxnID)

        Dim strqbXML As String = qbXMLAddProlog(qbxmlroot.xml)

        Dim strResponse As String
        ' As in GeneralDetailReport, only the ProcessRequest call is covered by the handler.
        On Error GoTo GetTxnNoErrHandler
        strResponse = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        TxnQuery = strResponse

        Exit Function

GetTxnNoErrHandler:

        MsgBox("Error  - HRESULT=" & Err.Number & " : " & Err.Description)
        Return "Error  - HRESULT=" & Err.Number & " : " & Err.Description

    End Function

    ''' <summary>
    ''' Same request shape, filtered to transactions dated exactly MyDate, because FromTxnDate and
    ''' ToTxnDate are both set to MyDate in yyyy-MM-dd form.
    ''' </summary>
    Private Function TxnQuery(ByRef strNationality As String, ByRef txnQueryType As String, ByRef MyDate As DateTime) As String

        Dim qbxmlTxnDateRangeFilter As MSXML2.IXMLDOMNode
        Dim qbxmlFromTxnDate As MSXML2.IXMLDOMElement
        Dim qbxmlToTxnDate As MSXML2.IXMLDOMElement
        Dim xmlNodeAttribute As MSXML2.IXMLDOMAttribute
        Dim qbxmlroot As MSXML2.IXMLDOMNode
        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim xmlnodeQBType As MSXML2.IXMLDOMNode

        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        qbxmlroot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)

        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        xmlNodeAttribute = xmldoc.createAttribute("onError")
        xmlNodeAttribute.text = "stopOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlNodeAttribute)

        xmlnodeQBType = xmldoc.createElement(txnQueryType)
        qbxmlQueryMsg.appendChild(xmlnodeQBType)
        xmlNodeAttribute = xmldoc.createAttribute("requestID")
        xmlNodeAttribute.text = "0"
        xmlnodeQBType.attributes.setNamedItem(xmlNodeAttribute)

        qbxmlTxnDateRangeFilter = xmldoc.createElement("TxnDateRangeFilter")
        xmlnodeQBType.appendChild(qbxmlTxnDateRangeFilter)

        qbxmlFromTxnDate = xmldoc.createElement("FromTxnDate")
        qbxmlFromTxnDate.text = MyDate.ToString("yyyy-MM-dd")
        qbxmlTxnDateRangeFilter.appendChild(qbxmlFromTxnDate)

        qbxmlToTxnDate = xmldoc.createElement("ToTxnDate")
        qbxmlToTxnDate.text = MyDate.ToString("yyyy-MM-dd")
        qbxmlTxnDateRangeFilter.appendChild(qbxmlToTxnDate)

        Dim strqbXML As String = qbXMLAddProlog(qbxmlroot.xml)

        Dim strResponse As String
        On Error GoTo GetTxnNoErrHandler
        strResponse = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        TxnQuery = strResponse
        Exit Function


GetTxnNoErrHandler:

        MsgBox("Error  - HRESULT=" & Err.Number & " : " & Err.Description)
        Return "Error  - HRESULT=" & Err.Number & " : " & Err.Description

    End Function

    ''' <summary>
    ''' Sends a ModRq for txnType that changes only TxnDate, identified by TxnID and the current
    ''' EditSequence. On success it stores the new EditSequence in trans, which is ByRef, so a
    ''' second Mod on the same txnInfo can follow. On failure trans keeps its old value and errorMsg
    ''' holds the statusMessage.
    ''' </summary>
    Private Function ChangeTxnDate(ByVal strNationality As String, ByRef txnType As String, ByRef newDate As DateTime, ByRef trans As txnInfo, ByRef errorMsg As String) As Boolean

        ChangeTxnDate = True

        Dim qbxmlroot As MSXML2.IXMLDOMNode
        Dim qbxmlQueryMsg As MSXML2.IXMLDOMNode
        Dim qbxmlQueryType As MSXML2.IXMLDOMNode
        Dim xmlNodeAttribute As MSXML2.IXMLDOMAttribute
        Dim xmldoc As MSXML2.DOMDocument
        xmldoc = CreateObject("MSXML2.DOMDocument")

        qbxmlroot = xmldoc.createElement("QBXML")
        xmldoc.appendChild(qbxmlroot)

        qbxmlQueryMsg = xmldoc.createElement("QBXMLMsgsRq")
        qbxmlroot.appendChild(qbxmlQueryMsg)
        xmlNodeAttribute = xmldoc.createAttribute("onError")
        xmlNodeAttribute.text = "stopOnError"
        qbxmlQueryMsg.attributes.setNamedItem(xmlNodeAttribute)

        ' Both the request and the Mod element names derive from the prefix; for example "Bill"
        ' gives BillModRq containing BillMod.
        qbxmlQueryType = xmldoc.createElement(txnType + "ModRq")
        qbxmlQueryMsg.appendChild(qbxmlQueryType)
        xmlNodeAttribute = xmldoc.createAttribute("requestID")
        xmlNodeAttribute.text = "0"
        qbxmlQueryType.attributes.setNamedItem(xmlNodeAttribute)

        Dim qbxmlModType As MSXML2.IXMLDOMNode = xmldoc.createElement(txnType + "Mod")
        qbxmlQueryType.appendChild(qbxmlModType)

        Dim qbxmlModTxnID As MSXML2.IXMLDOMElement = xmldoc.createElement("TxnID")
        qbxmlModTxnID.text = trans.txnID
        qbxmlModType.appendChild(qbxmlModTxnID)

        Dim qbxmlEditSeq As MSXML2.IXMLDOMElement = xmldoc.createElement("EditSequence")
        qbxmlEditSeq.text = trans.editSeq
        qbxmlModType.appendChild(qbxmlEditSeq)

        Dim qbxmlTxnDate As MSXML2.IXMLDOMElement = xmldoc.createElement("TxnDate")
        qbxmlTxnDate.text = newDate.ToString("yyyy-MM-dd")
        qbxmlModType.appendChild(qbxmlTxnDate)

        Dim strqbXML As String = qbXMLAddProlog(qbxmlroot.xml)
        Dim strResponse As String = qbXMLCOM.ProcessRequest(strTicket, strqbXML)

        ' The status element and the Ret element are also named from txnType; for example "Bill"
        ' gives BillModRs and BillRet.
        If QBResponseOK(strResponse, txnType & "ModRs", errorMsg) Then
            trans.editSeq = GetNewEditSequence(strResponse, txnType & "Ret")
            ChangeTxnDate = True
        Else : ChangeTxnDate = False
        End If

    End Function

    ''' <summary>
    ''' Parses the response and returns True when the first element named queryType has statusCode
    ''' 0. Text that is not XML, such as the error text from TxnQuery, shows a message and returns
    ''' False.
    ''' </summary>
    Private Function QBResponseOK(ByRef response As String, ByRef queryType As String) As Boolean
        'This function determines whether a QuickBooks query succeeded.

        Dim bResult As Boolean = True

        Dim xmlDoc As New MSXML2.DOMDocument40
        bResult = xmlDoc.loadXML(response)
        If Not bResult Then
            MsgBox("Error loading xmlDoc from response")
            QBResponseOK = False
        Else
            Dim xmlNodeList As MSXML2.IXMLDOMNodeList = xmlDoc.getElementsByTagName(queryType)
            Dim xmlNodeMap As MSXML2.IXMLDOMNamedNodeMap = xmlNodeList.item(0).attributes
            Dim strStatusCode As String = CType(xmlNodeMap.getNamedItem("statusCode").nodeValue, String)
            Dim strStatusMsg As String = CType(xmlNodeMap.getNamedItem("statusMessage").nodeValue, String)
            ' The code is compared as a number, and any non-zero status counts as failure.
            If CType(strStatusCode, Double) <> 0.0 Then
                bResult = False
            End If

            QBResponseOK = bResult
        End If

    End Function

    ''' <summary>
    ''' Same test as the two-argument overload, but it also returns the statusMessage through
    ''' statusMsg, whether the status is zero or not.
    ''' </summary>
    Private Function QBResponseOK(ByRef response As String, ByRef queryType As String, ByRef statusMsg As String) As Boolean

        'This function determines whether a QuickBooks query succeeded.

        Dim bResult As Boolean = True

        Dim xmlDoc As New MSXML2.DOMDocument40
        bResult = xmlDoc.loadXML(response)
        If Not bResult Then
            MsgBox("Error loading xmlDoc from response")
            QBResponseOK = False
        Else
            Dim xmlNodeList As MSXML2.IXMLDOMNodeList = xmlDoc.getElementsByTagName(queryType)
            Dim xmlNodeMap As MSXML2.IXMLDOMNamedNodeMap = xmlNodeList.item(0).attributes
            Dim strStatusCode As String = CType(xmlNodeMap.getNamedItem("statusCode").nodeValue, String)
            statusMsg = CType(xmlNodeMap.getNamedItem("statusMessage").nodeValue, String)


            If CType(strStatusCode, Double) <> 0 Then
                bResult = False
            End If

            QBResponseOK = bResult
        End If

    End Function

    ''' <summary>
    ''' Moves every transaction in txnList to newDate. A failure does not stop the loop: the
    ''' transaction goes to the error log, and the result is False if any Mod failed.
    ''' </summary>
    Private Function ChangeTxnDateList(ByVal strNationality As String, ByRef txnType As String, ByRef newDate As DateTime, ByRef txnList As Collection) As Boolean

        'Change the date of every transaction in a collection to a new date
        Dim bResult As Boolean = True
        Dim trans As txnInfo
        Dim errorMsg As String
        ' For Each yields copies of the structures stored in the collection, so the updated
        ' EditSequences are gathered into newList rather than written back in place.
        Dim newList As New Collection

        For Each element As DrateZa.txnInfo In txnList
            trans = element
            If Not ChangeTxnDate(strNationality, txnType, newDate, trans, errorMsg) Then
                bResult = False
                ' The error entry records only the type and the attempted date; the TxnID and the
                ' status message go into the reason line.
                LogException(New transaction With {.txnType = txnType, .txnDate = newDate}, "Error changing date to the date above. TxnID : " & trans.txnID & " : " & errorMsg)
            End If
            ' Failed transactions are kept as well, with their old EditSequence, so the move back
            ' in FixLinks still sends a Mod for them.
            newList.Add(trans, trans.txnID)
        Next

        ' Clearing and refilling keeps the caller's Collection object, so the caller sees the new
        ' EditSequences and the TxnID keys.
        txnList.Clear()

        For Each element As DrateZa.txnInfo In newList
            txnList.Add(element, element.txnID)
        Next

        newList = Nothing


        ChangeTxnDateList = bResult

    End Function

    ''' <summary>
    ''' Maps report TxnType names to qbXML object prefixes. For example, "Bill Pmt -Check" gives
    ''' "BillPaymentCheck" and "Stmt Charge" gives "Charge". Anything else returns "Not Supported "
    ''' plus the name, which FixLinks detects with InStr. "Discount" stays "Discount", which FixLinks
    ''' resolves to the discounted transaction's type through a TransactionQuery. That query gives
    ''' qbXML type names, such as "ReceivePayment", which are prefixes already and stay as they are.
    ''' </summary>
    Private Function ProcessTxnType(ByVal strTxnType As String) As String

        Select Case strTxnType
            Case "Invoice" : ProcessTxnType = "Invoice"
            Case "Bill" : ProcessTxnType = "Bill"
            Case "Payment" : ProcessTxnType = "ReceivePayment"
            Case "General Journal" : ProcessTxnType = "JournalEntry"
            Case "Bill Pmt -Check" : ProcessTxnType = "BillPaymentCheck"
            Case "Item Receipt" : ProcessTxnType = "ItemReceipt"
            Case "Credit Memo" : ProcessTxnType = "CreditMemo"
            Case "Credit" : ProcessTxnType = "VendorCredit"
            Case "Sales Order" : ProcessTxnType = "SalesOrder"
            Case "Purchase Order" : ProcessTxnType = "PurchaseOrder"
            Case "Sales Receipt" : ProcessTxnType = "SalesReceipt"
            Case "Stmt Charge" : ProcessTxnType = "Charge"
            Case "Credit Card Charge" : ProcessTxnType = "CreditCardCharge"
            Case "Credit Card Credit" : ProcessTxnType = "CreditCardCredit"
            Case "Deposit" : ProcessTxnType = "Deposit"
            Case "Check" : ProcessTxnType = "Check"
            Case "Discount" : ProcessTxnType = "Discount"
            Case "ReceivePayment", "JournalEntry", "BillPaymentCheck", "ItemReceipt", "CreditMemo", "VendorCredit", _
                 "SalesOrder", "PurchaseOrder", "SalesReceipt", "Charge", "CreditCardCharge", "CreditCardCredit" : ProcessTxnType = strTxnType
            ' Any name not listed above gets the prefix; for example "Estimate" becomes "Not
            ' Supported Estimate".
            Case Else
                ProcessTxnType = "Not Supported " + strTxnType
        End Select

    End Function

    ''' <summary>
    ''' Wraps Windows DPAPI ProtectedData with CurrentUser scope and the module's entropy. Data
    ''' protected here can be recovered only by the same Windows user, using the same four x fields.
    ''' Both methods return Nothing on a CryptographicException, and Main round-trips a fixed
    ''' nine-byte array and discards the results.
    ''' </summary>
    Public Class DPS
        Public Shared Sub Main()

            Dim unencryptedString() As Byte = {0, 1, 2, 3, 4, 1, 2, 3, 4}
            Dim UEncString() As Byte

            UEncString = unencryptedString

            Dim encryptedString() As Byte
            encryptedString = Protect(UEncString)

            Dim decryptedString() As Byte
            decryptedString = Unprotect(encryptedString)

        End Sub

        Public Shared Function Protect(ByVal data() As Byte) As Byte()

            Try

                Dim e As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
                Dim e2 As String = x1 + x2 + x3 + x4
                ' UTF-8 bytes of the joined fields. Unprotect repeats these exact steps, and the
                ' two must stay identical for the round trip to work.
                Dim bytes() As Byte = e.GetBytes(e2) 'add entropy

                Return System.Security.Cryptography.ProtectedData.Protect(data, bytes, Security.Cryptography.DataProtectionScope.CurrentUser)

            Catch e As System.Security.Cryptography.CryptographicException
                Return Nothing
            End Try
        End Function

        Public Shared Function Unprotect(ByVal data() As Byte) As Byte()
            Try

                Dim e As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
                Dim e2 As String = x1 + x2 + x3 + x4
                Dim bytes() As Byte = e.GetBytes(e2)

                Return System.Security.Cryptography.ProtectedData.Unprotect(data, bytes, Security.Cryptography.DataProtectionScope.CurrentUser)
            Catch e As System.Security.Cryptography.CryptographicException
                Return Nothing
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Minimal handle for a Mod request: the TxnID plus the EditSequence each Mod must carry.
    ''' ChangeTxnDate replaces editSeq after every successful Mod.
    ''' </summary>
    Public Structure txnInfo
        Public txnID As String
        Public editSeq As String

    End Structure

End Module
