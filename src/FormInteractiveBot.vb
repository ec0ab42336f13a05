' A Windows Forms tool for testing and editing a rule-based chat bot stored as JSON in
' interactivebot_v4.json in the working directory. The rules are loaded from that file or
' downloaded from a configured URL into the shared root field. The Reg handler normalizes the
' typed text with the format rules, then finds the first matching question rule. It can also ask a
' remote reply service and match answer rules against its reply, listing the expanded values in
' the list view. Other handlers rerun Reg before opening the rule file or appending a rule to it,
' and move text between boxes and the clipboard.
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Json
Imports System.Text.RegularExpressions

Public Class FormInteractiveBot

	''' <summary>
	''' Rule set used by every handler, with formats, questions and answers arrays; it stays Nothing
	''' until a reload or download succeeds.
	''' </summary>
	Dim root As grade_select_root

	''' <summary>
	''' Reads the rule file from the current working directory and replaces root only when
	''' parsing succeeds.
	''' </summary>
	Private Sub ButtonReload_Click(sender As Object, e As EventArgs) Handles ButtonReload.Click

		On Error GoTo ErrorHandler
		Cursor.Current = Cursors.WaitCursor

		Dim sr As New StreamReader("interactivebot_v4.json", System.Text.Encoding.GetEncoding("utf-8"))
		Dim json As String
		json = sr.ReadToEnd()
		sr.Close()
		root = Deserialize(Of grade_select_root)(json)

		Cursor.Current = Cursors.Default
		Exit Sub

