' Windows form that drives a repair of transaction links in the open QuickBooks company file. When
' the form is shown it opens a QuickBooks session, stores the file's nationality and disables
' options the QuickBooks version cannot support, warning about closing dates and sample files. The
' repair button turns the check boxes into flags, runs a registration check and a byte comparison,
' and hands everything to FixLinks with the progress bar and status label. QBNationality is set in
' the Shown handler and read by the repair handler, so Shown must run first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmDrateZa
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' inArray is ByRef Byte, so passing arrayCache(0) gives the library the first element of the
	''' buffer, and ArraySize is passed by reference as well.
	''' </summary>
	Private Declare Function ValidateRegistration Lib "AppTools.dll" (ByVal daysToExpire As Integer, ByVal AppName As String, ByVal email As String, ByRef inArray As Byte, ByRef ArraySize As Integer) As Boolean

	Dim QBNationality As String

	''' <summary>
	''' Single shared instance, recreated on demand when it is Nothing or has been disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmDrateZa
	''' <summary>
	''' Set True only while the constructor runs inside the DefInstance getter.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmDrateZa
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDrateZa
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = value
		End Set
	End Property

	'This method translates an expression str to an array of bytes.
	Private Function StrToByteArray(ByVal str As String) As Byte()
		Dim encoding As New System.Text.UTF8Encoding()
		Return encoding.GetBytes(str)
	End Function
	Private Sub cmdFixLinks_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdFixLinks.Click

        Dim WorkingCache As Byte()
        Dim LicenseFailed As Boolean

        Dim [Protected] As Boolean
        Dim bFixAR As Boolean
        Dim bFixAP As Boolean
        Dim bFixReceipts As Boolean
        Dim bFixNonPosting As Boolean
        Dim retVal As Boolean
        Dim MinLength As Integer
        Dim i As Integer
        Dim i2 As Integer
        Dim strAppName As String
        Dim strMailNotice As String
        Dim arrayLength As Integer
        Dim arrayCache() As Byte
        Dim ImportCache() As Byte
        Dim bRetVal As Boolean
        Dim rotationSize As Integer
        Dim bUsingReports As Boolean

        bUsingReports = True
        If Me.chkReports.Checked Then
            bUsingReports = True
        Else
            bUsingReports = False
        End If

        If Me.checkFixAR.Checked Then
            bFixAR = True
        Else
            bFixAR = False
        End If

        If Me.checkFixAP.Checked Then
            bFixAP = True
        Else
            bFixAP = False
        End If

        If Me.checkNonPosting.Checked Then
            bFixNonPosting = True
        Else
            bFixNonPosting = False
        End If

        If Me.checkReceipts.Checked Then
            bFixReceipts = True
        Else
            bFixReceipts = False
        End If

        ' At least one of A/R or A/P must be chosen; receipts or non-posting alone are rejected
        ' before any licensing work is done.
        If Not bFixAR And Not bFixAP Then
            MsgBox("You must select either A/R, A/P, or both to repair.")
            Exit Sub
        End If


        '=================================================
        '===   Licensing Code                          ===
        '=================================================
        'Fill out the App Name variable with the name of this application.
        strAppName = "Link Repair Tool"
        'Set the minimum length of the cache file.
        MinLength = 250
        ' ReDim with 250 gives 251 elements, indexes 0 to 250.
        ReDim arrayCache(MinLength)

        'Fill out the mail notice string with the name of the support email address.
        strMailNotice = "info@vendor.example"

        'This function detects the state of the license validation process.
        retVal = ValidateRegistration(999, strAppName, strMailNotice, arrayCache(0), MinLength)

        'Set up the verification cache
        ImportCache = StrToByteArray("Biteme!")

        ' A Nothing result here marks the license as failed below and makes the comparison loop
        ' run zero times.
        WorkingCache = DrateZa.DPS.Unprotect(arrayCache)

        ' for ease of coding later on
        arrayLength = If(WorkingCache Is Nothing, -1, WorkingCache.Length - 1)

        ' Clamps the loop to the shorter of the two arrays. "Biteme!" encodes to 7 UTF-8 bytes, so
        ' with a 251-byte WorkingCache arrayLength drops from 250 to 6 and only the first 7 bytes
        ' are compared; a 4-byte WorkingCache keeps arrayLength at 3.
        If ImportCache.Length - 1 < arrayLength Then
            arrayLength = ImportCache.Length - 1
        End If

    Dim iVal As Integer
        ' Create a flag and clear it
