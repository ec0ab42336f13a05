<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInteractiveBot
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonReload = New System.Windows.Forms.Button()
        Me.TextBoxText = New System.Windows.Forms.TextBox()
        Me.ButtonReg = New System.Windows.Forms.Button()
        Me.ListViewResult = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxRegexp = New System.Windows.Forms.TextBox()
        Me.TextBoxValue = New System.Windows.Forms.TextBox()
        Me.TextBoxResult = New System.Windows.Forms.TextBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.LabelRegexpAdd = New System.Windows.Forms.Label()
        Me.TextBoxRegexpAdd = New System.Windows.Forms.TextBox()
        Me.LabelValueAdd = New System.Windows.Forms.Label()
        Me.TextBoxValueAdd = New System.Windows.Forms.TextBox()
        Me.TextBoxResultAdd = New System.Windows.Forms.TextBox()
        Me.ButtonDownload = New System.Windows.Forms.Button()
        Me.CheckBoxA3rt = New System.Windows.Forms.CheckBox()
        Me.ButtonOpen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonReload
        '
        Me.ButtonReload.Location = New System.Drawing.Point(12, 12)
        Me.ButtonReload.Name = "ButtonReload"
        Me.ButtonReload.Size = New System.Drawing.Size(75, 23)
        Me.ButtonReload.TabIndex = 10
        Me.ButtonReload.Text = "Reload"
        Me.ButtonReload.UseVisualStyleBackColor = True
        '
        'TextBoxText
        '
        Me.TextBoxText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxText.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxText.Location = New System.Drawing.Point(12, 41)
        Me.TextBoxText.Name = "TextBoxText"
        Me.TextBoxText.Size = New System.Drawing.Size(898, 20)
        Me.TextBoxText.TabIndex = 1
        '
        'ButtonReg
        '
        Me.ButtonReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReg.Location = New System.Drawing.Point(916, 41)
        Me.ButtonReg.Name = "ButtonReg"
        Me.ButtonReg.Size = New System.Drawing.Size(57, 23)
        Me.ButtonReg.TabIndex = 2
        Me.ButtonReg.Text = "Reg"
        Me.ButtonReg.UseVisualStyleBackColor = True
        '
        'ListViewResult
        '
        Me.ListViewResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewResult.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewResult.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListViewResult.FullRowSelect = True
        Me.ListViewResult.GridLines = True
        Me.ListViewResult.Location = New System.Drawing.Point(12, 336)
        Me.ListViewResult.MultiSelect = False
        Me.ListViewResult.Name = "ListViewResult"
        Me.ListViewResult.Size = New System.Drawing.Size(961, 344)
        Me.ListViewResult.TabIndex = 5
        Me.ListViewResult.UseCompatibleStateImageBehavior = False
        Me.ListViewResult.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Result"
        Me.ColumnHeader1.Width = 891
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "regexp"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "value"
        '
        'TextBoxRegexp
        '
        Me.TextBoxRegexp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxRegexp.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRegexp.Location = New System.Drawing.Point(12, 83)
        Me.TextBoxRegexp.Name = "TextBoxRegexp"
        Me.TextBoxRegexp.ReadOnly = True
        Me.TextBoxRegexp.Size = New System.Drawing.Size(961, 20)
        Me.TextBoxRegexp.TabIndex = 7
        Me.TextBoxRegexp.TabStop = False
        '
        'TextBoxValue
        '
        Me.TextBoxValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValue.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxValue.Location = New System.Drawing.Point(12, 121)
        Me.TextBoxValue.Name = "TextBoxValue"
        Me.TextBoxValue.ReadOnly = True
        Me.TextBoxValue.Size = New System.Drawing.Size(961, 20)
        Me.TextBoxValue.TabIndex = 8
        Me.TextBoxValue.TabStop = False
        '
        'TextBoxResult
        '
        Me.TextBoxResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxResult.Location = New System.Drawing.Point(12, 147)
        Me.TextBoxResult.Multiline = True
        Me.TextBoxResult.Name = "TextBoxResult"
        Me.TextBoxResult.ReadOnly = True
        Me.TextBoxResult.Size = New System.Drawing.Size(961, 51)
        Me.TextBoxResult.TabIndex = 9
        Me.TextBoxResult.TabStop = False
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(255, 12)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 14
        Me.ButtonSave.Text = "Save"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'LabelRegexpAdd
        '
        Me.LabelRegexpAdd.AutoSize = True
        Me.LabelRegexpAdd.Location = New System.Drawing.Point(12, 201)
        Me.LabelRegexpAdd.Name = "LabelRegexpAdd"
        Me.LabelRegexpAdd.Size = New System.Drawing.Size(65, 12)
        Me.LabelRegexpAdd.TabIndex = 11
        Me.LabelRegexpAdd.Text = "regexp(add)"
        '
        'TextBoxRegexpAdd
        '
        Me.TextBoxRegexpAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxRegexpAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRegexpAdd.Location = New System.Drawing.Point(12, 216)
        Me.TextBoxRegexpAdd.Name = "TextBoxRegexpAdd"
        Me.TextBoxRegexpAdd.Size = New System.Drawing.Size(961, 20)
        Me.TextBoxRegexpAdd.TabIndex = 3
        '
        'LabelValueAdd
        '
        Me.LabelValueAdd.AutoSize = True
        Me.LabelValueAdd.Location = New System.Drawing.Point(12, 239)
        Me.LabelValueAdd.Name = "LabelValueAdd"
        Me.LabelValueAdd.Size = New System.Drawing.Size(58, 12)
        Me.LabelValueAdd.TabIndex = 13
        Me.LabelValueAdd.Text = "value(add)"
        '
        'TextBoxValueAdd
        '
        Me.TextBoxValueAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValueAdd.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxValueAdd.Location = New System.Drawing.Point(12, 254)
        Me.TextBoxValueAdd.Name = "TextBoxValueAdd"
        Me.TextBoxValueAdd.Size = New System.Drawing.Size(961, 20)
        Me.TextBoxValueAdd.TabIndex = 4
        '
        'TextBoxResultAdd
        '
        Me.TextBoxResultAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxResultAdd.Location = New System.Drawing.Point(12, 280)
        Me.TextBoxResultAdd.Multiline = True
        Me.TextBoxResultAdd.Name = "TextBoxResultAdd"
        Me.TextBoxResultAdd.ReadOnly = True
        Me.TextBoxResultAdd.Size = New System.Drawing.Size(961, 51)
        Me.TextBoxResultAdd.TabIndex = 5
        Me.TextBoxResultAdd.TabStop = False
        '
        'ButtonDownload
        '
        Me.ButtonDownload.Location = New System.Drawing.Point(93, 12)
        Me.ButtonDownload.Name = "ButtonDownload"
        Me.ButtonDownload.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDownload.TabIndex = 11
        Me.ButtonDownload.Text = "Download"
        Me.ButtonDownload.UseVisualStyleBackColor = True
        '
        'CheckBoxA3rt
        '
        Me.CheckBoxA3rt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxA3rt.AutoSize = True
        Me.CheckBoxA3rt.Location = New System.Drawing.Point(929, 16)
        Me.CheckBoxA3rt.Name = "CheckBoxA3rt"
        Me.CheckBoxA3rt.Size = New System.Drawing.Size(44, 16)
        Me.CheckBoxA3rt.TabIndex = 15
        Me.CheckBoxA3rt.Text = "a3rt"
        Me.CheckBoxA3rt.UseVisualStyleBackColor = True
        '
        'ButtonOpen
        '
        Me.ButtonOpen.Location = New System.Drawing.Point(174, 12)
        Me.ButtonOpen.Name = "ButtonOpen"
        Me.ButtonOpen.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOpen.TabIndex = 16
        Me.ButtonOpen.Text = "Open"
        Me.ButtonOpen.UseVisualStyleBackColor = True
        '
        'FormInteractiveBot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(985, 682)
        Me.Controls.Add(Me.ButtonOpen)
        Me.Controls.Add(Me.CheckBoxA3rt)
        Me.Controls.Add(Me.ButtonDownload)
        Me.Controls.Add(Me.TextBoxResultAdd)
        Me.Controls.Add(Me.TextBoxValueAdd)
        Me.Controls.Add(Me.LabelValueAdd)
        Me.Controls.Add(Me.TextBoxRegexpAdd)
        Me.Controls.Add(Me.LabelRegexpAdd)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.TextBoxResult)
        Me.Controls.Add(Me.TextBoxValue)
        Me.Controls.Add(Me.TextBoxRegexp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListViewResult)
        Me.Controls.Add(Me.ButtonReg)
        Me.Controls.Add(Me.TextBoxText)
        Me.Controls.Add(Me.ButtonReload)
        Me.Name = "FormInteractiveBot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InteractiveBot"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonReload As System.Windows.Forms.Button
    Friend WithEvents TextBoxText As System.Windows.Forms.TextBox
    Private WithEvents ButtonReg As System.Windows.Forms.Button
    Private WithEvents ListViewResult As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegexp As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxValue As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxResult As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents LabelRegexpAdd As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegexpAdd As System.Windows.Forms.TextBox
    Friend WithEvents LabelValueAdd As System.Windows.Forms.Label
    Friend WithEvents TextBoxValueAdd As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxResultAdd As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDownload As System.Windows.Forms.Button
    Friend WithEvents CheckBoxA3rt As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonOpen As System.Windows.Forms.Button

End Class
