''' <summary>
''' The start-up schema update check against the stand-in site that stubs/site.sh starts and names
''' in SITE_STUB_ADDRESS, SITE_STUB_REVISION and SITE_STUB_FOLDER.
''' </summary>
<Collection("Main window")>
Public Class SchemaUpdateTests
    Implements IDisposable

    Private ReadOnly sSite As String = Environment.GetEnvironmentVariable("SITE_STUB_ADDRESS")
    Private ReadOnly iRevision As Integer = CInt(Environment.GetEnvironmentVariable("SITE_STUB_REVISION"))
    Private ReadOnly sFolder As String = Environment.GetEnvironmentVariable("SITE_STUB_FOLDER")

    ''' <summary>
    ''' Puts each schema file, marked, in the stand-in's folder.
    ''' </summary>
    Private Sub ServeSchemas(ByVal sMark As String)
        For Each sXsd As String In sXsdFiles
            File.WriteAllText(Path.Combine(sFolder, sXsd), "<!-- " & sMark & " " & sXsd & " -->")
        Next
    End Sub

    ''' <summary>
    ''' Removes the downloaded copies, so the next start writes the program's own schemas again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sXsd As String In sXsdFiles
            File.Delete(Path.Combine(sAppPath, sXsd))
        Next
    End Sub

    <Fact>
    Public Sub Start_DownloadsNewerSchemas_OncePerRevision()
        ' The whole test runs on the shared UI thread, because the form's start-up check reports
        ' back to the thread that created the form.
        OnUiThread(Sub()
                       ServeSchemas("first")
                       ' Starting one revision below the site's makes the site look newer, so the
                       ' start-up check downloads every schema.
                       Using frm As XMLValidate = StartForm(sSite, iRevision - 1)
                           ' One results line is expected for each schema, in the order of
                           ' sXsdFiles, and nothing else.
                           Assert.Equal(sXsdFiles.Select(Function(sXsd) "Schema file " & sXsd & " updated to revision " & iRevision & "."),
                                        Find(Of TextBox)(frm, "txtResults").Lines)
                           frm.Close()
                       End Using
                       For Each sXsd As String In sXsdFiles
                           ' Each copy must hold the "first" content, which shows it came from the
                           ' site and not from the program's own schemas.
                           Assert.Equal("<!-- first " & sXsd & " -->", File.ReadAllText(Path.Combine(sAppPath, sXsd)))
                       Next
                       ' The trailing comma keeps a revision such as 4 from matching a saved 41.
                       Assert.Contains("""schemaRevision"":" & iRevision & ",", File.ReadAllText(SETTINGS_FILE))

                       ' At the saved revision nothing is downloaded.
                       ServeSchemas("second")
                       ' At the saved revision the check downloads nothing, so the results box
                       ' stays empty and the copies still hold the "first" content.
                       Using frm As XMLValidate = StartForm(sSite, iRevision)
                           Assert.Equal("", Find(Of TextBox)(frm, "txtResults").Text)
                           frm.Close()
                       End Using
                       Assert.Equal("<!-- first Data_Submission_DSRS.xsd -->", File.ReadAllText(Path.Combine(sAppPath, "Data_Submission_DSRS.xsd")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_MissingSchemaOnSite_ReportsErrorAndKeepsRevision()
        OnUiThread(Sub()
                       ' The site now answers DSRS with not found, while the other two files
                       ' download.
                       ServeSchemas("partial")
                       File.Delete(Path.Combine(sFolder, "Data_Submission_DSRS.xsd"))
                       ' The timer is started before the form, because StartForm stays inside
                       ' WaitFor while the error box opens; its ticks run there through DoEvents.
                       ' Index 0 of the list is the caption and index 1 is the message text.
                       Dim lstDialog As List(Of String) = OnNextDialog()
                       Using frm As XMLValidate = StartForm(sSite, iRevision - 1)
                           Assert.StartsWith("DownloadFile: ", Find(Of TextBox)(frm, "txtResults").Lines.Last())
                           frm.Close()
                       End Using
                       Assert.Equal("Error(s) occurred checking for schema updates. Please check the log for details.", lstDialog(1))
                       ' When one download fails, the saved revision stays at iRevision - 1, so
                       ' the next start tries again.
                       Assert.Contains("""schemaRevision"":" & (iRevision - 1) & ",", File.ReadAllText(SETTINGS_FILE))
                   End Sub)
    End Sub
End Class
