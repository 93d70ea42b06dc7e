''' <summary>
''' Starts the site as start.sh does, on ports of its own, and stops it when the tests end.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const Address As String = "http://127.0.0.1:18080/preferences/screenoptionsremotesessions.aspx"
    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public Shared ReadOnly Store As String = Path.Combine(Root, "src", "App_Data", "UserPreferences.xml")
    Private ReadOnly server As Process

    Public Sub New()
        Dim start As New ProcessStartInfo("bash", Path.Combine(Root, "start.sh")) With {.UseShellExecute = False}
        start.EnvironmentVariables("PORT") = "18080"
        start.EnvironmentVariables("FASTCGI_PORT") = "19000"
        server = Process.Start(start)
        Dim deadline As Date = Date.Now.AddMinutes(3)
        Do
            Try
                Open()
                Exit Do
            Catch ex As WebException When Date.Now < deadline AndAlso Not server.HasExited
                Threading.Thread.Sleep(1000)
            End Try
        Loop
    End Sub

    Public Shared Function Open() As String
        Using client As New WebClient()
            Return client.DownloadString(Address)
        End Using
    End Function

    ''' <summary>
    ''' Posts the form of an opened page back, with its hidden fields and the given ones.
    ''' </summary>
    Public Shared Function Post(page As String, fields As NameValueCollection) As String
        For Each hidden As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            If fields(hidden.Groups(1).Value) Is Nothing Then fields(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        Using client As New WebClient()
            Return Text.Encoding.UTF8.GetString(client.UploadValues(Address, fields))
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' start.sh stops nginx and the FastCGI server when it is asked to stop.
        Process.Start("kill", server.Id.ToString()).WaitForExit()
        server.WaitForExit()
    End Sub
End Class
