''' <summary>
''' One test a job of the main window, run offline: the site address points at a port on this
''' machine where nothing listens.
''' </summary>
<Collection("Main window")>
Public Class XMLValidateTests
    ''' <summary>
    ''' Port 1 on localhost has no listener, so every start-up check here fails to reach a site. The
    ''' window still has to come up usable, with Validate enabled and an empty results box.
    ''' </summary>
    Private Const OFFLINE_SITE As String = "https://localhost:1"

    Private Shared Function WriteXml(ByVal sName As String, ByVal sXml As String) As String
        ' Writes to the temp folder and overwrites any file of the same name. The full path is
        ' returned, and the tests type it into txtXml.
        Dim sFile As String = Path.Combine(Path.GetTempPath(), sName)
        File.WriteAllText(sFile, sXml)
        Return sFile
    End Function

    Private Shared Function Header(ByVal sMonth As String, ByVal sRest As String) As String
        Return "<?xml version=""1.0""?>" & vbCrLf & "<monthlydata xmlns=""http://oascahps.org"">" & vbCrLf &
            "<header><providernum>123456</providernum><samplemonth>" & sMonth & "</samplemonth><sampleyear>2026</sampleyear>" &
            sRest & "</header></monthlydata>"
    End Function

    ''' <summary>
    ''' Picks the schema and file, clicks Validate and returns the results box's lines.
    ''' </summary>
    Private Shared Function Validate(ByVal frm As Form, ByVal iXsd As Integer, ByVal sFile As String) As String()
        ' The tests use index 1 for the standard schema and index 2 for DSRS.
        Find(Of ComboBox)(frm, "cmbXsd").SelectedIndex = iXsd
        Find(Of TextBox)(frm, "txtXml").Text = sFile
        ' PerformClick runs the click handler before it returns, so the results can be read
        ' straight away.
        Find(Of Button)(frm, "btnValidate").PerformClick()
        Return Find(Of TextBox)(frm, "txtResults").Lines
    End Function

    <Fact>
    Public Sub Start_WritesMissingSchemas_ThenEnablesValidate()
        OnUiThread(Sub()
                       For Each sXsd As String In sXsdFiles
                           ' With the copies deleted, the start has to write the program's own
                           ' schemas again.
                           File.Delete(Path.Combine(sAppPath, sXsd))
                       Next
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           For Each sXsd As String In sXsdFiles
                               Assert.Contains("targetNamespace=""http://oascahps.org""", File.ReadAllText(Path.Combine(sAppPath, sXsd)))
                           Next
                           Assert.Equal("Data_Submission_Standard.xsd", Find(Of ComboBox)(frm, "cmbXsd").Text)
                           ' After a clean start the status label is empty.
                           Assert.Equal("", Find(Of StatusStrip)(frm, "statusstripMain").Items("lblStatus").Text)
                           Assert.Equal("", Find(Of TextBox)(frm, "txtResults").Text)
                           frm.Close()
                       End Using

                       ' A schema file that can't be written is reported, and Validate stays disabled.
                       Dim sBlocked As String = Path.Combine(sAppPath, "Data_Submission_DSRS.xsd")
                       File.Delete(sBlocked)
                       ' A folder with the schema's name makes writing that file fail.
                       Directory.CreateDirectory(sBlocked)
                       Try
                           Dim lstDialog As List(Of String) = OnNextDialog()
                           ' StartForm is not used here because it waits for Validate to become
                           ' enabled, and in this case Validate stays disabled. The settings file
                           ' written by the previous StartForm is still in place.
                           Using frm As New XMLValidate()
                               frm.Show()
                               ' Waits until the timer has recorded the error box and closed it.
                               WaitFor(Function() lstDialog.Count > 0)
                               Assert.Equal("Error(s) occurred checking for schema updates. Please check the log for details.", lstDialog(1))
                               Assert.StartsWith("PrepareSchema: ", Find(Of TextBox)(frm, "txtResults").Text)
                               Assert.False(Find(Of Button)(frm, "btnValidate").Enabled)
                               frm.Close()
                           End Using
                       Finally
                           ' The folder is removed even if an assertion fails, so later starts can
                           ' write the DSRS schema.
                           Directory.Delete(sBlocked)
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_PutsChosenFileInPathBox()
        OnUiThread(Sub()
                       Dim sFile As String = WriteXml("browse.xml", Header("1", "<sampledpatients>1</sampledpatients>"))
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           ' The open-file dialog's empty combo box is its file-name box. The
                           ' handler types the path there and clicks Open, which closes the dialog
                           ' with that file chosen.
                           OnNextDialog(Sub(dlg)
                                            For Each ctl As Control In dlg.Controls
                                                If TypeOf ctl Is ComboBox AndAlso ctl.Text = "" Then ctl.Text = sFile
                                            Next
                                            For Each ctl As Control In dlg.Controls
                                                If ctl.Text = "Open" Then CType(ctl, Button).PerformClick()
                                            Next
                                        End Sub)
                           ' The dialog is modal, so this call returns only after the timer's
                           ' handler has clicked Open during the dialog's message loop.
                           Find(Of Button)(frm, "btnBrowseXml").PerformClick()
                           Assert.Equal(sFile, Find(Of TextBox)(frm, "txtXml").Text)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Validate_StandardFile_ShowsValidAndHeader()
        OnUiThread(Sub()
                       Dim sFile As String = WriteXml("standard.xml", Header("5", "<sampledpatients>250</sampledpatients>"))
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           Dim sLines As String() = Validate(frm, 1, sFile)
                           Assert.EndsWith(": Validating standard.xml", sLines(0))
                           Assert.Equal("Message 1001: File Passed all XML Format checks.", sLines(1))
                           Assert.Equal("Schema Validation: VALID", sLines(2))
                           ' The header values from the validated file are shown in the summary
                           ' boxes.
                           Assert.Equal("123456", Find(Of TextBox)(frm, "txtCCN").Text)
                           Assert.Equal("5", Find(Of TextBox)(frm, "txtSampleMonth").Text)
                           Assert.Equal("2026", Find(Of TextBox)(frm, "txtSampleYear").Text)
                           Assert.Equal("250", Find(Of TextBox)(frm, "txtNumberSampled").Text)
                           Assert.False(Find(Of CheckBox)(frm, "chkDSRS").Checked)
                           ' Save Log is enabled once there are results to save.
                           Assert.True(Find(Of Button)(frm, "btnSaveLog").Enabled)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Validate_DsrsFile_SumsTheStrata()
        OnUiThread(Sub()
                       ' The file has two strata with 120 and 35 sampled patients.
                       Dim sFile As String = WriteXml("dsrs.xml", Header("12", "<dsrsstrata><sampledpatients>120</sampledpatients></dsrsstrata>" &
                                                                               "<dsrsstrata><sampledpatients>35</sampledpatients></dsrsstrata>"))
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           Assert.Equal("Schema Validation: VALID", Validate(frm, 2, sFile)(2))
                           Assert.True(Find(Of CheckBox)(frm, "chkDSRS").Checked)
                           ' The number sampled is the sum over the strata: 120 + 35 = 155.
                           Assert.Equal("155", Find(Of TextBox)(frm, "txtNumberSampled").Text)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Validate_ErrorPaths()
        OnUiThread(Sub()
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           ' A month outside 1 to 12 breaks the schema.
                           Dim sLines As String() = Validate(frm, 1, WriteXml("month13.xml", Header("13", "<sampledpatients>1</sampledpatients>")))
                           Assert.StartsWith("Schema Validation: INVALID.", sLines(2))
                           Assert.Equal("", sLines(3))
                           Assert.Matches("^Line: 3 - Position: \d+ - ", sLines(4))

                           ' A file that is not well formed is not checked against the schema.
                           sLines = Validate(frm, 1, WriteXml("broken.xml", "<monthlydata xmlns=""http://oascahps.org"">" & vbCrLf & "<header>"))
                           Assert.StartsWith("Error 1002: ", sLines(1))
                           Assert.Equal("Schema Validation: NOT CHECKED due to XML failing Well Formed test.", sLines(2))
                           Assert.Matches("^Line: 2 - Position: \d+ - ", sLines(4))

                           sLines = Validate(frm, 1, WriteXml("nonamespace.xml", "<monthlydata><header /></monthlydata>"))
                           ' Contains is used because this message's position among the lines is
                           ' not fixed by the test.
                           Assert.Contains("Namespace 'http://oascahps.org' not found in XML file - unable to validate file.", sLines)

                           ' An empty path only shows a message.
                           Dim lstDialog As List(Of String) = OnNextDialog()
                           ' The earlier results have been cleared, so an empty path still empties
                           ' the results box before the message is shown.
                           Assert.Empty(Validate(frm, 1, ""))
                           Assert.Equal({"Validate XML", "Please select a file to validate."}, lstDialog)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub SaveLog_WritesResultsToDatedFile()
        OnUiThread(Sub()
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           Validate(frm, 1, WriteXml("save.xml", Header("5", "<sampledpatients>250</sampledpatients>")))
                           ' The name is taken before and after the click, to the minute, so a
                           ' minute that turns over during the save still matches one of the two
                           ' names.
                           Dim sBefore As String = Path.Combine(sAppPath, "XmlValLog_" & Date.Now.ToString("yyyyMMdd_HHmm") & ".txt")
                           Dim lstDialog As List(Of String) = OnNextDialog()
                           Find(Of Button)(frm, "btnSaveLog").PerformClick()
                           Dim sAfter As String = Path.Combine(sAppPath, "XmlValLog_" & Date.Now.ToString("yyyyMMdd_HHmm") & ".txt")
                           ' The message box text after "File saved as " is the full path of the
                           ' log.
                           Dim sFile As String = lstDialog(1).Substring("File saved as ".Length)
                           Assert.Contains(sFile, {sBefore, sAfter})
                           ' The log holds exactly the text of the results box.
                           Assert.Equal(Find(Of TextBox)(frm, "txtResults").Text, File.ReadAllText(sFile))
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub F1_OpensHelp()
        OnUiThread(Sub()
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           Dim sHelp As String = ""
                           ' The handler reads the help text and closes the window with its own
                           ' Close button.
                           Dim lstDialog As List(Of String) = OnNextDialog(Sub(dlg)
                                                                               sHelp = dlg.Controls.Find("txtHelp", True)(0).Text
                                                                               CType(dlg.Controls.Find("btnClose", True)(0), Button).PerformClick()
                                                                           End Sub)
                           ' The key-down message as the message loop hands it to the focused box.
                           Dim txtXml As TextBox = Find(Of TextBox)(frm, "txtXml")
                           ' F1 is passed in wParam, and lParam is zero.
                           txtXml.PreProcessMessage(Message.Create(txtXml.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero))
                           WaitFor(Function() lstDialog.Count > 0)
                           Assert.Equal("Help", lstDialog(0))
                           Assert.Contains("Validate", sHelp)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub
End Class
