' Starts the site as the README does (serve.sh) on a fresh database, and talks to it and to its database
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' Four levels up from the test output directory. This is the folder that holds serve.sh and
    ''' site/.
    ''' </summary>
    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    Private Shared ReadOnly Database As String = Path.Combine(Root, "site/App_Data/app.db")
    Private ReadOnly Server As Process

    Public Sub New()
        ' File.Delete does nothing when the file is absent, so a first run needs no database.
        File.Delete(Database)
        ' setsid starts bash in a new session whose process group id equals its process id.
        ' Dispose relies on that to stop the whole tree.
        Dim start As New ProcessStartInfo("setsid", "bash serve.sh") With {.WorkingDirectory = Root, .UseShellExecute = False}
        start.EnvironmentVariables("PORT") = "8317"
        Server = Process.Start(start)
        ' The loop polls once a second, up to 300 times. A WebException means the server is not
        ' listening yet; any status other than 200 also keeps it waiting.
        For i = 1 To 300
            Try
                If Fetch("CompanyTermsadd.aspx").Status = 200 Then Return
            Catch ex As WebException
            End Try
            Threading.Thread.Sleep(1000)
        Next
        ' A throwing constructor yields no object for the fixture to dispose, so the server group
        ' is stopped here.
        Dispose()
        Throw New TimeoutException("The site did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' "--" ends kill's options, so "-<id>" is read as a process group.
        Process.Start("kill", "-TERM -- -" & Server.Id).WaitForExit()
    End Sub

    ' Gets an admin page, or posts a form to it, without following a redirect
    Public Shared Function Fetch(page As String, Optional form As String = Nothing) As (Status As Integer, Headers As WebHeaderCollection, Body As String)
        Dim request = CType(WebRequest.Create("http://127.0.0.1:8317/admin/" & page), HttpWebRequest)
        ' Redirects are not followed, so tests can check 302 and the Location header.
        request.AllowAutoRedirect = False
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                writer.Write(form)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            response = request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            response = ex.Response
        End Try
        Using reader As New StreamReader(response.GetResponseStream())
            Return (response.StatusCode, response.Headers, reader.ReadToEnd())
        End Using
    End Function

    Public Shared Function Db(sql As String, ParamArray values() As Object) As Object
        Using conn As New SqliteConnection("Data Source=" & Database), cmd As New SqliteCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class
