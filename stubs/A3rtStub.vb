''' <summary>
''' Stand-in for the A3RT Talk API and for the rule file's download host, which cannot be reached
''' here. Started as "mono A3rtStub.exe PORT FOLDER"; listens on http://127.0.0.1:PORT/.
''' POST /talk/v1/smalltalk answers a reply made from the query; GET /NAME serves FOLDER/NAME.
''' </summary>
Module A3rtStub

    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim body As Byte() = Nothing
            If context.Request.HttpMethod = "POST" AndAlso context.Request.Url.AbsolutePath = "/talk/v1/smalltalk" Then
                body = Encoding.UTF8.GetBytes(Talk(New StreamReader(context.Request.InputStream).ReadToEnd()))
                context.Response.ContentType = "application/json; charset=utf-8"
            Else
                Dim name = Path.Combine(args(1), Path.GetFileName(context.Request.Url.AbsolutePath))
                If File.Exists(name) Then body = File.ReadAllBytes(name) Else context.Response.StatusCode = 404
            End If
            If body IsNot Nothing Then context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the form body (apikey and query) and answers in the Talk API's JSON: the reply asks
    ''' back about the query, and the perplexity grows with the number of its words.
    ''' </summary>
    Function Talk(form As String) As String
        Dim fields As New Dictionary(Of String, String)
        For Each pair In form.Split("&"c)
            Dim kv = pair.Split({"="c}, 2)
            If kv.Length = 2 Then fields(kv(0)) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next
        If Not fields.ContainsKey("apikey") OrElse fields("apikey") = "" Then Return "{""status"":1000,""message"":""apikey is empty""}"
        If Not fields.ContainsKey("query") OrElse fields("query") = "" Then Return "{""status"":1400,""message"":""query is empty""}"
        Dim words = fields("query").Split({" "c, "、"c, "。"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim reply = "「" & String.Join("」と「", words) & "」って何？"
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{{""status"":0,""message"":""ok"",""results"":[{{""perplexity"":{0},""reply"":""{1}""}}]}}",
                             1.0 - 1.0 / (1 + words.Length), reply.Replace("\", "\\").Replace("""", "\"""))
    End Function

End Module