ErrorHandler:
		Cursor.Current = Cursors.Default
		MessageBox.Show(Err.Description)

	End Sub

	''' <summary>
	''' Runs the whole matching pipeline on TextBoxText and writes the normalized text back into
	''' that box, so pressing again works on the already rewritten text. Save and Open call this
	''' first so the result boxes reflect the current input.
	''' </summary>
	Private Sub ButtonReg_Click(sender As Object, e As EventArgs) Handles ButtonReg.Click

		Try
			Cursor.Current = Cursors.WaitCursor

			TextBoxText.Text = TextBoxText.Text.Trim()
			If TextBoxText.Text = "" Then
				Beep()
				TextBoxText.Focus()
				Exit Sub
			End If
			TextBoxRegexp.Text = ""
			TextBoxValue.Text = ""
			TextBoxResult.Text = ""
			' The extra regexp and value boxes are kept, only trimmed, so a test rule survives
			' across runs while every output box is cleared.
			TextBoxRegexpAdd.Text = TextBoxRegexpAdd.Text.Trim()
			TextBoxValueAdd.Text = TextBoxValueAdd.Text.Trim()
			TextBoxResultAdd.Text = ""
			ListViewResult.Items.Clear()

			' If the reload fails, root is still Nothing, the loop below throws, and the Catch
			' shows that message.
			If root Is Nothing Then
				ButtonReload.PerformClick()
			End If

			' Every format rule whose pattern matches is applied in order, so each rewrite is seen
			' by the later rules.
			For i = 0 To root.formats.Length - 1
				If Regex.IsMatch(TextBoxText.Text, root.formats(i).regexp) Then
					TextBoxText.Text = Regex.Replace(TextBoxText.Text, root.formats(i).regexp, root.formats(i).value)
				End If
			Next

			' Strips one to three trailing literal lowercase "w" characters unless the text is all
			' w's or ends in four or more. For example "hellowww" becomes "hello", while "wwww"
			' and "abwwww" are left as they are.
			If (Not Regex.IsMatch(TextBoxText.Text, "^w+$")) AndAlso (Not Regex.IsMatch(TextBoxText.Text, "w{4,}$")) Then
				TextBoxText.Text = Regex.Replace(TextBoxText.Text, "w{1,3}$", "")
			End If

			' Trailing runs of these symbols are removed unless the text is made only of them, so
			' it never becomes empty here.
			If (Not Regex.IsMatch(TextBoxText.Text, "^[っッ。、,♥！♪]+$")) Then
				TextBoxText.Text = Regex.Replace(TextBoxText.Text, "[っッ。、,♥！♪]+$", "")
			End If

			With ListViewResult
				' Only the first question whose regexp matches is used; Exit For below stops the
				' search after its values are listed.
				For i = 0 To root.questions.Length - 1
					If Regex.IsMatch(TextBoxText.Text, root.questions(i).regexp) Then

						TextBoxRegexp.Text = root.questions(i).regexp
						TextBoxValue.Text = root.questions(i).value
						TextBoxResult.Text = "{""regexp"":""" & EscapeJson(TextBoxRegexp.Text) & """,""value"":""" & EscapeJson(TextBoxValue.Text) & """}"

						.Items.Add(New ListViewItem("■questions"))

						Dim values As String() = root.questions(i).value.Split(",")
						For ii = 0 To values.Length - 1
							If Regex.IsMatch(values(ii), "\$[0-9]") Then
								Dim ms = Regex.Matches(values(ii), "\$([0-9])")
								Dim num = 1
								For Each m As Match In ms
									num = Integer.Parse(m.Groups(1).Value)
									Exit For
								Next
								Dim ms2 = Regex.Matches(TextBoxText.Text, root.questions(i).regexp)
								For Each m As Match In ms2
									.Items.Add(New ListViewItem(values(ii).Replace("$" & String.Format(num, "d"), m.Groups(num).Value)))
									Exit For
								Next
							Else
								.Items.Add(New ListViewItem(values(ii)))
							End If
						Next

						Exit For

					End If
				Next

				' The test rule from the extra boxes is tried on its own, whether or not a stored
				' question matched.
				If (TextBoxRegexpAdd.Text <> "") AndAlso Regex.IsMatch(TextBoxText.Text, TextBoxRegexpAdd.Text) AndAlso (TextBoxValueAdd.Text <> "") Then

					.Items.Add(New ListViewItem("■questions(add)"))

					Dim values As String() = TextBoxValueAdd.Text.Split(",")
					For i = 0 To values.Length - 1
						If Regex.IsMatch(values(i), "\$[0-9]") Then
							Dim ms = Regex.Matches(values(i), "\$([0-9])")
							Dim num = 1
							For Each m As Match In ms
								num = Integer.Parse(m.Groups(1).Value)
								Exit For
							Next
							Dim ms2 = Regex.Matches(TextBoxText.Text, TextBoxRegexpAdd.Text)
							For Each m As Match In ms2
								Console.WriteLine(m.Groups(num).Value)
								.Items.Add(New ListViewItem(values(i).Replace("$" & String.Format(num, "d"), m.Groups(num).Value)))
								Exit For
							Next
						Else
							.Items.Add(New ListViewItem(values(i)))
						End If
					Next

					TextBoxResultAdd.Text = "{""regexp"":""" & EscapeJson(TextBoxRegexpAdd.Text) & """,""value"":""" & EscapeJson(TextBoxValueAdd.Text) & """}"

				End If

				' With the box checked, the text is posted to the service at the a3rt_url app
				' setting, and the reply is matched against the answer rules.
				If CheckBoxA3rt.Checked Then

					' Fallback text matched against the answers when the service returns no usable
					' reply.
					Dim res As String = "おかしなことを言って、いじめないで下さい"

					.Items.Add(New ListViewItem("■a3rt"))

					Dim dic As New Hashtable
					dic("apikey") = "YOUR_A3RT_API_KEY"
					' Only the query is URL-escaped; the body keeps a trailing "&", and pairs
					' follow Hashtable order, which is not fixed.
					dic("query") = Uri.EscapeDataString(TextBoxText.Text)

					Dim postDataStr As String = ""
					For Each key As String In dic.Keys
						postDataStr &= String.Format("{0}={1}&", key, dic(key))
					Next
					Dim postData As Byte() = Encoding.ASCII.GetBytes(postDataStr)

					Dim req As HttpWebRequest = DirectCast(WebRequest.Create(ConfigurationManager.AppSettings("a3rt_url")), HttpWebRequest)

					req.Method = "POST"
					req.ContentType = "application/x-www-form-urlencoded"
					req.ContentLength = postData.Length

					Dim reqStream As Stream = req.GetRequestStream()
					reqStream.Write(postData, 0, postData.Length)
					reqStream.Close()

					Dim resStream As Stream = req.GetResponse().GetResponseStream()

					Dim resSr As New StreamReader(resStream, Encoding.UTF8)
					Dim json As String
					json = resSr.ReadToEnd()
					resSr.Close()
					resStream.Close()

					Dim a3rt_root As grade_select_root_a3rt
					a3rt_root = Deserialize(Of grade_select_root_a3rt)(json)

					' A non-zero status is treated as an error and only the message is listed; res
					' then keeps its fallback text.
					If a3rt_root.status <> 0 Then
						.Items.Add(New ListViewItem("Error : " & a3rt_root.message))
					Else
						' Each usable reply is listed and overwrites res, so the last non-empty
						' reply is the one matched against the answers.
						For i = 0 To a3rt_root.results.Length - 1
							If Not a3rt_root.results(i).reply = "" And Not a3rt_root.results(i).reply = "empty reply" Then
								.Items.Add(New ListViewItem(a3rt_root.results(i).reply))
								res = a3rt_root.results(i).reply
							Else
								.Items.Add(New ListViewItem("empty reply"))
							End If
						Next
					End If

					For i = 0 To root.answers.Length - 1
						If Regex.IsMatch(res, root.answers(i).regexp) Then

							' Answer rules fill the rule boxes only when no question already did,
							' so a matched question takes priority for Save.
							If TextBoxRegexp.Text = "" And TextBoxValue.Text = "" Then
								TextBoxRegexp.Text = root.answers(i).regexp
								TextBoxValue.Text = root.answers(i).value
								TextBoxResult.Text = "{""regexp"":""" & EscapeJson(TextBoxRegexp.Text) & """,""value"":""" & EscapeJson(TextBoxValue.Text) & """}"
							End If

							.Items.Add(New ListViewItem("■answers"))

							Dim values As String() = root.answers(i).value.Split(",")
							For ii = 0 To values.Length - 1
								If Regex.IsMatch(values(ii), "\$[0-9]") Then
									Dim ms = Regex.Matches(values(ii), "\$([0-9])")
									Dim num = 1
									For Each m As Match In ms
										num = Integer.Parse(m.Groups(1).Value)
										Exit For
									Next
									Dim ms2 = Regex.Matches(res, root.answers(i).regexp)
									For Each m As Match In ms2
										.Items.Add(New ListViewItem(values(ii).Replace("$" & String.Format(num, "d"), m.Groups(num).Value)))
										Exit For
									Next
								Else
									.Items.Add(New ListViewItem(values(ii)))
								End If
							Next

							Exit For

						End If
					Next

					' The test rule is tried against the reply only if it did not already match
					' the input text above.
					If TextBoxResultAdd.Text = "" And TextBoxRegexpAdd.Text <> "" Then

						If Regex.IsMatch(res, TextBoxRegexpAdd.Text) AndAlso (TextBoxValueAdd.Text <> "") Then

							.Items.Add(New ListViewItem("■answers(add)"))

							Dim values As String() = TextBoxValueAdd.Text.Split(",")
							For i = 0 To values.Length - 1
								If Regex.IsMatch(values(i), "\$[0-9]") Then
									Dim ms = Regex.Matches(values(i), "\$([0-9])")
									Dim num = 1
									For Each m As Match In ms
										num = Integer.Parse(m.Groups(1).Value)
										Exit For
									Next
									Dim ms2 = Regex.Matches(res, TextBoxRegexpAdd.Text)
									For Each m As Match In ms2
										Console.WriteLine(m.Groups(num).Value)
										.Items.Add(New ListViewItem(values(i).Replace("$" & String.Format(num, "d"), m.Groups(num).Value)))
										Exit For
									Next
								Else
									.Items.Add(New ListViewItem(values(i)))
								End If
							Next

							TextBoxResultAdd.Text = "{""regexp"":""" & EscapeJson(TextBoxRegexpAdd.Text) & """,""value"":""" & EscapeJson(TextBoxValueAdd.Text) & """}"

						End If

					End If

				End If
			End With

			Cursor.Current = Cursors.Default

		Catch ex As Exception
			Cursor.Current = Cursors.Default
			MessageBox.Show(Err.Description)
		End Try

	End Sub

	''' <summary>
	''' Fetches the rule JSON from the download_url app setting after a confirmation prompt. It
	''' deserializes before writing, so a response that fails to parse jumps to the handler and
	''' leaves both root and the local file unchanged.
	''' </summary>
	Private Sub ButtonDownload_Click(sender As Object, e As EventArgs) Handles ButtonDownload.Click

		On Error GoTo ErrorHandler
		If MessageBox.Show("ダウンロードしてもよろしいですか？", "ダウンロード", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
			Exit Sub
		End If
		Cursor.Current = Cursors.WaitCursor

		Dim req As WebRequest = WebRequest.Create(ConfigurationManager.AppSettings("download_url"))
		Dim resp As WebResponse = req.GetResponse()
		Dim st As Stream = resp.GetResponseStream()
		Dim sr As New StreamReader(st, System.Text.Encoding.UTF8)
		Dim json As String
		json = sr.ReadToEnd()
		sr.Close()
		st.Close()
		resp.Close()
		root = Deserialize(Of grade_select_root)(json)
		' The raw downloaded text is saved as is, not re-serialized, keeping its original
		' formatting.
		Dim sw As New StreamWriter("interactivebot_v4.json", False, System.Text.Encoding.GetEncoding("utf-8"))
		sw.Write(json)
		sw.Close()

		Cursor.Current = Cursors.Default
		Exit Sub

ErrorHandler:
		Cursor.Current = Cursors.Default
		MessageBox.Show(Err.Description)

	End Sub

	''' <summary>
	''' Reg runs first and returns early on empty input, so an empty box opens the rule file with
	''' the system's default program.
	''' </summary>
	Private Sub ButtonOpen_Click(sender As Object, e As EventArgs) Handles ButtonOpen.Click

		On Error GoTo ErrorHandler
		ButtonReg.PerformClick()
		Cursor.Current = Cursors.WaitCursor

		If TextBoxText.Text = "" Then
			Process.Start("interactivebot_v4.json")
		Else
			Dim proc As ProcessStartInfo = New ProcessStartInfo()
			' When the editor exists at either install path, it is started with the normalized
			' text, with double quotes removed so the quoted argument stays intact, followed by
			' the rule file name. Otherwise the file opens through its file association.
			If File.Exists("C:\Program Files\Hidemaru\Hidemaru.exe") Then
				proc.FileName = "C:\Program Files\Hidemaru\Hidemaru.exe"
				proc.Arguments = "/sZ,""" & TextBoxText.Text.Replace("""", "") & """ interactivebot_v4.json"
			ElseIf File.Exists("C:\Program Files (x86)\Hidemaru\Hidemaru.exe") Then
				proc.FileName = "C:\Program Files (x86)\Hidemaru\Hidemaru.exe"
				proc.Arguments = "/sZ,""" & TextBoxText.Text.Replace("""", "") & """ interactivebot_v4.json"
			Else
				proc.FileName = "interactivebot_v4.json"
			End If
			Process.Start(proc)
		End If

		Cursor.Current = Cursors.Default
		Exit Sub

ErrorHandler:
		Cursor.Current = Cursors.Default
		MessageBox.Show(Err.Description)

	End Sub

	''' <summary>
	''' Appends the rule shown in the regexp and value boxes as a new question and rewrites the
	''' whole file from root. Nothing is saved when Reg matched no question or answer and
	''' TextBoxResult stays empty.
	''' </summary>
	Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click

		On Error GoTo ErrorHandler
		ButtonReg.PerformClick()
		Cursor.Current = Cursors.WaitCursor

		If TextBoxResult.Text <> "" Then

			Dim question As New grade_select_questions()
			question.regexp = TextBoxRegexp.Text
			question.value = TextBoxValue.Text
			' ReDim with the old length as the new upper bound grows the array by one; a length of
			' 5 becomes 6, and the new slot is index 5.
			ReDim Preserve root.questions(root.questions.Length)
			root.questions.SetValue(question, root.questions.Length - 1)
			Dim sw As New StreamWriter("interactivebot_v4.json", False, System.Text.Encoding.GetEncoding("utf-8"))
			' Serialize writes root's current contents, so other in-memory changes to root are
			' saved along with the new rule.
			sw.Write(Me.Serialize(root))
			sw.Close()

		End If

		Cursor.Current = Cursors.Default
		Exit Sub

ErrorHandler:
		Cursor.Current = Cursors.Default
		MessageBox.Show(Err.Description)

	End Sub

	Private Sub TextBoxText_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxText.KeyDown

		If e.KeyCode = Keys.Enter Then
			ButtonReg.PerformClick()
		End If

	End Sub

	''' <summary>
	''' The Down key copies a shown rule into the extra boxes so it can be edited and retried
	''' without touching the stored rules.
	''' </summary>
	Private Sub TextBoxRegexp_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxRegexp.KeyDown

		If e.KeyCode = Keys.Down Then
			If TextBoxRegexp.Text <> "" Then
				TextBoxRegexpAdd.Text = TextBoxRegexp.Text
			End If
		End If

	End Sub

	Private Sub TextBoxValue_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxValue.KeyDown

		If e.KeyCode = Keys.Down Then
			If TextBoxValue.Text <> "" Then
				TextBoxValueAdd.Text = TextBoxValue.Text
			End If
		End If

	End Sub

	Private Sub TextBoxResult_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxResult.KeyDown

		If e.KeyCode = Keys.Down Then
			If TextBoxRegexp.Text <> "" Then
				TextBoxRegexpAdd.Text = TextBoxRegexp.Text
			End If
			If TextBoxValue.Text <> "" Then
				TextBoxValueAdd.Text = TextBoxValue.Text
			End If
		End If

	End Sub

	''' <summary>
	''' Enter reruns the match only when both extra boxes have text, because Reg ignores the test
	''' rule unless both are set.
	''' </summary>
	Private Sub TextBoxRegexpAdd_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxRegexpAdd.KeyDown

		If e.KeyCode = Keys.Enter Then
			If TextBoxRegexpAdd.Text <> "" And TextBoxValueAdd.Text <> "" Then
				ButtonReg.PerformClick()
			End If
		End If

	End Sub

	Private Sub TextBoxValueAdd_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxValueAdd.KeyDown

		If e.KeyCode = Keys.Enter Then
			If TextBoxRegexpAdd.Text <> "" And TextBoxValueAdd.Text <> "" Then
				ButtonReg.PerformClick()
			End If
		End If

	End Sub

	Private Sub TextBoxRegexp_DoubleClick(sender As Object, e As EventArgs) Handles TextBoxRegexp.DoubleClick

		If TextBoxRegexp.Text <> "" Then
			Clipboard.SetDataObject(TextBoxRegexp.Text, True)
			TextBoxRegexp.SelectAll()
		End If

	End Sub

	Private Sub TextBoxValue_DoubleClick(sender As Object, e As EventArgs) Handles TextBoxValue.DoubleClick

		If TextBoxValue.Text <> "" Then
			Clipboard.SetDataObject(TextBoxValue.Text, True)
			TextBoxValue.SelectAll()
		End If

	End Sub

	Private Sub TextBoxResult_DoubleClick(sender As Object, e As EventArgs) Handles TextBoxResult.DoubleClick

		If TextBoxResult.Text <> "" Then
			Clipboard.SetDataObject(TextBoxResult.Text, True)
			TextBoxResult.SelectAll()
		End If

	End Sub

	Private Sub TextBoxResultAdd_DoubleClick(sender As Object, e As EventArgs) Handles TextBoxResultAdd.DoubleClick

		If TextBoxResultAdd.Text <> "" Then
			Clipboard.SetDataObject(TextBoxResultAdd.Text, True)
			TextBoxResultAdd.SelectAll()
		End If

	End Sub

	''' <summary>
	''' Clicking the label clears its box, which turns the test rule off on the next run.
	''' </summary>
	Private Sub LabelRegexpAdd_Click(sender As Object, e As EventArgs) Handles LabelRegexpAdd.Click

		TextBoxRegexpAdd.Text = ""

	End Sub

	Private Sub LabelValueAdd_Click(sender As Object, e As EventArgs) Handles LabelValueAdd.Click

		TextBoxValueAdd.Text = ""

	End Sub

	Private Sub ListViewResult_DoubleClick(sender As Object, e As EventArgs) Handles ListViewResult.DoubleClick

		If ListViewResult.Items.Count > 0 Then
			Clipboard.SetDataObject(ListViewResult.SelectedItems(0).Text, True)
		End If

	End Sub

	''' <summary>
	''' Builds an object of type T from a JSON string by encoding it as UTF-8 and reading it with
	''' DataContractJsonSerializer; invalid JSON throws to the caller's error handler.
	''' </summary>
	Public Function Deserialize(Of T)(ByVal json As String) As T
		Dim serializer As New DataContractJsonSerializer(GetType(T))
		Using ms As New MemoryStream(Encoding.UTF8.GetBytes(json))
			Return CType(serializer.ReadObject(ms), T)
		End Using
	End Function

	''' <summary>
	''' Escapes backslashes and double quotes so text can stand inside a JSON string.
	''' </summary>
	Private Function EscapeJson(ByVal text As String) As String
		' Backslashes must be doubled before quotes are escaped; otherwise the backslash added for
		' a quote would be doubled too. For example a"b\c becomes a\"b\\c.
		Return text.Replace("\", "\\").Replace("""", "\""")
	End Function

	''' <summary>
	''' Serializes with the object's runtime type and decodes the UTF-8 bytes back into a string,
	''' ready to be written to the rule file.
	''' </summary>
	Public Function Serialize(ByVal target As Object) As String
		Using ms As New MemoryStream()
			Dim serializer As New DataContractJsonSerializer(target.GetType())
			serializer.WriteObject(ms, target)
			Return Encoding.UTF8.GetString(ms.ToArray())
		End Using
	End Function

End Class
