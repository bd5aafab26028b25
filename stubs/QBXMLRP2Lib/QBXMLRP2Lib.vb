' Stand-in for QuickBooks and its qbXML request processor (QBXMLRP2Lib's RequestProcessor2, a COM
' component of the QuickBooks SDK). QuickBooks is a host program and is not rebuilt: this plain
' stand-in treats an XML file, named by the environment variable QB_COMPANY_FILE, as the company file
' open in QuickBooks. Every answer comes from that file, and Mods are written back to it.
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Linq

Namespace QBXMLRP2Lib

    Public Enum QBFileMode
        qbFileOpenDoNotCare
    End Enum

    Public Class RequestProcessor2

        ''' <summary>The environment variable that names the company file open in QuickBooks.</summary>
        Public Const CompanyFileSetting As String = "QB_COMPANY_FILE"
        Private Const QuickBooksNotRunning As Integer = -2147220458
        Private Const NoCompanyFileOpen As Integer = -2147220457

        Private companyFile As String
        Private company As XDocument

        Public Sub OpenConnection(ByVal appID As String, ByVal appName As String)
        End Sub

        ''' <summary>Opens the company file that the setting names; an empty qbFileName means that one.</summary>
        Public Function BeginSession(ByVal qbFileName As String, ByVal reqFileMode As QBFileMode) As String
            Dim fileName As String = Environment.GetEnvironmentVariable(CompanyFileSetting)
            If String.IsNullOrEmpty(fileName) Then Throw New COMException("QuickBooks is not running.", QuickBooksNotRunning)
            If Not File.Exists(fileName) Then Throw New COMException("No company file is open in QuickBooks.", NoCompanyFileOpen)
            companyFile = fileName
            company = XDocument.Load(fileName)
            Return Guid.NewGuid().ToString("B")
        End Function

        ''' <summary>The qbXML versions that the company file lists under HostRet, oldest first.</summary>
        Public Function QBXMLVersionsForSession(ByVal ticket As String) As String()
            Return company.Root.Element("HostRet").Elements("SupportedQBXMLVersion").Select(Function(v) v.Value).ToArray()
        End Function

        ''' <summary>Answers each request of the QBXMLMsgsRq with its Rs element.</summary>
        Public Function ProcessRequest(ByVal ticket As String, ByVal inputRequest As String) As String
            Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore}
            Dim request As XDocument
            Using reader As XmlReader = XmlReader.Create(New StringReader(inputRequest), settings)
                request = XDocument.Load(reader)
            End Using
            Dim responses As New XElement("QBXMLMsgsRs")
            For Each rq As XElement In request.Root.Element("QBXMLMsgsRq").Elements()
                responses.Add(Answer(rq))
            Next
            Return "<?xml version=""1.0"" ?>" & New XElement("QBXML", responses).ToString()
        End Function

        Public Sub EndSession(ByVal ticket As String)
            company = Nothing
        End Sub

        Public Sub CloseConnection()
            companyFile = Nothing
        End Sub

        Private Function Answer(ByVal rq As XElement) As XElement
            Dim kind As String = rq.Name.LocalName.Substring(0, rq.Name.LocalName.Length - 2)
            Dim rs As New XElement(kind & "Rs", rq.Attribute("requestID"))
            Dim found As IEnumerable(Of XElement)
            Select Case kind
                Case "CompanyQuery" : found = company.Root.Elements("CompanyRet")
                Case "PreferencesQuery" : found = company.Root.Elements("PreferencesRet")
                Case "HostQuery" : found = company.Root.Elements("HostRet")
                Case "GeneralDetailReportQuery"
                    found = From report In company.Root.Elements("Report")
                            Where report.@GeneralDetailReportType = rq.Element("GeneralDetailReportType").Value AndAlso
                                  report.@ReportOpenBalanceAsOf = rq.Element("ReportOpenBalanceAsOf").Value
                            From ret In report.Elements("ReportRet") Select ret
                Case "TransactionQuery"
                    found = From record In Transactions(rq, company.Root.Element("Transactions").Elements())
                            Select New XElement("TransactionRet", record.Element("TxnID"),
                                                New XElement("TxnType", record.Name.LocalName.Replace("Ret", "")), record.Element("TxnDate"))
                Case Else
                    If kind.EndsWith("Mod") Then Return Modify(rs, rq.Element(kind))
                    found = Transactions(rq, company.Root.Element("Transactions").Elements(kind.Replace("Query", "Ret")))
            End Select
            If Not found.Any() Then Return Status(rs, 1, "A query request did not find a matching object in QuickBooks")
            rs.Add(found)
            Return Status(rs, 0, "Status OK")
        End Function

        ''' <summary>The records with the request's TxnID, or dated within its TxnDateRangeFilter.</summary>
        Private Shared Function Transactions(ByVal rq As XElement, ByVal records As IEnumerable(Of XElement)) As IEnumerable(Of XElement)
            Dim txnID As XElement = rq.Element("TxnID")
            If txnID IsNot Nothing Then Return records.Where(Function(r) r.Element("TxnID").Value = txnID.Value).ToList()
            Dim range As XElement = rq.Element("TxnDateRangeFilter")
            Return records.Where(Function(r) String.CompareOrdinal(r.Element("TxnDate").Value, range.Element("FromTxnDate").Value) >= 0 AndAlso
                                             String.CompareOrdinal(r.Element("TxnDate").Value, range.Element("ToTxnDate").Value) <= 0).ToList()
        End Function

        ''' <summary>
        ''' Sets the Mod's fields on the record when its EditSequence is the record's, gives the record a
        ''' new EditSequence and saves the company file. An unknown TxnID or a stale EditSequence changes
        ''' nothing.
        ''' </summary>
        Private Function Modify(ByVal rs As XElement, ByVal modification As XElement) As XElement
            Dim txnID As String = modification.Element("TxnID").Value
            Dim retName As String = modification.Name.LocalName.Replace("Mod", "Ret")
            Dim record As XElement = company.Root.Element("Transactions").Elements(retName).FirstOrDefault(Function(r) r.Element("TxnID").Value = txnID)
            If record Is Nothing Then Return Status(rs, 3000, "The given object ID """ & txnID & """ in the field ""TxnID"" is invalid.")
            Dim editSequence As String = modification.Element("EditSequence").Value
            If record.Element("EditSequence").Value <> editSequence Then
                Return Status(rs, 3200, "The provided edit sequence """ & editSequence & """ is out-of-date.")
            End If
            For Each field As XElement In modification.Elements().Where(Function(f) f.Name <> "TxnID" AndAlso f.Name <> "EditSequence")
                record.SetElementValue(field.Name, field.Value)
            Next
            record.SetElementValue("EditSequence", (Long.Parse(editSequence) + 1).ToString())
            company.Save(companyFile)
            rs.Add(record)
            Return Status(rs, 0, "Status OK")
        End Function

        Private Shared Function Status(ByVal rs As XElement, ByVal code As Integer, ByVal message As String) As XElement
            rs.SetAttributeValue("statusCode", code)
            rs.SetAttributeValue("statusSeverity", If(code = 0 OrElse code = 1, "Info", "Error"))
            rs.SetAttributeValue("statusMessage", message)
            Return rs
        End Function

    End Class

End Namespace
