Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports Microsoft.Win32
Imports MSXML2
Imports System.Environment

''' <summary>
''' RunInstaller(True) lets installer tools and setup custom actions find and run this class.
''' </summary>
<Global.System.ComponentModel.RunInstaller(True)> _
Public Class Installer1
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally makes sure the base class is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand)> _
    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)

        ' The base installer commits first. The registration file is written only after that
        ' succeeds.
        MyBase.Commit(savedState)

        Dim reg As RegistryKey, subReg As RegistryKey
        Dim SerialNumber, LicenseNumber As String
        reg = Registry.LocalMachine

        ' This returns Nothing when the product key is absent, and then nothing at all is written.
        subReg = reg.OpenSubKey("SOFTWARE\MelteRio\LinkRepairTool", True)

        If Not subReg Is Nothing Then

            SerialNumber = subReg.GetValue("Serial Number").ToString
            LicenseNumber = subReg.GetValue("License Number").ToString

            'only write a file if a serial number and license number exist
            If SerialNumber <> "" And LicenseNumber <> "" Then

                Dim commonPath As String

                commonPath = GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                ' If no common folder is found, the user is told and no file is written.
                If commonPath = "" Then
                    MsgBox("Error retrieving the common folder path during migration")
                Else

                    'write the reg info to a file in the common local settings folder
                    'check if the folder exists - if not, create it

                    commonPath &= "\QuickBooksRepair"
                    ' The folder must exist before the save below, or the save cannot create the
                    ' file.
                    If Not Directory.Exists(commonPath) Then
                        Directory.CreateDirectory(commonPath)
                    End If

                    'in the event the mfg'd file being installed exists, we should combine what's there with the
                    'new reg info - so we load what's there then append what's needed

                    Dim registrationDoc As New DOMDocument40
                    Dim tempDoc As DOMDocument40
                    Dim xsl As String
                    Dim xslDoc As DOMDocument40
                    Dim regFilePath, sTemp As String

                    ' The file keeps a .dat extension, but its content is XML.
                    regFilePath = commonPath & "\registration.dat"

                    If File.Exists(regFilePath) Then

                        ' External DTDs and entities are not resolved when the existing file is
                        ' loaded.
                        registrationDoc.resolveExternals = False
                        registrationDoc.load(regFilePath)

                        Dim foundEntry As Boolean
                        Dim aNodesList As IXMLDOMNodeList
                        Dim aNode As IXMLDOMNode, selNode As IXMLDOMNode, newNode As IXMLDOMNode

                        'first lets loop thru the app names and look to see if we
                        'already marked this one as registered - if not we have to add the entry
                        aNodesList = registrationDoc.getElementsByTagName("AppName")
                        aNode = aNodesList.nextNode
                        foundEntry = False

                        While Not aNode Is Nothing

                            sTemp = aNode.attributes.getNamedItem("Name").text
                            ' This is an exact, case-sensitive match on the Name attribute.
                            If sTemp = "Link Repair Tool" Then

                                'first just make sure the serial and lic numbers are there - this was SLB-146
                                'due to poor install code that blasted the reg info and didn't write it back out
                                selNode = aNode.selectSingleNode("LicenseNumber")
                                ' Existing values are only filled in when empty. A non-empty value
                                ' is kept even if it differs from the registry.
                                If selNode.text = "" Then
                                    selNode.text = LicenseNumber
                                End If
                                selNode = aNode.selectSingleNode("SerialNumber")
                                If selNode.text = "" Then
                                    selNode.text = SerialNumber
                                End If

                                'yep, already has an entry for this product
                                foundEntry = True
                            End If

                            ' The loop keeps going after a match, so every AppName named "Link
                            ' Repair Tool" at any depth gets its empty values filled.
                            aNode = aNodesList.nextNode

                        End While

                        'if we didn't find an entry for this product, write it now
                        If Not foundEntry Then
                            ' The root element is only created when the document has no root named
                            ' Registration.
                            newNode = registrationDoc.selectSingleNode("Registration")
                            If newNode Is Nothing Then
                                newNode = registrationDoc.createElement("Registration")
                                registrationDoc.appendChild(newNode)
                            End If
                            ' The new entry uses the same shape that the lookup above expects: an
                            ' AppName with a Name attribute, then LicenseNumber and SerialNumber
                            ' children.
                            aNode = registrationDoc.createElement("AppName")
                            newNode.appendChild(aNode)
                            Dim newAttribute As IXMLDOMAttribute
                            newAttribute = registrationDoc.createAttribute("Name")
                            newAttribute.text = "Link Repair Tool"
                            aNode.attributes.setNamedItem(newAttribute)
                            newNode = registrationDoc.createElement("LicenseNumber")
                            newNode.text = LicenseNumber
                            aNode.appendChild(newNode)
                            newNode = registrationDoc.createElement("SerialNumber")
                            newNode.text = SerialNumber
                            aNode.appendChild(newNode)

                        End If
                    Else
                        'the file doesn't exist - this code makes the file

                        'Create new registration
                        Dim aNode As IXMLDOMNode
                        Dim newNode As IXMLDOMNode
                        Dim newAttribute As IXMLDOMAttribute

                        'get the root
                        newNode = registrationDoc.createElement("Registration")
                        registrationDoc.appendChild(newNode)

                        'now create the app node
                        aNode = registrationDoc.createElement("AppName")
                        newNode.appendChild(aNode)
                        newAttribute = registrationDoc.createAttribute("Name")
                        newAttribute.text = "Link Repair Tool"
                        aNode.attributes.setNamedItem(newAttribute)
                        newNode = registrationDoc.createElement("LicenseNumber")
                        newNode.text = LicenseNumber
                        aNode.appendChild(newNode)
                        newNode = registrationDoc.createElement("SerialNumber")
                        newNode.text = SerialNumber
                        aNode.appendChild(newNode)
                    End If

                    'set encoding for the saved file
                    Dim encoding As IXMLDOMNode

                    'Use XSL transform to tide it up when it's saved
                    xsl = "<?xml version=""1.0"" encoding=""utf-8""?>" & _
                            "<xsl:stylesheet xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"" version=""1.0"">" & _
                            "    <xsl:output method=""xml"" indent=""yes""/>" & _
                            "    <xsl:template match=""@* | node()"">" & _
                            "        <xsl:copy>" & _
                            "            <xsl:apply-templates select=""@* | node()""/>" & _
                            "        </xsl:copy>" & _
                            "    </xsl:template>" & _
                            "</xsl:stylesheet>"

                    xslDoc = New DOMDocument40
                    ' This is an identity stylesheet that copies every attribute and node
                    ' unchanged. Its only effect is indent="yes", so the saved file is
                    ' pretty-printed.
                    xslDoc.loadXML(xsl)

                    tempDoc = New DOMDocument40
                    ' Setting the encoding only works because the transform output's first child
                    ' is the XML declaration, which carries an encoding pseudo-attribute. MSXML's
                    ' save writes the file in whatever encoding that declaration names.
                    registrationDoc.transformNodeToObject(xslDoc, tempDoc)

                    'we have to make sure this is encoded as UTF-8
                    'unlike VB 6, VB.NET saves as UTF-16, which encodes everything as 00 00 00
                    'the result of which is garbage for another developer trying to use the file

                    'set encoding for the saved file
                    encoding = tempDoc.firstChild.attributes.getNamedItem("encoding")
                    encoding.text = "UTF-8"

                    'now save it
                    tempDoc.save(regFilePath)

                End If 'common not empty
            End If  'check sn and ln not empty
            ' The product key is only closed when it was opened.
            subReg.Close()

        End If  'Subreg not blank '
        If Not reg Is Nothing Then
            reg.Close()
        End If

    End Sub

End Class
