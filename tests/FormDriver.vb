<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real form as a user does, in a temporary working directory holding a copy of the
''' rule file.
''' </summary>
Module FormDriver

    Function OpenForm() As FormInteractiveBot
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "interactivebot_v4.json"), Path.Combine(dir, "interactivebot_v4.json"))
        Environment.CurrentDirectory = dir
        Dim form As New FormInteractiveBot()
        form.Show()
        Return form
    End Function

    Sub Reg(form As Form, text As String)
        form.Controls("TextBoxText").Text = text
        Click(form, "ButtonReg")
    End Sub

    Sub Click(form As Form, button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

    Function Rows(form As Form) As String()
        Return CType(form.Controls("ListViewResult"), ListView).Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray()
    End Function

    ''' <summary>
    ''' Calls a control's protected On... method (OnKeyDown, OnClick, OnDoubleClick), so the
    ''' form's Handles wiring runs.
    ''' </summary>
    Sub Raise(form As Form, control As String, method As String, e As EventArgs)
        Dim target = form.Controls(control)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Runs act and answers each message box it shows with reply; returns the boxes' texts.
    ''' </summary>
    Function Answer(reply As DialogResult, act As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" AndAlso box.DialogResult = DialogResult.None Then
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = reply
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

End Module
