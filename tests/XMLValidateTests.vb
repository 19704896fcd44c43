''' <summary>
''' One test a job of the main window, run offline: the site address points at a port on this
''' machine where nothing listens.
''' </summary>
<Collection("Main window")>
Public Class XMLValidateTests
    Private Const OFFLINE_SITE As String = "https://localhost:1"

    Private Shared Function WriteXml(ByVal sName As String, ByVal sXml As String) As String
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
        Find(Of ComboBox)(frm, "cmbXsd").SelectedIndex = iXsd
        Find(Of TextBox)(frm, "txtXml").Text = sFile
        Find(Of Button)(frm, "btnValidate").PerformClick()
        Return Find(Of TextBox)(frm, "txtResults").Lines
    End Function

    <Fact>
    Public Sub Start_WritesMissingSchemas_ThenEnablesValidate()
        OnUiThread(Sub()
                       For Each sXsd As String In sXsdFiles
                           File.Delete(Path.Combine(sAppPath, sXsd))
                       Next
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           For Each sXsd As String In sXsdFiles
                               Assert.Contains("targetNamespace=""http://oascahps.org""", File.ReadAllText(Path.Combine(sAppPath, sXsd)))
                           Next
                           Assert.Equal("Data_Submission_Standard.xsd", Find(Of ComboBox)(frm, "cmbXsd").Text)
                           Assert.Equal("", Find(Of StatusStrip)(frm, "statusstripMain").Items("lblStatus").Text)
                           Assert.Equal("", Find(Of TextBox)(frm, "txtResults").Text)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_PutsChosenFileInPathBox()
        OnUiThread(Sub()
                       Dim sFile As String = WriteXml("browse.xml", Header("1", "<sampledpatients>1</sampledpatients>"))
                       Using frm As XMLValidate = StartForm(OFFLINE_SITE, 0)
                           OnNextDialog(frm, Sub(dlg)
                                                 For Each ctl As Control In dlg.Controls
                                                     If TypeOf ctl Is ComboBox AndAlso ctl.Text = "" Then ctl.Text = sFile
                                                 Next
                                                 For Each ctl As Control In dlg.Controls
                                                     If ctl.Text = "Open" Then CType(ctl, Button).PerformClick()
                                                 Next
                                             End Sub)
                           Find(Of Button)(frm, "btnBrowseXml").PerformClick()
                           Assert.Equal(sFile, Find(Of TextBox)(frm, "txtXml").Text)
                           frm.Close()
                       End Using
                   End Sub)
    End Sub

End Class