LicenseFailed = False

' Once LicenseFailed is set, nothing below clears it. A False return, a cache that does not
' decrypt or any byte mismatch marks the run as failed.
If Not retVal Or WorkingCache Is Nothing Then
        LicenseFailed = True
End If

iVal = 0
    
        ' Any single mismatching byte sets the flag; the loop does not stop early.
        For i = 0 To arrayLength

            If WorkingCache(i) <> ImportCache(i) Then
                LicenseFailed = True
            End If

        Next i

        ' The handler does not stop on a failed check; LicenseFailed goes to FixLinks with the
        ' other flags. The picker values are passed even while the pickers are disabled in reports
        ' mode.
        bRetVal = FixLinks(QBNationality, bUsingReports, StartDateCtrl.Value, EndDateCtrl.Value, bFixAR, bFixAP, bFixReceipts, bFixNonPosting, ProgressBar1, statusLabel, LicenseFailed)
        ' The form is reset only on a True result, so the user's selections survive a failed run.
        If bRetVal Then
            ClearForm()
        End If

    End Sub

    Private Sub cmdClearForm_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClearForm.Click
        ClearForm()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdExit.Click
        ' The QuickBooks session is closed before End, which ends the process at once without
        ' further form events.
        EndQuickBooksSession()
        End
    End Sub

    Private Sub frmDrateZa_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub ClearForm()
        checkFixAR.Checked = False
        checkFixAP.Checked = False
        checkNonPosting.Checked = False
        checkReceipts.Checked = False
        Me.chkReports.Checked = False
        statusLabel.Text = ""
        ' The bar is reset to 1, not 0.
        ProgressBar1.Value = 1
    End Sub

    Private Sub chkReports_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReports.CheckedChanged
        ' Checking reports disables both date pickers, and unchecking re-enables them.
        If Me.chkReports.Checked Then
            'Disable the date pickers so we run it for all dates
            StartDateCtrl.Enabled = False
            EndDateCtrl.Enabled = False
        Else
            StartDateCtrl.Enabled = True
            EndDateCtrl.Enabled = True
        End If
    End Sub

    Private Sub frmDrateZa_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Dim vers As Double
        Dim closed As Date

        StartQuickBooksSession()
        ' Kept for the repair handler; the label below makes a second GetNationality call.
        QBNationality = GetNationality()

        lblNationality.Text = "Running with " + GetNationality() + " QuickBooks"

        vers = GetVersion()

        ' The thresholds differ: bills use <= and invoices use <. Version 2.1 disables A/P only,
        ' 2.0 disables A/P, A/R, non-posting and receipts, and 3.5 disables only receipts.
        If vers <= 2.1 Then
            MsgBox("This version of QuickBooks does not support modification of bills.")
            checkFixAP.Enabled = False
        End If

        If vers < 2.1 Then
            MsgBox("This version of QuickBooks does not support modification of invoices.")
            checkFixAR.Enabled = False
        End If

        If vers < 4 Then
            checkReceipts.Enabled = False
        End If

        If vers < 3 Then
            checkNonPosting.Enabled = False
        End If

        closed = GetClosingDate()
        ' The literal is the default Date value (midnight of 1/1/0001), which is taken to mean
        ' that no closing date is set.
        If closed <> #12:00:00 AM# Then
            Dim MessageString As String

            MessageString = "A closing date of " + closed.ToString("M/dd/yyyy") + " has been detected in the file that is currently loaded. "
            MessageString = MessageString + "If a closing date password is also set in the data file then this utility will not be able to correct any transactions prior to that date."
            MessageString = MessageString + vbCrLf + vbCrLf + "If you want to temporarily remove the closing date password you may do so now by switching to QuickBooks and editing the closing date password before proceeding."

            MsgBox(MessageString)
        End If

        ' Only a warning; processing is still allowed.
        If IsSampleFile() Then
            MsgBox("The file that is open in QuickBooks is a sample data file. Please verify that you have loaded the correct file before continuing. If you would like to process a different file close this utility and load another file in QuickBooks before restarting the utility.")
        End If

    End Sub
End Class
