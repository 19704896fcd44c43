Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the main window as the program does and works its controls, all tests on one UI thread.
''' </summary>
Public Module FormDriver
    Public Const SETTINGS_FILE As String = "XML_Schema_Validation_Tool.config"
    Public ReadOnly sXsdFiles As String() = {"Data_Submission_ZeroSampled.xsd", "Data_Submission_Standard.xsd", "Data_Submission_DSRS.xsd"}

    Private ReadOnly queTests As New BlockingCollection(Of Action)
    Private thrUi As Thread

    ''' <summary>
    ''' The folder the program writes its schemas and logs to.
    ''' </summary>
    Public ReadOnly Property sAppPath As String
        Get
            Return Path.GetDirectoryName(Application.ExecutablePath)
        End Get
    End Property

    ''' <summary>
    ''' Runs the test body on the one STA thread that all tests share, so the form's background
    ''' worker reports back to the thread that made the form.
    ''' </summary>
    Public Sub OnUiThread(ByVal body As Action)
        Dim exFailure As Exception = Nothing
        Dim evtDone As New ManualResetEventSlim()
        SyncLock queTests
            If thrUi Is Nothing Then
                thrUi = New Thread(Sub()
                                       For Each act As Action In queTests.GetConsumingEnumerable()
                                           act()
                                       Next
                                   End Sub) With {.IsBackground = True}
                thrUi.SetApartmentState(ApartmentState.STA)
                thrUi.Start()
            End If
        End SyncLock
        queTests.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             exFailure = ex
                         End Try
                         evtDone.Set()
                     End Sub)
        evtDone.Wait()
        If exFailure IsNot Nothing Then Throw New Exception(exFailure.Message, exFailure)
    End Sub

    ''' <summary>
    ''' Writes the settings file, shows a new main window and waits for the start-up check to end.
    ''' </summary>
    Public Function StartForm(ByVal sSite As String, ByVal iRevision As Integer) As XMLValidate
        Environment.CurrentDirectory = sAppPath
        File.WriteAllText(SETTINGS_FILE, "{""schemaRevision"":" & iRevision & ",""siteAddress"":""" & sSite & """}")
        Dim frm As New XMLValidate()
        frm.Show()
        Dim btnValidate As Button = Find(Of Button)(frm, "btnValidate")
        WaitFor(Function() btnValidate.Enabled)
        Return frm
    End Function

    Public Function Find(Of T As Control)(ByVal frm As Form, ByVal sName As String) As T
        Return CType(frm.Controls.Find(sName, True)(0), T)
    End Function

    Public Sub WaitFor(ByVal bDone As Func(Of Boolean))
        Dim dtEnd As Date = Date.Now.AddSeconds(60)
        Do Until bDone() OrElse Date.Now > dtEnd
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Assert.True(bDone(), "timed out")
    End Sub

    ''' <summary>
    ''' Starts a timer that hands the next window the code opens to act, then closes it; the list
    ''' gets its caption and, for a message box, its text.
    ''' </summary>
    Public Function OnNextDialog(Optional ByVal act As Action(Of Form) = Nothing) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If Not TypeOf frm Is XMLValidate AndAlso frm.Visible Then
                                         tmr.Stop()
                                         lstSeen.Add(frm.Text)
                                         Dim fldText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                         If fldText IsNot Nothing Then lstSeen.Add(CStr(fldText.GetValue(frm)))
                                         If act IsNot Nothing Then act(frm)
                                         If frm.Visible Then frm.Close()
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return lstSeen
    End Function
End Module
