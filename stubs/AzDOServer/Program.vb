' Stand-in for the Azure DevOps service, which can't be had here. It answers only
' GET /{organization}/_apis/projects, from the file DATA/{organization}.txt that holds one
' project a line: its id, a space, its name. Any other request, or an organization without a
' file, gets 404.
' Usage: AzDOServer.exe PORT DATA
Public Module Program
    Public Sub Main(args As String())
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Dim parts As String() = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            Dim file As String = IO.Path.Combine(args(1), Uri.UnescapeDataString(parts(0)) & ".txt")
            If context.Request.HttpMethod = "GET" AndAlso parts.Length = 3 AndAlso parts(1) = "_apis" AndAlso parts(2) = "projects" AndAlso IO.File.Exists(file) Then
                Dim projects = IO.File.ReadAllLines(file).Where(Function(line) line.Trim() <> "").Select(Function(line) line.Trim().Split(New Char() {" "c}, 2)).Select(Function(fields) New With {.id = fields(0), .name = fields(1)}).ToArray()
                Dim body As Byte() = Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(New With {.count = projects.Length, .value = projects}))
                context.Response.ContentType = "application/json; charset=utf-8"
                context.Response.OutputStream.Write(body, 0, body.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
