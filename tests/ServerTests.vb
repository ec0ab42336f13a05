''' <summary>
''' Starts the stand-in of stubs/ on the port that App.config names, serving a temporary folder,
''' and stops it after the tests.
''' </summary>
Public Class StubServer
    Implements IDisposable

    ''' <summary>
    ''' This is the folder the stub serves files from, given a random name for each fixture.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ReadOnly server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The stub listens on the port taken from the a3rt_url setting.
        Dim port = New Uri(ConfigurationManager.AppSettings("a3rt_url")).Port
        ' mono runs the stub with the quoted exe path, the port and the quoted folder.
        ' UseShellExecute is False, so mono is started directly.
        server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "A3rtStub.exe"), port, Folder)) With {.UseShellExecute = False})
        ' The loop tries up to 100 TCP connects 100 ms apart, about 10 seconds, and stops at the
        ' first success. If none succeeds, the constructor still returns.
        For i = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill is the only way the stub stops, since its Main loops forever.
        server.Kill()
    End Sub

End Class

''' <summary>
''' A3RT and Download, through the real form against the stand-in.
''' </summary>
Public Class ServerTests
    Implements IClassFixture(Of StubServer), IDisposable

    ReadOnly form As FormInteractiveBot = OpenForm()
    ReadOnly served As String

    ''' <summary>
    ''' xUnit passes in the one shared StubServer. served is the file the stub returns for GET
    ''' /interactivebot_v4.json.
    ''' </summary>
    Public Sub New(server As StubServer)
        served = Path.Combine(server.Folder, "interactivebot_v4.json")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    <Fact>
    Public Sub A3rtListsTheReplyAndMatchesTheAnswersOnIt()
        ' The stub's reply is listed under "■a3rt", and the answers rules are matched against that
        ' reply. TextBoxRegexp still shows the first matched rule, the question.
        CType(form.Controls("CheckBoxA3rt"), CheckBox).Checked = True
        Reg(form, "犬が好き")
        Assert.Equal({"■questions", "犬が好きなんですね", "私も犬は好きです", "■a3rt", "「犬が好き」って何？", "■answers", "犬が好きのことです", "説明しますね"}, Rows(form))
        Assert.Equal("(.+)が好き", form.Controls("TextBoxRegexp").Text)

        form.Controls("TextBoxRegexpAdd").Text = "って(\S)"
        form.Controls("TextBoxValueAdd").Text = "$1?"
        ' "天気" matches no question, so TextBoxRegexp shows the answers rule. The trial rule runs
        ' on the reply and captures the character after って.
        Reg(form, "天気")
        Assert.Equal({"■a3rt", "「天気」って何？", "■answers", "天気のことです", "説明しますね", "■answers(add)", "何?"}, Rows(form))
        Assert.Equal("^「([^」]+)」", form.Controls("TextBoxRegexp").Text)
        Assert.Equal("{""regexp"":""って(\\S)"",""value"":""$1?""}", form.Controls("TextBoxResultAdd").Text)
    End Sub

    <Fact>
    Public Sub A3rtListsTheErrorOfANonZeroStatus()
        CType(form.Controls("CheckBoxA3rt"), CheckBox).Checked = True
        ' "(笑)" is cleaned to empty, so the stub answers status 1400. Its message is listed after
        ' "Error : ".
        Reg(form, "(笑)")
        Assert.Equal({"■a3rt", "Error : query is empty"}, Rows(form))
    End Sub

    <Fact>
    Public Sub DownloadReplacesTheRuleFileOnlyWhenConfirmed()
        File.WriteAllText(served, "{""formats"":[],""questions"":[{""regexp"":""天気"",""value"":""晴れ""}],""answers"":[]}")
        Dim local = File.ReadAllText("interactivebot_v4.json")
        ' Answering No to the single box keeps the local file. Answering Yes replaces it with the
        ' served body, and the next match uses the new rule.
        Assert.Single(Answer(DialogResult.No, Sub() Click(form, "ButtonDownload")))
        Assert.Equal(local, File.ReadAllText("interactivebot_v4.json"))

        Assert.Single(Answer(DialogResult.Yes, Sub() Click(form, "ButtonDownload")))
        Assert.Equal(File.ReadAllText(served), File.ReadAllText("interactivebot_v4.json"))
        Reg(form, "天気")
        Assert.Equal({"■questions", "晴れ"}, Rows(form))
    End Sub

    <Fact>
    Public Sub DownloadOfABodyThatDoesNotParseKeepsTheRuleFile()
        File.WriteAllText(served, "not json")
        Dim local = File.ReadAllText("interactivebot_v4.json")
        ' For a body that does not parse, answering Yes is followed by a second box, and the local
        ' file stays as it was.
        Assert.Equal(2, Answer(DialogResult.Yes, Sub() Click(form, "ButtonDownload")).Count)
        Assert.Equal(local, File.ReadAllText("interactivebot_v4.json"))
    End Sub

End Class
