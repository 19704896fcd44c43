' A Windows Forms tool that checks an XML file for well-formedness and then against a chosen XSD,
' and keeps its local XSD copies current. On load, a background worker writes any missing schema
' files from embedded resources into the executable's folder. If the site answers, the worker then
' asks the web service for the schema revision and downloads every schema when that revision
' exceeds the one stored in the JSON settings file. Validation is enabled only after the worker
' finishes without an unhandled error. ValidateXml parses the file once to fill the header fields,
' then reads it again through a schema-validating reader whose events append to lstResults.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Text
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.Xml.Schema

Imports OASCAHPS_XmlTester.DataSubmissionSvc

Public Class XMLValidate

    ''' <summary>
    ''' Lets AddResults queue a call to itself on the UI thread when the background worker calls it.
    ''' </summary>
    Private Delegate Sub AddResultsDelegate(ByVal txt As String)

    Private Class JsonSettings
        Inherits JsonAppSettings(Of JsonSettings)

        ''' <summary>
        ''' Revision of the schema files on disk as last saved; with the default of 0, any positive
        ''' server revision triggers a download.
        ''' </summary>
        Public Property schemaRevision As Integer = 0

        ''' <summary>
        ''' The site's base address; the connection check, the service and the schema downloads
        ''' are all under it.
        ''' </summary>
        Public Property siteAddress As String = "https://oascahps.org"
    End Class

    ''' <summary>
    ''' Loaded when the form is constructed, from a relative file name that resolves against the
    ''' current directory rather than sAppPath.
    ''' </summary>
    Private appSettings As JsonSettings = JsonAppSettings(Of JsonSettings).Load()
    Private sAppPath As String = ""
    ''' <summary>
    ''' Held in a field so the validation handler can read the line and position of the node being
    ''' read.
    ''' </summary>
    Private xmlFileReader As XmlTextReader = Nothing
    ''' <summary>
    ''' Replaced on each validation run; index 0 is the timestamp line, and summary lines are later
    ''' inserted at indexes 1 to 3.
    ''' </summary>
    Private lstResults As New List(Of String)
    Private objXmlReader As XmlReader = Nothing
    Private bIsConnected As Boolean?
    ''' <summary>
    ''' Set by any failure inside PrepareSchema, including caught ones that never reach e.Error; it
    ''' also blocks saving a new revision.
    ''' </summary>
    Private bStartupError As Boolean = False


    Private Sub XMLValidate_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        frmHelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Raises HelpRequested for F1, which Mono's Windows Forms does not turn into a help request
    ''' as Windows does.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True marks F1 as handled so it is not processed again.
        If keyData = Keys.F1 Then
            OnHelpRequested(New HelpEventArgs(MousePosition))
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub XMLValidate_Load(sender As Object, e As EventArgs) Handles Me.Load
        cmbXsd.SelectedIndex = 1
        lblStatus.Text = "Checking for schema updates"
        pbStatus.MarqueeAnimationSpeed = 50
        pbStatus.Visible = True
        ' PrepareSchema runs off the UI thread; the completion handler re-enables the form's
        ' controls.
        bwService.RunWorkerAsync()
    End Sub

    Private Sub XMLValidate_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Blocks closing while the worker may still be writing schema files or the settings file.
        If bwService.IsBusy Then
            MsgBox("Checking for schema updates, please wait.", MsgBoxStyle.Information, Application.ProductName)
            e.Cancel = True
        End If
    End Sub

    Private Sub bwService_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwService.DoWork
        PrepareSchema()
    End Sub

    Private Sub bwService_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwService.RunWorkerCompleted
        pbStatus.MarqueeAnimationSpeed = 0
        pbStatus.Visible = False
        lblStatus.Text = ""
        ' Validate stays disabled until schema files have been extracted or updated, and stays so
        ' when the worker failed.
        btnValidate.Enabled = e.Error Is Nothing

        If Not e.Error Is Nothing Then
            bStartupError = True
            AddResults("PrepareSchema: " & e.Error.Message)
        End If

        ' Checked separately from e.Error because errors caught inside PrepareSchema only set the
        ' flag.
        If bStartupError Then
            MsgBox("Error(s) occurred checking for schema updates. Please check the log for details.", MsgBoxStyle.Exclamation, Application.ProductName)
        End If
    End Sub

    Private Sub PrepareSchema()
        ' ValidateXml and the log save both depend on this path, and Validate is enabled only once
        ' the worker has finished.
        sAppPath = Path.GetDirectoryName(Application.ExecutablePath)

        ' Each combo item is a schema file name, used both as the file on disk and as part of the
        ' resource name.
        For Each item As String In cmbXsd.Items
            If Not (File.Exists(Path.Combine(sAppPath, item))) Then
                Dim reader As TextReader
                Dim writer As TextWriter = Nothing
                Dim resStream As Stream

                ' The resource name is the root namespace, the file name and a trailing
                ' underscore; if no such resource exists, the StreamReader constructor throws and
                ' the worker ends with e.Error.
                resStream = Assembly.GetExecutingAssembly().GetManifestResourceStream("OASCAHPS_XmlTester." & item & "_")
                reader = New StreamReader(resStream)

                Try
                    writer = New StreamWriter(Path.Combine(sAppPath, item))
                    writer.Write(reader.ReadToEnd())
                Finally
                    If Not writer Is Nothing Then writer.Close()
                    reader.Close()
                End Try
            End If
        Next

        ' Updates are attempted only when a plain request to the site address returns status 200.
        If IsConnected() Then
            Dim iCurrentVer As Integer = appSettings.schemaRevision
            Dim uriAddress As New Uri(appSettings.siteAddress & "/desktopmodules/rti_modules/data_submission/services/datasubmission.svc")
            Dim webFactory As New WebChannelFactory(Of IDataSubmissionChannel)(uriAddress)
            Dim webBinding As WebHttpBinding = CType(webFactory.Endpoint.Binding, WebHttpBinding)

            ' Ten-second limits keep an unresponsive service from holding the worker, and with it
            ' form closing, for long.
            webBinding.OpenTimeout = New TimeSpan(0, 0, 10)
            webBinding.SendTimeout = New TimeSpan(0, 0, 10)
            webBinding.ReceiveTimeout = New TimeSpan(0, 0, 10)

            ' Transport security means HTTPS with no client credentials.
            webBinding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
            webBinding.Security.Mode = WebHttpSecurityMode.Transport

            Dim proxy As IDataSubmissionChannel = Nothing
            ' If the service call fails, -9 stays, so the comparison below is false for any
            ' non-negative stored revision and nothing is downloaded.
            Dim result As Integer = -9

            Try
                proxy = webFactory.CreateChannel
                result = proxy.GetSchemaRevision
            Catch ex As Exception
                bStartupError = True
                AddResults("GetSchemaRevision: " & ex.Message)
            End Try

            ' Example: stored revision 3 and server revision 4 make every schema download and 4 be
            ' saved; a server revision of 3 changes nothing.
            If result > iCurrentVer Then
                Dim client As WebClient = Nothing

                Try
                    client = New WebClient()
                    For Each item As String In cmbXsd.Items
                        ' Each download overwrites the local copy of that file.
                        client.DownloadFile(appSettings.siteAddress & "/DesktopModules/RTI_Modules/Data_Submission/schema/" & item, Path.Combine(sAppPath, item))

                        AddResults("Schema file " & item & " updated to revision " & result.ToString & ".")
                    Next
                Catch ex As Exception
                    bStartupError = True
                    AddResults("DownloadFile: " & ex.Message)
                Finally
                    client.Dispose()
                End Try

                ' A partial download leaves the stored revision unchanged, so the next start tries
                ' every file again.
                If Not bStartupError Then
                    appSettings.schemaRevision = result
                    appSettings.Save()
                End If
            End If
        End If
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowseXml.Click
        If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtXml.Text = dlgOpenFile.FileName
            ' Puts the caret at the end so the file name stays visible in a narrow box.
            txtXml.Select(txtXml.TextLength, 0)
        End If
    End Sub

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        ' Clears the previous output and header fields so a failed run does not show stale values.
        txtResults.Clear()
        txtCCN.Text = ""
        txtSampleMonth.Text = ""
        txtSampleYear.Text = ""
        txtNumberSampled.Text = ""
        chkDSRS.Checked = False

        If txtXml.TextLength = 0 Then
            MsgBox("Please select a file to validate.", MsgBoxStyle.Information, "Validate XML")
        Else
            xmlFileReader = Nothing
            lstResults = New List(Of String)
            objXmlReader = Nothing

            Try
                ' ValidateXml returns True on every path that returns, so results appear unless it
                ' throws; rethrown errors reach the message box below.
                If ValidateXml() = True Then
                    Dim sb As New StringBuilder
                    Dim sLine As String

                    For Each sLine In lstResults
                        sb.AppendLine(sLine)
                    Next

                    txtResults.Text = sb.ToString
                    btnSaveLog.Enabled = True
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Validate XML")
            End Try
        End If
    End Sub

    Private Function ValidateXml() As Boolean
        ' The schema is the file named by the combo text in the executable's folder.
        Dim sXsdFile As String = Path.Combine(sAppPath, cmbXsd.Text)
        Dim sXmlFile As String = txtXml.Text
        Dim srXml As StreamReader = Nothing
        Dim xdDoc As New XmlDocument
        Dim iNumber As Integer = 0
        Dim iSampled As Integer = 0

        lstResults.Add(Date.Now.ToShortTimeString & ": Validating " & Path.GetFileName(txtXml.Text))

        Try
            srXml = File.OpenText(sXmlFile)
            ' No resolver, so no external DTDs or entities are fetched while parsing.
            xdDoc.XmlResolver = Nothing
            ' A malformed document throws XmlException here and goes to the first catch, which
            ' skips schema validation.
            xdDoc.LoadXml(srXml.ReadToEnd())

            Dim xmlnsManager As New XmlNamespaceManager(xdDoc.NameTable)

            xmlnsManager.AddNamespace("oas", "http://oascahps.org")

            ' Matches by qualified name, so an unprefixed header in a default namespace is found,
            ' but a prefixed one is not; only the first match is used.
            Dim headernodes As XmlNodeList = xdDoc.GetElementsByTagName("header")

            If headernodes.Count > 0 Then
                Dim headerelem As XmlElement = CType(headernodes(0), XmlElement)

                If Not headerelem Is Nothing Then
                    ' Item returns the first child element with that name; a missing child leaves
                    ' its field blank.
                    If Not headerelem.Item("providernum") Is Nothing Then txtCCN.Text = headerelem.Item("providernum").InnerText
                    If Not headerelem.Item("samplemonth") Is Nothing Then txtSampleMonth.Text = headerelem.Item("samplemonth").InnerText
                    If Not headerelem.Item("sampleyear") Is Nothing Then txtSampleYear.Text = headerelem.Item("sampleyear").InnerText

                    ' When dsrsstrata is present, the sampled count is a sum over strata instead
                    ' of a single value.
                    If Not headerelem.Item("dsrsstrata") Is Nothing Then
                        chkDSRS.Checked = True

                        ' The XPath begins with //, so it searches the whole document rather than
                        ' only the header, and it matches only elements in the oas namespace.
                        ' Example: strata with 10 and 15 give 25, and non-numeric values are
                        ' skipped.
                        For Each sampledelem As XmlElement In headerelem.SelectNodes("//oas:dsrsstrata/oas:sampledpatients", xmlnsManager)
                            If Integer.TryParse(sampledelem.InnerText, iNumber) Then
                                iSampled += iNumber
                            End If
                        Next
                    Else
                        ' Without strata, a missing or non-integer sampledpatients leaves the
                        ' count at 0.
                        If Not headerelem.Item("sampledpatients") Is Nothing Then
                            If Integer.TryParse(headerelem.Item("sampledpatients").InnerText, iNumber) Then
                                iSampled = iNumber
                            End If
                        End If
                    End If

                    txtNumberSampled.Text = iSampled.ToString
                End If
            End If
        Catch ex As XmlException
            lstResults.Add("Error 1002: This file has not been properly formatted. Please review XML file specifications and upload again.")
            lstResults.Add("Schema Validation: NOT CHECKED due to XML failing Well Formed test.")
            lstResults.Add("")
            ' Line and position come from the parser's exception rather than from the reader
            ' field.
            lstResults.Add("Line: " & ex.LineNumber.ToString & " - Position: " & ex.LinePosition.ToString & " - " & ex.Message)

            Return True
        Catch ex As Exception
            Throw
        Finally
            If Not srXml Is Nothing Then srXml.Close()
        End Try

        Try
            ' Opens the file again for the validating pass, because the XmlDocument above exposes
            ' no line positions.
            xmlFileReader = New XmlTextReader(sXmlFile)
            xmlFileReader.XmlResolver = Nothing

            Dim xsdReader As New StreamReader(sXsdFile)
            ' Errors found while reading the schema go through the same handler, so they land in
            ' lstResults with the XML reader's position, not a position in the schema.
            Dim xsdSchema As XmlSchema = XmlSchema.Read(xsdReader, AddressOf ReaderSettings_ValidationEventHandler)
            xsdReader.Close()

            Dim readerSettings As New XmlReaderSettings()

            readerSettings.ValidationType = ValidationType.Schema
            readerSettings.Schemas.Add(xsdSchema)
            ' With a handler attached, schema errors are reported as events and reading continues,
            ' so every error in the file is collected.
            AddHandler readerSettings.ValidationEventHandler, AddressOf ReaderSettings_ValidationEventHandler
            objXmlReader = XmlReader.Create(xmlFileReader, readerSettings)

            Dim bSchemaExists = False

            ' Reading every node is what drives validation.
            Do While objXmlReader.Read()
                Debug.Print(objXmlReader.Name & ": " & objXmlReader.Value)

                ' Records whether the monthlydata element in the oas namespace appears anywhere in
                ' the file.
                If objXmlReader.IsStartElement("monthlydata", "http://oascahps.org") Then
                    bSchemaExists = True
                End If
            Loop

            If Not bSchemaExists Then
                lstResults.Add("Namespace 'http://oascahps.org' not found in XML file - unable to validate file.")
            End If

            ' Inserted after the timestamp line, so a count of 2 means no error or namespace
            ' message was added.
            lstResults.Insert(1, "Message 1001: File Passed all XML Format checks.")

            ' Example: one validation error gives timestamp, pass line, INVALID line, a blank
            ' line, then the error.
            If lstResults.Count = 2 Then
                lstResults.Insert(2, "Schema Validation: VALID")
            Else
                lstResults.Insert(2, "Schema Validation: INVALID. Please review XML file specifications and upload again. Please see the schema validation errors below:")
                lstResults.Insert(3, "")
            End If
        Catch ex As UnauthorizedAccessException
            Throw
        Catch ex As XmlSchemaValidationException
            lstResults.Add("Line: " & ex.LineNumber.ToString & " - Position: " & ex.LinePosition.ToString & " - " & ex.Message)
        Catch ex As Exception
            ' Other failures while reading are reported as formatting errors; NOT CHECKED is added
            ' only if nothing else had been recorded.
            lstResults.Insert(1, "Error 1002: This file has not been properly formatted. Please review XML file specifications and upload again.")

            If lstResults.Count = 2 Then
                lstResults.Insert(2, "Schema Validation: NOT CHECKED due to XML failing Well Formed test.")
            End If
        Finally
            If Not objXmlReader Is Nothing Then objXmlReader.Close()

            objXmlReader = Nothing
        End Try

        Return True
    End Function

    Private Sub ReaderSettings_ValidationEventHandler(ByVal sender As Object, ByVal args As ValidationEventArgs)
        Dim sError As String

        ' Position comes from xmlFileReader, which the validating reader wraps, so it points at
        ' the node being validated.
        sError = "Line: " & xmlFileReader.LineNumber.ToString & " - Position: " & xmlFileReader.LinePosition.ToString & " - " & args.Message

        lstResults.Add(sError)
    End Sub

    Private Sub btnSaveLog_Click(sender As Object, e As EventArgs) Handles btnSaveLog.Click
        ' With append False, a save in the same minute replaces the earlier one.
        Dim sFile As String = Path.Combine(sAppPath, "XmlValLog_" & Date.Now.ToString("yyyyMMdd_HHmm") & ".txt")

        Try
            My.Computer.FileSystem.WriteAllText(sFile, txtResults.Text, False)
            MsgBox("File saved as " & sFile, MsgBoxStyle.Information, "Save Log")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Save Log")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for status 200; any exception gives False, including the WebException that
    ''' GetResponse raises for error statuses, and any other status falls through to the default
    ''' False.
    ''' </summary>
    Function IsConnected() As Boolean
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing

        Try
            request = DirectCast(WebRequest.Create(appSettings.siteAddress), HttpWebRequest)
            request.Timeout = 10000

            response = DirectCast(request.GetResponse(), HttpWebResponse)
            request.Abort()

            If response.StatusCode = HttpStatusCode.OK Then Return True
        Catch webExcp As WebException
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' Runs on every path, including the early Return True.
            If Not response Is Nothing Then response.Close()
        End Try
    End Function

    Private Sub AddResults(ByVal txt As String)
        ' Required when PrepareSchema calls in from the worker thread; BeginInvoke queues the
        ' update without waiting for it.
        If InvokeRequired Then
            BeginInvoke(New AddResultsDelegate(AddressOf AddResults), txt)
        Else
            ' Avoids a leading blank line before the first entry.
            If txtResults.TextLength = 0 Then
                txtResults.Text = txt
            Else
                txtResults.Text &= vbCrLf & txt
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generic JSON settings store using JavaScriptSerializer; T needs a parameterless constructor
    ''' so Load can create the defaults.
    ''' </summary>
    Public Class JsonAppSettings(Of T As New)
        Private Const DEFAULT_FILENAME As String = "XML_Schema_Validation_Tool.config"

        Public Sub Save(Optional ByVal fileName As String = DEFAULT_FILENAME)
            ' Serializes the runtime object, so a subclass's properties are written.
            File.WriteAllText(fileName, (New JavaScriptSerializer()).Serialize(Me))
        End Sub

        Public Shared Sub Save(ByVal pSettings As T, Optional ByVal fileName As String = DEFAULT_FILENAME)
            File.WriteAllText(fileName, (New JavaScriptSerializer()).Serialize(pSettings))
        End Sub

        ''' <summary>
        ''' If the file is missing, a new T with its initializer defaults is returned; properties
        ''' absent from the JSON keep those defaults.
        ''' </summary>
        Public Shared Function Load(Optional ByVal fileName As String = DEFAULT_FILENAME) As T
            Dim settings As New T()

            If File.Exists(fileName) Then
                settings = (New JavaScriptSerializer()).Deserialize(Of T)(File.ReadAllText(fileName))
            End If

            Return settings
        End Function
    End Class

End Class
