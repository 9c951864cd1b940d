<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.menuStrip1 = New System.Windows.Forms.MenuStrip
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpReadme = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.groupText2 = New System.Windows.Forms.GroupBox
        Me.richTextBox2 = New System.Windows.Forms.RichTextBox
        Me.buttonClear2 = New System.Windows.Forms.Button
        Me.groupText1 = New System.Windows.Forms.GroupBox
        Me.richTextBox1 = New System.Windows.Forms.RichTextBox
        Me.buttonClear1 = New System.Windows.Forms.Button
        Me.groupEncode = New System.Windows.Forms.GroupBox
        Me.comboEncode1 = New System.Windows.Forms.ComboBox
        Me.comboEncode2 = New System.Windows.Forms.ComboBox
        Me.comboEncode3 = New System.Windows.Forms.ComboBox
        Me.buttonEncode = New System.Windows.Forms.Button
        Me.labelEncode1 = New System.Windows.Forms.Label
        Me.labelEncode2 = New System.Windows.Forms.Label
        Me.labelEncode3 = New System.Windows.Forms.Label
        Me.groupDecode = New System.Windows.Forms.GroupBox
        Me.comboDecode1 = New System.Windows.Forms.ComboBox
        Me.comboDecode2 = New System.Windows.Forms.ComboBox
        Me.comboDecode3 = New System.Windows.Forms.ComboBox
        Me.buttonDecode = New System.Windows.Forms.Button
        Me.labelDecode1 = New System.Windows.Forms.Label
        Me.labelDecode2 = New System.Windows.Forms.Label
        Me.labelDecode3 = New System.Windows.Forms.Label
        Me.menuStrip1.SuspendLayout()
        Me.groupText2.SuspendLayout()
        Me.groupText1.SuspendLayout()
        Me.groupEncode.SuspendLayout()
        Me.groupDecode.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuStrip1
        '
        Me.menuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuHelp})
        Me.menuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip1.Name = "menuStrip1"
        Me.menuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.menuStrip1.TabIndex = 0
        Me.menuStrip1.Text = "menuStrip1"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileExit})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(211, 20)
        Me.menuFile.Text = "&File"
        '
        'menuFileExit
        '
        Me.menuFileExit.Name = "menuFileExit"
        Me.menuFileExit.Size = New System.Drawing.Size(255, 22)
        Me.menuFileExit.Text = "E&xit"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpReadme, Me.menuHelpWebsite, Me.menuHelpAbout})
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.Size = New System.Drawing.Size(211, 20)
        Me.menuHelp.Text = "&Help"
        '
        'menuHelpReadme
        '
        Me.menuHelpReadme.Name = "menuHelpReadme"
        Me.menuHelpReadme.Size = New System.Drawing.Size(321, 22)
        Me.menuHelpReadme.Text = "&Readme"
        '
        'menuHelpWebsite
        '
        Me.menuHelpWebsite.Name = "menuHelpWebsite"
        Me.menuHelpWebsite.Size = New System.Drawing.Size(321, 22)
        Me.menuHelpWebsite.Text = "Web&site"
        '
        'menuHelpAbout
        '
        Me.menuHelpAbout.Name = "menuHelpAbout"
        Me.menuHelpAbout.Size = New System.Drawing.Size(321, 22)
        Me.menuHelpAbout.Text = "&About"
        '
        'groupText2
        '
        Me.groupText2.Controls.Add(Me.richTextBox2)
        Me.groupText2.Controls.Add(Me.buttonClear2)
        Me.groupText2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupText2.Location = New System.Drawing.Point(230, 289)
        Me.groupText2.Name = "groupText2"
        Me.groupText2.Size = New System.Drawing.Size(500, 235)
        Me.groupText2.TabIndex = 4
        Me.groupText2.TabStop = False
        Me.groupText2.Text = "Text 2"
        '
        'richTextBox2
        '
        Me.richTextBox2.AcceptsTab = True
        Me.richTextBox2.DetectUrls = False
        Me.richTextBox2.Location = New System.Drawing.Point(15, 25)
        Me.richTextBox2.Name = "richTextBox2"
        Me.richTextBox2.Size = New System.Drawing.Size(470, 165)
        Me.richTextBox2.TabIndex = 0
        Me.richTextBox2.Text = ""
        '
        'buttonClear2
        '
        Me.buttonClear2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonClear2.Location = New System.Drawing.Point(405, 200)
        Me.buttonClear2.Name = "buttonClear2"
        Me.buttonClear2.Size = New System.Drawing.Size(80, 21)
        Me.buttonClear2.TabIndex = 1
        Me.buttonClear2.Text = "Clear"
        '
        'groupText1
        '
        Me.groupText1.Controls.Add(Me.richTextBox1)
        Me.groupText1.Controls.Add(Me.buttonClear1)
        Me.groupText1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupText1.Location = New System.Drawing.Point(230, 35)
        Me.groupText1.Name = "groupText1"
        Me.groupText1.Size = New System.Drawing.Size(500, 235)
        Me.groupText1.TabIndex = 3
        Me.groupText1.TabStop = False
        Me.groupText1.Text = "Text 1"
        '
        'richTextBox1
        '
        Me.richTextBox1.AcceptsTab = True
        Me.richTextBox1.DetectUrls = False
        Me.richTextBox1.Location = New System.Drawing.Point(15, 25)
        Me.richTextBox1.Name = "richTextBox1"
        Me.richTextBox1.Size = New System.Drawing.Size(470, 165)
        Me.richTextBox1.TabIndex = 0
        Me.richTextBox1.Text = ""
        '
        'buttonClear1
        '
        Me.buttonClear1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonClear1.Location = New System.Drawing.Point(405, 200)
        Me.buttonClear1.Name = "buttonClear1"
        Me.buttonClear1.Size = New System.Drawing.Size(80, 21)
        Me.buttonClear1.TabIndex = 1
        Me.buttonClear1.Text = "Clear"
        '
        'groupEncode
        '
        Me.groupEncode.Controls.Add(Me.comboEncode1)
        Me.groupEncode.Controls.Add(Me.comboEncode2)
        Me.groupEncode.Controls.Add(Me.comboEncode3)
        Me.groupEncode.Controls.Add(Me.buttonEncode)
        Me.groupEncode.Controls.Add(Me.labelEncode1)
        Me.groupEncode.Controls.Add(Me.labelEncode2)
        Me.groupEncode.Controls.Add(Me.labelEncode3)
        Me.groupEncode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupEncode.Location = New System.Drawing.Point(15, 35)
        Me.groupEncode.Name = "groupEncode"
        Me.groupEncode.Size = New System.Drawing.Size(200, 235)
        Me.groupEncode.TabIndex = 1
        Me.groupEncode.TabStop = False
        Me.groupEncode.Text = "Encoding"
        '
        'comboEncode1
        '
        Me.comboEncode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboEncode1.Items.AddRange(New Object() {"Base64 (Std)", "Base64 (Ext)", "Quoted-Printable"})
        Me.comboEncode1.Location = New System.Drawing.Point(65, 25)
        Me.comboEncode1.Name = "comboEncode1"
        Me.comboEncode1.Size = New System.Drawing.Size(120, 20)
        Me.comboEncode1.TabIndex = 1
        '
        'comboEncode2
        '
        Me.comboEncode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboEncode2.Items.AddRange(New Object() {"Text 1", "Text 2", "File"})
        Me.comboEncode2.Location = New System.Drawing.Point(65, 52)
        Me.comboEncode2.Name = "comboEncode2"
        Me.comboEncode2.Size = New System.Drawing.Size(120, 20)
        Me.comboEncode2.TabIndex = 3
        '
        'comboEncode3
        '
        Me.comboEncode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboEncode3.Items.AddRange(New Object() {"Text 1", "Text 2", "File"})
        Me.comboEncode3.Location = New System.Drawing.Point(65, 79)
        Me.comboEncode3.Name = "comboEncode3"
        Me.comboEncode3.Size = New System.Drawing.Size(120, 20)
        Me.comboEncode3.TabIndex = 5
        '
        'buttonEncode
        '
        Me.buttonEncode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonEncode.Location = New System.Drawing.Point(15, 140)
        Me.buttonEncode.Name = "buttonEncode"
        Me.buttonEncode.Size = New System.Drawing.Size(170, 50)
        Me.buttonEncode.TabIndex = 6
        Me.buttonEncode.Text = "Encode"
        '
        'labelEncode1
        '
        Me.labelEncode1.Location = New System.Drawing.Point(15, 25)
        Me.labelEncode1.Name = "labelEncode1"
        Me.labelEncode1.Size = New System.Drawing.Size(50, 20)
        Me.labelEncode1.TabIndex = 0
        Me.labelEncode1.Text = "Format"
        Me.labelEncode1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEncode2
        '
        Me.labelEncode2.Location = New System.Drawing.Point(15, 52)
        Me.labelEncode2.Name = "labelEncode2"
        Me.labelEncode2.Size = New System.Drawing.Size(50, 20)
        Me.labelEncode2.TabIndex = 2
        Me.labelEncode2.Text = "Input"
        Me.labelEncode2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelEncode3
        '
        Me.labelEncode3.Location = New System.Drawing.Point(15, 79)
        Me.labelEncode3.Name = "labelEncode3"
        Me.labelEncode3.Size = New System.Drawing.Size(50, 20)
        Me.labelEncode3.TabIndex = 4
        Me.labelEncode3.Text = "Output"
        Me.labelEncode3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'groupDecode
        '
        Me.groupDecode.Controls.Add(Me.comboDecode1)
        Me.groupDecode.Controls.Add(Me.comboDecode2)
        Me.groupDecode.Controls.Add(Me.comboDecode3)
        Me.groupDecode.Controls.Add(Me.buttonDecode)
        Me.groupDecode.Controls.Add(Me.labelDecode1)
        Me.groupDecode.Controls.Add(Me.labelDecode2)
        Me.groupDecode.Controls.Add(Me.labelDecode3)
        Me.groupDecode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupDecode.Location = New System.Drawing.Point(15, 289)
        Me.groupDecode.Name = "groupDecode"
        Me.groupDecode.Size = New System.Drawing.Size(200, 235)
        Me.groupDecode.TabIndex = 2
        Me.groupDecode.TabStop = False
        Me.groupDecode.Text = "Decoding"
        '
        'comboDecode1
        '
        Me.comboDecode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDecode1.Items.AddRange(New Object() {"Base64 (Std)", "Base64 (Ext)", "Quoted-Printable"})
        Me.comboDecode1.Location = New System.Drawing.Point(65, 25)
        Me.comboDecode1.Name = "comboDecode1"
        Me.comboDecode1.Size = New System.Drawing.Size(120, 20)
        Me.comboDecode1.TabIndex = 1
        '
        'comboDecode2
        '
        Me.comboDecode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDecode2.Items.AddRange(New Object() {"Text 1", "Text 2", "File"})
        Me.comboDecode2.Location = New System.Drawing.Point(65, 52)
        Me.comboDecode2.Name = "comboDecode2"
        Me.comboDecode2.Size = New System.Drawing.Size(120, 20)
        Me.comboDecode2.TabIndex = 3
        '
        'comboDecode3
        '
        Me.comboDecode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDecode3.Items.AddRange(New Object() {"Text 1", "Text 2", "File"})
        Me.comboDecode3.Location = New System.Drawing.Point(65, 79)
        Me.comboDecode3.Name = "comboDecode3"
        Me.comboDecode3.Size = New System.Drawing.Size(120, 20)
        Me.comboDecode3.TabIndex = 5
        '
        'buttonDecode
        '
        Me.buttonDecode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonDecode.Location = New System.Drawing.Point(15, 140)
        Me.buttonDecode.Name = "buttonDecode"
        Me.buttonDecode.Size = New System.Drawing.Size(170, 50)
        Me.buttonDecode.TabIndex = 6
        Me.buttonDecode.Text = "Decode"
        '
        'labelDecode1
        '
        Me.labelDecode1.Location = New System.Drawing.Point(15, 25)
        Me.labelDecode1.Name = "labelDecode1"
        Me.labelDecode1.Size = New System.Drawing.Size(50, 20)
        Me.labelDecode1.TabIndex = 0
        Me.labelDecode1.Text = "Format"
        Me.labelDecode1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelDecode2
        '
        Me.labelDecode2.Location = New System.Drawing.Point(15, 52)
        Me.labelDecode2.Name = "labelDecode2"
        Me.labelDecode2.Size = New System.Drawing.Size(50, 20)
        Me.labelDecode2.TabIndex = 2
        Me.labelDecode2.Text = "Input"
        Me.labelDecode2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelDecode3
        '
        Me.labelDecode3.Location = New System.Drawing.Point(15, 79)
        Me.labelDecode3.Name = "labelDecode3"
        Me.labelDecode3.Size = New System.Drawing.Size(50, 20)
        Me.labelDecode3.TabIndex = 4
        Me.labelDecode3.Text = "Output"
        Me.labelDecode3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(744, 538)
        Me.Controls.Add(Me.groupText2)
        Me.Controls.Add(Me.groupText1)
        Me.Controls.Add(Me.groupEncode)
        Me.Controls.Add(Me.groupDecode)
        Me.Controls.Add(Me.menuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuStrip1
        Me.MaximizeBox = False
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Encoding & Decoding Checker"
        Me.menuStrip1.ResumeLayout(False)
        Me.menuStrip1.PerformLayout()
        Me.groupText2.ResumeLayout(False)
        Me.groupText1.ResumeLayout(False)
        Me.groupEncode.ResumeLayout(False)
        Me.groupDecode.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private menuStrip1 As System.Windows.Forms.MenuStrip
    Private menuFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuFileExit As System.Windows.Forms.ToolStripMenuItem
    Private menuHelp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpReadme As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpWebsite As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Private groupText2 As System.Windows.Forms.GroupBox
    Private richTextBox2 As System.Windows.Forms.RichTextBox
    Private WithEvents buttonClear2 As System.Windows.Forms.Button
    Private groupText1 As System.Windows.Forms.GroupBox
    Private richTextBox1 As System.Windows.Forms.RichTextBox
    Private WithEvents buttonClear1 As System.Windows.Forms.Button
    Private groupEncode As System.Windows.Forms.GroupBox
    Private comboEncode1 As System.Windows.Forms.ComboBox
    Private comboEncode2 As System.Windows.Forms.ComboBox
    Private comboEncode3 As System.Windows.Forms.ComboBox
    Private WithEvents buttonEncode As System.Windows.Forms.Button
    Private labelEncode1 As System.Windows.Forms.Label
    Private labelEncode2 As System.Windows.Forms.Label
    Private labelEncode3 As System.Windows.Forms.Label
    Private groupDecode As System.Windows.Forms.GroupBox
    Private comboDecode1 As System.Windows.Forms.ComboBox
    Private comboDecode2 As System.Windows.Forms.ComboBox
    Private comboDecode3 As System.Windows.Forms.ComboBox
    Private WithEvents buttonDecode As System.Windows.Forms.Button
    Private labelDecode1 As System.Windows.Forms.Label
    Private labelDecode2 As System.Windows.Forms.Label
    Private labelDecode3 As System.Windows.Forms.Label
End Class
