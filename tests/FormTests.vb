''' <summary>
''' The jobs that need no server, each through the real form.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new FormTests for every Fact, so each test opens its own form inside a fresh
    ''' temporary directory. OpenForm also sets the current directory, so the relative
    ''' "interactivebot_v4.json" below always means that test's own copy of the rule file.
    ''' </summary>
    ReadOnly form As FormInteractiveBot = OpenForm()

    ''' <summary>
    ''' xUnit calls Dispose after every test, so each form is closed before the next test opens
    ''' another. The assembly attribute keeps the tests running one at a time.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    <Fact>
    Public Sub StartOpensTheMainWindow()
        Assert.True(form.Visible)
        Assert.Equal("InteractiveBot", form.Text)
    End Sub

    <Fact>
    Public Sub ReloadReadsTheRuleFileAndKeepsItWhenTheFileIsMissing()
        ' The first reload of the copied file must show no box. After the file is deleted, a
        ' reload must show exactly one box whose text names the file. The following Reg still
        ' lists a questions heading, which shows the rules read earlier stay in memory.
        Assert.Empty(Answer(DialogResult.OK, Sub() Click(form, "ButtonReload")))
        File.Delete("interactivebot_v4.json")
        Assert.Contains("interactivebot_v4.json", Answer(DialogResult.OK, Sub() Click(form, "ButtonReload")).Single())
        Assert.Empty(Answer(DialogResult.OK, Sub() Reg(form, "猫が好き")))
        Assert.Equal("■questions", Rows(form)(0))
    End Sub

    <Fact>
    Public Sub MatchCleansTheTextAndListsTheFirstMatchingQuestion()
        ' This input has full-width spaces, a leading greeting, "(笑)", a full-width mark, a
        ' trailing w and a half-width space. The assertion below expects all of that to be
        ' stripped.
        Reg(form, "　こんにちは　猫が好き(笑)！w ")
        Assert.Equal("猫が好き", form.Controls("TextBoxText").Text)
        ' The list starts with the "■questions" heading, then has one row per comma-separated part
        ' of the matched value, with $1 replaced by the captured text.
        Assert.Equal({"■questions", "猫が好きなんですね", "私も猫は好きです"}, Rows(form))
        Assert.Equal("(.+)が好き", form.Controls("TextBoxRegexp").Text)
        Assert.Equal("{""regexp"":""(.+)が好き"",""value"":""$1が好きなんですね,私も$1は好きです""}", form.Controls("TextBoxResult").Text)

        ' After a blank input the text box is emptied, but the list keeps its three rows.
        Reg(form, "  ")
        Assert.Equal("", form.Controls("TextBoxText").Text)
        Assert.Equal(3, Rows(form).Length)

        ' The rule's pattern and value hold an escaped backslash and quote. TextBoxResult must
        ' show the rule as JSON with those same escapes.
        File.WriteAllText("interactivebot_v4.json", "{""formats"":[],""questions"":[{""regexp"":""\\d\""$"",""value"":""\\""}],""answers"":[]}")
        Click(form, "ButtonReload")
        Reg(form, "1""")
        Assert.Equal("{""regexp"":""\\d\""$"",""value"":""\\""}", form.Controls("TextBoxResult").Text)
    End Sub

    <Fact>
    Public Sub MatchStripsTrailingWAndMarksOnlyAsTheCommentsSay()
        ' Each pair is an input and its expected cleaned text. Three trailing w are stripped but
        ' four are kept, and a lone "www" is kept. A mark after a w goes while the w stays, "♪w"
        ' goes as a whole, and "！！" alone is kept.
        For Each pair In {({"うんwww", "うん"}), ({"うんwwww", "うんwwww"}), ({"www", "www"}),
                          ({"うんw！", "うんw"}), ({"うん♪w", "うん"}), ({"！！", "！！"})}
            Reg(form, pair(0))
            Assert.Equal(pair(1), form.Controls("TextBoxText").Text)
        Next
    End Sub

    <Fact>
    Public Sub TrialRuleIsListedAfterAFileRuleAndEnterNeedsBothAddBoxes()
        ' The trial pattern captures the two characters before が in "子犬が好き". So "$2,追加" yields "犬"
        ' and "追加" under "■questions(add)", listed after the file rule's rows.
        form.Controls("TextBoxRegexpAdd").Text = "^(.)(.)が"
        form.Controls("TextBoxValueAdd").Text = "$2,追加"
        Reg(form, "子犬が好き")
        Assert.Equal({"■questions", "子犬が好きなんですね", "私も子犬は好きです", "■questions(add)", "犬", "追加"}, Rows(form))
        Assert.Equal("{""regexp"":""^(.)(.)が"",""value"":""$2,追加""}", form.Controls("TextBoxResultAdd").Text)

        ' While the value add box is empty, Enter changes nothing and the six rows remain. Once
        ' both boxes are filled, Enter matches "やあ" again, and only the file rule's rows come
        ' back.
        form.Controls("TextBoxText").Text = "やあ"
        form.Controls("TextBoxValueAdd").Text = ""
        Raise(form, "TextBoxRegexpAdd", "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(6, Rows(form).Length)
        form.Controls("TextBoxValueAdd").Text = "追加"
        Raise(form, "TextBoxValueAdd", "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal({"■questions", "やあ", "元気？"}, Rows(form))
        ' TextBoxResultAdd shows the trial rule as JSON, with its backslash and quote escaped.
        form.Controls("TextBoxRegexpAdd").Text = "(\S)""?"
        Raise(form, "TextBoxValueAdd", "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("{""regexp"":""(\\S)\""?"",""value"":""追加""}", form.Controls("TextBoxResultAdd").Text)
    End Sub

    <Fact>
    Public Sub DownCopiesTheShownRuleIntoTheAddBoxes()
        Reg(form, "猫が好き")
        ' Down in TextBoxResult copies both the pattern and the value. Down in TextBoxRegexp or
        ' TextBoxValue copies only that box's own text.
        Raise(form, "TextBoxResult", "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.Equal("(.+)が好き", form.Controls("TextBoxRegexpAdd").Text)
        Assert.Equal("$1が好きなんですね,私も$1は好きです", form.Controls("TextBoxValueAdd").Text)

        form.Controls("TextBoxRegexpAdd").Text = ""
        form.Controls("TextBoxValueAdd").Text = ""
        Raise(form, "TextBoxRegexp", "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.Equal("(.+)が好き", form.Controls("TextBoxRegexpAdd").Text)
        Assert.Equal("", form.Controls("TextBoxValueAdd").Text)
        Raise(form, "TextBoxValue", "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.Equal("$1が好きなんですね,私も$1は好きです", form.Controls("TextBoxValueAdd").Text)
    End Sub

    <Fact>
    Public Sub LabelClickEmptiesItsAddBox()
        form.Controls("TextBoxRegexpAdd").Text = "a"
        form.Controls("TextBoxValueAdd").Text = "b"
        ' Each label empties only its own add box.
        Raise(form, "LabelRegexpAdd", "OnClick", EventArgs.Empty)
        Assert.Equal("", form.Controls("TextBoxRegexpAdd").Text)
        Assert.Equal("b", form.Controls("TextBoxValueAdd").Text)
        Raise(form, "LabelValueAdd", "OnClick", EventArgs.Empty)
        Assert.Equal("", form.Controls("TextBoxValueAdd").Text)
    End Sub

    <Fact>
    Public Sub DoubleClickCopiesABoxOrAListRow()
        Reg(form, "猫が好き")
        ' Double-clicking a box copies its whole text. Double-clicking the list copies the
        ' selected row; row 0 is the heading, so row 1 is the first reply.
        Raise(form, "TextBoxResult", "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(form.Controls("TextBoxResult").Text, Clipboard.GetText())
        CType(form.Controls("ListViewResult"), ListView).Items(1).Selected = True
        Raise(form, "ListViewResult", "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("猫が好きなんですね", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub OpenRunsTheMatchBeforeStartingTheEditor()
        form.Controls("TextBoxText").Text = " 猫が好き！"
        ' ButtonOpen must show exactly one box, answered with OK. By then the text is already
        ' cleaned and the rows are listed.
        Assert.Single(Answer(DialogResult.OK, Sub() Click(form, "ButtonOpen")))
        Assert.Equal("猫が好き", form.Controls("TextBoxText").Text)
        Assert.Equal("■questions", Rows(form)(0))
    End Sub

    <Fact>
    Public Sub SaveAppendsTheMatchedRuleAndWritesNothingWithoutAMatch()
        form.Controls("TextBoxText").Text = "子犬が好き"
        ' Saving a matching text shows no box and appends the matched rule as the fourth question,
        ' at index 3. The reload that follows shows no box, so the written file parses.
        Assert.Empty(Answer(DialogResult.OK, Sub() Click(form, "ButtonSave")))
        Dim saved = form.Deserialize(Of grade_select_root)(File.ReadAllText("interactivebot_v4.json"))
        Assert.Equal(4, saved.questions.Length)
        Assert.Equal("(.+)が好き", saved.questions(3).regexp)
        Assert.Equal("$1が好きなんですね,私も$1は好きです", saved.questions(3).value)
        Assert.Empty(Answer(DialogResult.OK, Sub() Click(form, "ButtonReload")))

        ' Saving a text that matches no rule must leave the file's text unchanged.
        Dim before = File.ReadAllText("interactivebot_v4.json")
        form.Controls("TextBoxText").Text = "天気"
        Assert.Empty(Answer(DialogResult.OK, Sub() Click(form, "ButtonSave")))
        Assert.Equal(before, File.ReadAllText("interactivebot_v4.json"))
    End Sub

End Class
