' Stand-in for the data submission web site, for tests and tries on this machine: it serves on
' HTTPS on localhost only what the program calls, the site's root, the service's
' GetSchemaRevision and the schema downloads. Started by stubs/site.sh.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.Hosting
Imports Microsoft.AspNetCore.Http

Module Program
    ''' <summary>
    ''' Arguments: port, schema revision, folder of schema files, certificate PEM, key PEM.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim iPort As Integer = Integer.Parse(args(0))
        Dim iRevision As Integer = Integer.Parse(args(1))
        Dim sFolder As String = Path.GetFullPath(args(2))
        Dim cert As X509Certificate2 = X509Certificate2.CreateFromPemFile(args(3), args(4))
        Dim builder As WebApplicationBuilder = WebApplication.CreateBuilder()

        builder.WebHost.ConfigureKestrel(Sub(options) options.ListenLocalhost(iPort, Sub(listen) listen.UseHttps(cert)))

        Dim app As WebApplication = builder.Build()

        app.MapGet("/", New Func(Of String)(Function() "OK"))
        ' The WCF web client posts to the service address followed by the operation name.
        app.MapPost("/desktopmodules/rti_modules/data_submission/services/datasubmission.svc/GetSchemaRevision",
                    New Func(Of IResult)(Function() Results.Content("<int xmlns=""http://schemas.microsoft.com/2003/10/Serialization/"">" & iRevision & "</int>", "application/xml")))
        app.MapGet("/DesktopModules/RTI_Modules/Data_Submission/schema/{file}",
                   New Func(Of String, IResult)(Function(file)
                                                    Dim sFile As String = Path.Combine(sFolder, file)
                                                    If Not System.IO.File.Exists(sFile) Then Return Results.NotFound()
                                                    Return Results.File(sFile, "application/xml")
                                                End Function))
        app.Run()
    End Sub
End Module
