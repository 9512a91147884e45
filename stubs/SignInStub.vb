' Stand-in for the licence server's sign-in endpoint, which these machines lack: it accepts the
' one account given to it and answers each POST to .../{instance}/authorize with a fresh token.
Public Module SignInStub

    Sub Main(args As String())
        Start(args(0), args(1))
        Console.WriteLine("Listening at {0}", FNOWebServiceClient.My.Settings.authorizeURL)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(user As String, password As String)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add(FNOWebServiceClient.My.Settings.authorizeURL & "/")
        listener.Start()
        Task.Run(Sub() Serve(listener, user, password))
    End Sub

    Private Sub Serve(listener As Net.HttpListener, user As String, password As String)
        Do
            Dim context = listener.GetContext()
            Dim body = ""
            context.Response.StatusCode = 401
            Try
                Dim account = Newtonsoft.Json.Linq.JObject.Parse(New IO.StreamReader(context.Request.InputStream).ReadToEnd())
                If context.Request.HttpMethod = "POST" AndAlso context.Request.Url.AbsolutePath.EndsWith("/authorize") AndAlso
                    CStr(account("user")) = user AndAlso CStr(account("password")) = password Then
                    context.Response.StatusCode = 200
                    body = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.expires = Now.AddHours(1), .token = Guid.NewGuid().ToString("N")})
                End If
            Catch
            End Try
            Dim bytes = Text.Encoding.UTF8.GetBytes(body)
            context.Response.ContentType = "application/json"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
