/*
 * Runs one Windows Forms window for trying Base64 and Quoted-Printable conversions in both
 * directions. The Encode and Decode buttons each read input from one of two rich text boxes or
 * from a file picked in a dialog. They convert it with the framework's Base64 or with the _b64 or
 * _qp objects, then write the result to a text box or to a file chosen in a save dialog. Text and
 * bytes meet through Encoding.Default: text becomes bytes before encoding, and file contents
 * become text before decoding. The six combo box selections and the window position are restored
 * on Load and stored on Closing, under keys in a section named after the form.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Diagnostics;
using Telsano.IO;
using Telsano.Utility;
using Telsano.Setting;
using Telsano.ExEncoding;

namespace EncDecChk
{
	public class FormMain : System.Windows.Forms.Form
	{
		private System.Windows.Forms.RichTextBox richTextBox1;
		private System.Windows.Forms.RichTextBox richTextBox2;
		private System.Windows.Forms.Button buttonEncode;
		/// <summary>
		/// The Encode boxes choose format, input and output by SelectedIndex, and
		/// buttonEncode_Click switches on those indices. The item order set in InitializeComponent
		/// (Base64 (Std), Base64 (Ext), Quoted-Printable; Text 1, Text 2, File) must stay in step
		/// with the case numbers.
		/// </summary>
		private System.Windows.Forms.ComboBox comboEncode1;
		private System.Windows.Forms.ComboBox comboEncode2;
		private System.Windows.Forms.ComboBox comboEncode3;
		/// <summary>
		/// The Decode boxes follow the same index order and are read by buttonDecode_Click.
		/// </summary>
		private System.Windows.Forms.ComboBox comboDecode1;
		private System.Windows.Forms.ComboBox comboDecode2;
		private System.Windows.Forms.ComboBox comboDecode3;
		private System.Windows.Forms.Button buttonDecode;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.MenuItem menuFile;
		private System.Windows.Forms.MenuItem menuFileExit;
		private System.Windows.Forms.MenuItem menuHelp;
		private System.Windows.Forms.MenuItem menuHelpReadme;
		private System.Windows.Forms.MenuItem menuHelpAbout;
		private System.Windows.Forms.MenuItem menuHelpWebsite;
		private System.Windows.Forms.GroupBox groupEncode;
		private System.Windows.Forms.Label labelEncode1;
		private System.Windows.Forms.Label labelEncode2;
		private System.Windows.Forms.Label labelEncode3;
		private System.Windows.Forms.GroupBox groupDecode;
		private System.Windows.Forms.Label labelDecode1;
		private System.Windows.Forms.Label labelDecode2;
		private System.Windows.Forms.Label labelDecode3;
		private System.Windows.Forms.GroupBox groupText1;
		private System.Windows.Forms.GroupBox groupText2;
		private System.Windows.Forms.Button buttonClear2;
		private System.Windows.Forms.Button buttonClear1;
		/// <summary>
		/// Sized to the client area with a sunken border, and added last to the form's controls so
		/// it lies behind the group boxes as a frame.
		/// </summary>
		private System.Windows.Forms.Label labelBack;
		/// <summary>
		/// Žg—p‚³‚ê‚Ä‚¢‚éƒŠƒ\[ƒX‚ðƒNƒŠ[ƒ“ƒAƒbƒv‚µ‚Ü‚·B
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region ƒEƒBƒ“ƒhƒE ƒtƒH[ƒ€ ƒfƒUƒCƒi‚Å¶¬‚³‚ê‚½ƒR[ƒh 
		/// <summary>
		/// ƒfƒUƒCƒi ƒTƒ|[ƒg‚É•K—v‚ÈƒƒCƒ“ ƒƒ\ƒbƒhB
		/// ‚±‚Ìƒƒ\ƒbƒh‚Ì“à—e‚ðƒR[ƒh ƒGƒfƒBƒ^‚Å•ÏX‚·‚é‚ÆAƒfƒUƒCƒi‚ÅƒTƒ|[ƒg‚³‚ê‚È‚­‚È‚è‚Ü‚·B
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FormMain));
			this.richTextBox1 = new System.Windows.Forms.RichTextBox();
			this.richTextBox2 = new System.Windows.Forms.RichTextBox();
			this.buttonClear2 = new System.Windows.Forms.Button();
			this.buttonClear1 = new System.Windows.Forms.Button();
			this.groupEncode = new System.Windows.Forms.GroupBox();
			this.labelEncode1 = new System.Windows.Forms.Label();
			this.comboEncode2 = new System.Windows.Forms.ComboBox();
			this.comboEncode3 = new System.Windows.Forms.ComboBox();
			this.buttonEncode = new System.Windows.Forms.Button();
			this.comboEncode1 = new System.Windows.Forms.ComboBox();
			this.labelEncode2 = new System.Windows.Forms.Label();
			this.labelEncode3 = new System.Windows.Forms.Label();
			this.groupDecode = new System.Windows.Forms.GroupBox();
			this.comboDecode1 = new System.Windows.Forms.ComboBox();
			this.comboDecode2 = new System.Windows.Forms.ComboBox();
			this.comboDecode3 = new System.Windows.Forms.ComboBox();
			this.buttonDecode = new System.Windows.Forms.Button();
			this.labelDecode1 = new System.Windows.Forms.Label();
			this.labelDecode2 = new System.Windows.Forms.Label();
			this.labelDecode3 = new System.Windows.Forms.Label();
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.menuFile = new System.Windows.Forms.MenuItem();
			this.menuFileExit = new System.Windows.Forms.MenuItem();
			this.menuHelp = new System.Windows.Forms.MenuItem();
			this.menuHelpReadme = new System.Windows.Forms.MenuItem();
			this.menuHelpWebsite = new System.Windows.Forms.MenuItem();
			this.menuHelpAbout = new System.Windows.Forms.MenuItem();
			this.labelBack = new System.Windows.Forms.Label();
			this.groupText1 = new System.Windows.Forms.GroupBox();
			this.groupText2 = new System.Windows.Forms.GroupBox();
			this.groupEncode.SuspendLayout();
			this.groupDecode.SuspendLayout();
			this.groupText1.SuspendLayout();
			this.groupText2.SuspendLayout();
			this.SuspendLayout();
			// 
			// richTextBox1
			// 
			this.richTextBox1.AcceptsTab = true;
			this.richTextBox1.DetectUrls = false;
			this.richTextBox1.Location = new System.Drawing.Point(15, 25);
			this.richTextBox1.Name = "richTextBox1";
			this.richTextBox1.Size = new System.Drawing.Size(470, 165);
			this.richTextBox1.TabIndex = 0;
			this.richTextBox1.Text = "";
			// 
			// richTextBox2
			// 
			this.richTextBox2.AcceptsTab = true;
			this.richTextBox2.DetectUrls = false;
			this.richTextBox2.Location = new System.Drawing.Point(15, 25);
			this.richTextBox2.Name = "richTextBox2";
			this.richTextBox2.Size = new System.Drawing.Size(470, 165);
			this.richTextBox2.TabIndex = 0;
			this.richTextBox2.Text = "";
			// 
			// buttonClear2
			// 
			this.buttonClear2.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonClear2.Location = new System.Drawing.Point(405, 200);
			this.buttonClear2.Name = "buttonClear2";
			this.buttonClear2.Size = new System.Drawing.Size(80, 21);
			this.buttonClear2.TabIndex = 1;
			this.buttonClear2.Text = "Clear";
			this.buttonClear2.Click += new System.EventHandler(this.buttonClear2_Click);
			// 
			// buttonClear1
			// 
			this.buttonClear1.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonClear1.Location = new System.Drawing.Point(405, 200);
			this.buttonClear1.Name = "buttonClear1";
			this.buttonClear1.Size = new System.Drawing.Size(80, 21);
			this.buttonClear1.TabIndex = 1;
			this.buttonClear1.Text = "Clear";
			this.buttonClear1.Click += new System.EventHandler(this.buttonClear1_Click);
			// 
			// groupEncode
			// 
			this.groupEncode.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.comboEncode1,
																					  this.comboEncode2,
																					  this.comboEncode3,
																					  this.buttonEncode,
																					  this.labelEncode1,
																					  this.labelEncode2,
																					  this.labelEncode3});
			this.groupEncode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupEncode.Location = new System.Drawing.Point(15, 13);
			this.groupEncode.Name = "groupEncode";
			this.groupEncode.Size = new System.Drawing.Size(200, 235);
			this.groupEncode.TabIndex = 1;
			this.groupEncode.TabStop = false;
			this.groupEncode.Text = "Encoding";
			// 
			// labelEncode1
			// 
			this.labelEncode1.Location = new System.Drawing.Point(15, 25);
			this.labelEncode1.Name = "labelEncode1";
			this.labelEncode1.Size = new System.Drawing.Size(50, 20);
			this.labelEncode1.TabIndex = 0;
			this.labelEncode1.Text = "Format";
			this.labelEncode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// comboEncode2
			// 
			this.comboEncode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboEncode2.Items.AddRange(new object[] {
															  "Text 1",
															  "Text 2",
															  "File"});
			this.comboEncode2.Location = new System.Drawing.Point(65, 52);
			this.comboEncode2.Name = "comboEncode2";
			this.comboEncode2.Size = new System.Drawing.Size(120, 20);
			this.comboEncode2.TabIndex = 3;
			// 
			// comboEncode3
			// 
			this.comboEncode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboEncode3.Items.AddRange(new object[] {
															  "Text 1",
															  "Text 2",
															  "File"});
			this.comboEncode3.Location = new System.Drawing.Point(65, 79);
			this.comboEncode3.Name = "comboEncode3";
			this.comboEncode3.Size = new System.Drawing.Size(120, 20);
			this.comboEncode3.TabIndex = 5;
			// 
			// buttonEncode
			// 
			this.buttonEncode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonEncode.Location = new System.Drawing.Point(15, 140);
			this.buttonEncode.Name = "buttonEncode";
			this.buttonEncode.Size = new System.Drawing.Size(170, 50);
			this.buttonEncode.TabIndex = 6;
			this.buttonEncode.Text = "Encode";
			this.buttonEncode.Click += new System.EventHandler(this.buttonEncode_Click);
			// 
			// comboEncode1
			// 
			this.comboEncode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboEncode1.Items.AddRange(new object[] {
															  "Base64 (Std)",
															  "Base64 (Ext)",
															  "Quoted-Printable"});
			this.comboEncode1.Location = new System.Drawing.Point(65, 25);
			this.comboEncode1.Name = "comboEncode1";
			this.comboEncode1.Size = new System.Drawing.Size(120, 20);
			this.comboEncode1.TabIndex = 1;
			// 
			// labelEncode2
			// 
			this.labelEncode2.Location = new System.Drawing.Point(15, 52);
			this.labelEncode2.Name = "labelEncode2";
			this.labelEncode2.Size = new System.Drawing.Size(50, 20);
			this.labelEncode2.TabIndex = 2;
			this.labelEncode2.Text = "Input";
			this.labelEncode2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// labelEncode3
			// 
			this.labelEncode3.Location = new System.Drawing.Point(15, 79);
			this.labelEncode3.Name = "labelEncode3";
			this.labelEncode3.Size = new System.Drawing.Size(50, 20);
			this.labelEncode3.TabIndex = 4;
			this.labelEncode3.Text = "Output";
			this.labelEncode3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// groupDecode
			// 
			this.groupDecode.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.comboDecode1,
																					  this.comboDecode2,
																					  this.comboDecode3,
																					  this.buttonDecode,
																					  this.labelDecode1,
																					  this.labelDecode2,
																					  this.labelDecode3});
			this.groupDecode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupDecode.Location = new System.Drawing.Point(15, 267);
			this.groupDecode.Name = "groupDecode";
			this.groupDecode.Size = new System.Drawing.Size(200, 235);
			this.groupDecode.TabIndex = 2;
			this.groupDecode.TabStop = false;
			this.groupDecode.Text = "Decoding";
			// 
			// comboDecode1
			// 
			this.comboDecode1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboDecode1.Items.AddRange(new object[] {
															  "Base64 (Std)",
															  "Base64 (Ext)",
															  "Quoted-Printable"});
			this.comboDecode1.Location = new System.Drawing.Point(65, 25);
			this.comboDecode1.Name = "comboDecode1";
			this.comboDecode1.Size = new System.Drawing.Size(120, 20);
			this.comboDecode1.TabIndex = 1;
			// 
			// comboDecode2
			// 
			this.comboDecode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboDecode2.Items.AddRange(new object[] {
															  "Text 1",
															  "Text 2",
															  "File"});
			this.comboDecode2.Location = new System.Drawing.Point(65, 52);
			this.comboDecode2.Name = "comboDecode2";
			this.comboDecode2.Size = new System.Drawing.Size(120, 20);
			this.comboDecode2.TabIndex = 3;
			// 
			// comboDecode3
			// 
			this.comboDecode3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboDecode3.Items.AddRange(new object[] {
															  "Text 1",
															  "Text 2",
															  "File"});
			this.comboDecode3.Location = new System.Drawing.Point(65, 79);
			this.comboDecode3.Name = "comboDecode3";
			this.comboDecode3.Size = new System.Drawing.Size(120, 20);
			this.comboDecode3.TabIndex = 5;
			// 
			// buttonDecode
			// 
			this.buttonDecode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonDecode.Location = new System.Drawing.Point(15, 140);
			this.buttonDecode.Name = "buttonDecode";
			this.buttonDecode.Size = new System.Drawing.Size(170, 50);
			this.buttonDecode.TabIndex = 6;
			this.buttonDecode.Text = "Decode";
			this.buttonDecode.Click += new System.EventHandler(this.buttonDecode_Click);
			// 
			// labelDecode1
			// 
			this.labelDecode1.Location = new System.Drawing.Point(15, 25);
			this.labelDecode1.Name = "labelDecode1";
			this.labelDecode1.Size = new System.Drawing.Size(50, 20);
			this.labelDecode1.TabIndex = 0;
			this.labelDecode1.Text = "Format";
			this.labelDecode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// labelDecode2
			// 
			this.labelDecode2.Location = new System.Drawing.Point(15, 52);
			this.labelDecode2.Name = "labelDecode2";
			this.labelDecode2.Size = new System.Drawing.Size(50, 20);
			this.labelDecode2.TabIndex = 2;
			this.labelDecode2.Text = "Input";
			this.labelDecode2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// labelDecode3
			// 
			this.labelDecode3.Location = new System.Drawing.Point(15, 79);
			this.labelDecode3.Name = "labelDecode3";
			this.labelDecode3.Size = new System.Drawing.Size(50, 20);
			this.labelDecode3.TabIndex = 4;
			this.labelDecode3.Text = "Output";
			this.labelDecode3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuFile,
																					  this.menuHelp});
			// 
			// menuFile
			// 
			this.menuFile.Index = 0;
			this.menuFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.menuFileExit});
			this.menuFile.Text = "&File";
			// 
			// menuFileExit
			// 
			this.menuFileExit.Index = 0;
			this.menuFileExit.Text = "E&xit";
			this.menuFileExit.Click += new System.EventHandler(this.menuFileExit_Click);
			// 
			// menuHelp
			// 
			this.menuHelp.Index = 1;
			this.menuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.menuHelpReadme,
																					 this.menuHelpWebsite,
																					 this.menuHelpAbout});
			this.menuHelp.Text = "&Help";
			// 
			// menuHelpReadme
			// 
			this.menuHelpReadme.Index = 0;
			this.menuHelpReadme.Text = "&Readme";
			this.menuHelpReadme.Click += new System.EventHandler(this.menuHelpReadme_Click);
			// 
			// menuHelpWebsite
			// 
			this.menuHelpWebsite.Index = 1;
			this.menuHelpWebsite.Text = "&Website";
			this.menuHelpWebsite.Click += new System.EventHandler(this.menuHelpWebsite_Click);
			// 
			// menuHelpAbout
			// 
			this.menuHelpAbout.Index = 2;
			this.menuHelpAbout.Text = "&About";
			this.menuHelpAbout.Click += new System.EventHandler(this.menuHelpAbout_Click);
			// 
			// labelBack
			// 
			this.labelBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.labelBack.Location = new System.Drawing.Point(1, 1);
			this.labelBack.Name = "labelBack";
			this.labelBack.Size = new System.Drawing.Size(742, 515);
			this.labelBack.TabIndex = 0;
			// 
			// groupText1
			// 
			this.groupText1.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.richTextBox1,
																					  this.buttonClear1});
			this.groupText1.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupText1.Location = new System.Drawing.Point(230, 13);
			this.groupText1.Name = "groupText1";
			this.groupText1.Size = new System.Drawing.Size(500, 235);
			this.groupText1.TabIndex = 3;
			this.groupText1.TabStop = false;
			this.groupText1.Text = "Text 1";
			// 
			// groupText2
			// 
			this.groupText2.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.richTextBox2,
																					 this.buttonClear2});
			this.groupText2.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupText2.Location = new System.Drawing.Point(230, 267);
			this.groupText2.Name = "groupText2";
			this.groupText2.Size = new System.Drawing.Size(500, 235);
			this.groupText2.TabIndex = 4;
			this.groupText2.TabStop = false;
			this.groupText2.Text = "Text 2";
			// 
			// FormMain
			// 
			this.AutoScale = false;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(744, 517);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.groupText2,
																		  this.groupText1,
																		  this.groupEncode,
																		  this.groupDecode,
																		  this.labelBack});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Menu = this.mainMenu1;
			this.Name = "FormMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Encoding & Decoding Checker";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.FormMain_Closing);
			this.Load += new System.EventHandler(this.FormMain_Load);
			this.groupEncode.ResumeLayout(false);
			this.groupDecode.ResumeLayout(false);
			this.groupText1.ResumeLayout(false);
			this.groupText2.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// ‚»‚ÌƒAƒvƒŠƒP[ƒVƒ‡ƒ“‚ÌƒƒCƒ“ ƒGƒ“ƒgƒŠ ƒ|ƒCƒ“ƒg‚Å‚·B
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new FormMain());
		}

		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Created once with the form and reused by every Encode and Decode click.
		/// </summary>
		private AwBase64 _b64 = new AwBase64();
		private AwQuotedPrintable _qp = new AwQuotedPrintable();

		public FormMain()
		{
			//
			// Windows ƒtƒH[ƒ€ ƒfƒUƒCƒi ƒTƒ|[ƒg‚É•K—v‚Å‚·B
			//
			InitializeComponent();
		}

		/// <summary>
		/// Returns the whole content of a file chosen in an open dialog. It returns null when the
		/// dialog gives an empty name or when the file cannot be opened, the latter after a
		/// message. Callers treat null as a signal to stop quietly.
		/// </summary>
		private byte[] getBytesFromFile()
		{
			FileStream fs;
			BinaryReader br;
			byte[] ret = null;

			string fileName = AwFileDialog.GetOpenFileName("Open", "", "");
			// Repaints the form at once, so the area the dialog covered is redrawn before the read
			// starts.
			this.Update();

			if(fileName == "") return null;

			try
			{
				fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
			}
			catch
			{
				string msg = "Cannot open this file.    ";
				MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
				return null;
			}
			br = new BinaryReader(fs);

			ret = new byte[fs.Length];
			br.Read(ret, 0, (int)(fs.Length));

			fs.Close();
			br.Close();

			fs = null;
			br = null;
			GC.Collect();
			return ret;
		}

		/// <summary>
		/// Writes srcBytes to a file chosen in a save dialog and returns true only after the write
		/// and close succeed. A null array, an empty name or any open or write error returns false,
		/// and errors show a message first. Both click handlers ignore the result.
		/// </summary>
		private bool saveBytesToFile(byte[] srcBytes)
		{
			if(srcBytes == null) return false;

			FileStream fs;
			BinaryWriter bw;

			string fileName = AwFileDialog.GetSaveFileName("Save", "", "", "");
			this.Update();

			if(fileName == "") return false;

			// An existing file is truncated with FileMode.Create, and a new file is made with
			// CreateNew. A failure to open either is reported and nothing is written.
			if(System.IO.File.Exists(fileName) == true)
			{
				try
				{
					fs = new FileStream(fileName, FileMode.Create, FileAccess.Write);
				}
				catch
				{
					string msg = "Cannot save to this file.    ";
					MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return false;
				}
			}
			else
			{
				try
				{
					fs = new FileStream(fileName, FileMode.CreateNew, FileAccess.Write);
				}
				catch
				{
					string msg = "Cannot save to this file.    ";
					MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return false;
				}
			}
			bw = new BinaryWriter(fs);

			// A write error, also one when closing writes out the buffer, is reported and false
			// is returned.
			try
			{
				if(srcBytes != null)
				{
					bw.Write(srcBytes);
				}
				fs.Close();
			}
			catch
			{
				string msg = "Cannot save to this file.    ";
				MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
				return false;
			}
			finally
			{
				// Runs on both paths, so the stream and writer are closed even when Write throws.
				fs.Close();
				bw.Close();

				fs = null;
				bw = null;
				GC.Collect();
			}
			return true;
		}

		//==========================================
		// FormMain Event
		//------------------------------------------

		private void FormMain_Load(object sender, System.EventArgs e)
		{
			AwFormSetting formSetting = new AwFormSetting();
			AwIni ini = new AwIni();

			// The window position is restored first, then each selection. The defaults form a
			// round trip: encode Base64 (Std) from Text 1 into Text 2, then decode Base64 (Std)
			// from Text 2 back into Text 1.
			formSetting.RestoreLocation(this);

			// A stored value that is not a number, or is outside the item range, throws and skips
			// the remaining boxes. Those boxes keep index -1, so their switches match no case.
			try
			{
				this.comboEncode1.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Encode1",  "0"));
				this.comboEncode2.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Encode2",  "0"));
				this.comboEncode3.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Encode3",  "1"));
				this.comboDecode1.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Decode1", "0"));
				this.comboDecode2.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Decode2", "1"));
				this.comboDecode3.SelectedIndex = int.Parse(ini.GetValue(this.Name, "Decode3", "0"));
			}
			catch
			{}
		}

		private void FormMain_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			AwFormSetting formSetting = new AwFormSetting();
			AwIni ini = new AwIni();

			// Stores each index as text under the same keys FormMain_Load reads, so the two
			// methods must change together.
			formSetting.SaveLocation(this);

			ini.WriteValue(this.Name, "Encode1", this.comboEncode1.SelectedIndex.ToString());
			ini.WriteValue(this.Name, "Encode2", this.comboEncode2.SelectedIndex.ToString());
			ini.WriteValue(this.Name, "Encode3", this.comboEncode3.SelectedIndex.ToString());
			ini.WriteValue(this.Name, "Decode1", this.comboDecode1.SelectedIndex.ToString());
			ini.WriteValue(this.Name, "Decode2", this.comboDecode2.SelectedIndex.ToString());
			ini.WriteValue(this.Name, "Decode3", this.comboDecode3.SelectedIndex.ToString());
		}

		//==========================================
		// Menu Event
		//------------------------------------------

		private void menuFileExit_Click(object sender, System.EventArgs e)
		{
			// Close raises Closing, so leaving through the menu also stores the settings.
			this.Close();
		}

		private void menuHelpReadme_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Opens the readme in the program folder with its associated application; any
				// failure to start it, such as a missing file, shows a message.
				Process.Start(Application.StartupPath + "\\Readme_En.txt");
			}
			catch
			{
				string msg = "Readme file is not found.    ";
				MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		private void menuHelpWebsite_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Any failure to start the browser is ignored.
				Process.Start("http://www.vendor.example/en/");
			}
			catch
			{}
		}

		private void menuHelpAbout_Click(object sender, System.EventArgs e)
		{
			FormDlgAbout fDlg = new FormDlgAbout();
			// Shown modally with this form as owner.
			fDlg.ShowDialog(this);
		}

		//==========================================
		// Button Event
		//------------------------------------------

		private void buttonEncode_Click(object sender, System.EventArgs e)
		{
			string srcText = "";
			string dstText = "";
			byte[] srcBytes = null;

			// The wait cursor is reset on every return path, including the early return when file
			// selection yields null.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

			switch(this.comboEncode2.SelectedIndex)
			{
				case 0:
					srcText = this.richTextBox1.Text;
					break;
				case 1:
					srcText = this.richTextBox2.Text;
					break;
				case 2:
					srcBytes = getBytesFromFile();
					if(srcBytes == null)
					{
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
						return;
					}
					break;
			}

			// srcBytes stays null for both text inputs, so it chooses between the text path and
			// the file path below.
			if(srcBytes == null)
			{
				switch(this.comboEncode1.SelectedIndex)
				{
					case 0:
						// Example: "A" becomes byte 0x41 under Encoding.Default, which encodes to
						// "QQ==". Cases 1 and 2 pass the same encoding to the helper objects.
						Byte[] buff = System.Text.Encoding.Default.GetBytes(srcText);
						dstText = System.Convert.ToBase64String(buff);
						break;
					case 1:
						dstText = this._b64.EncodeFromString(srcText, System.Text.Encoding.Default);
						break;
					case 2:
						dstText = this._qp.EncodeFromString(srcText, System.Text.Encoding.Default);
						break;
				}
			}
			else
			{
				switch(this.comboEncode1.SelectedIndex)
				{
					case 0:
						dstText = System.Convert.ToBase64String(srcBytes);
						break;
					case 1:
						dstText = this._b64.EncodeFromBytes(srcBytes);
						break;
					case 2:
						dstText = this._qp.EncodeFromBytes(srcBytes);
						break;
				}
			}

			switch(this.comboEncode3.SelectedIndex)
			{
				case 0:
					this.richTextBox1.Text = dstText;
					break;
				case 1:
					this.richTextBox2.Text = dstText;
					break;
				case 2:
					// Encoded text is saved as Encoding.Default bytes; for case 0 Base64 output,
					// which uses only ASCII characters, that gives one byte per character.
					Byte[] buff = System.Text.Encoding.Default.GetBytes(dstText);
					saveBytesToFile(buff);
					break;
			}

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
		}

		/// <summary>
		/// Runs the encode flow in reverse. File input is read as text with Encoding.Default, the
		/// chosen decoder produces bytes, and text output is those bytes read back with
		/// Encoding.Default.
		/// </summary>
		private void buttonDecode_Click(object sender, System.EventArgs e)
		{
			string srcText = "";
			byte[] srcBytes = null;
			byte[] dstBytes = null;

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

			switch(this.comboDecode2.SelectedIndex)
			{
				case 0:
					srcText = this.richTextBox1.Text;
					break;
				case 1:
					srcText = this.richTextBox2.Text;
					break;
				case 2:
					srcBytes = getBytesFromFile();
					if(srcBytes == null)
					{
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
						return;
					}
					break;
			}

			try
			{
				// The helper decoders report bad characters through isFailed and still return
				// bytes, which are written out after the warning. Convert.FromBase64String instead
				// throws on malformed input, which lands in the catch.
				bool isFailed = false;

				if(srcBytes == null)
				{
					switch(this.comboDecode1.SelectedIndex)
					{
						case 0:
							dstBytes = System.Convert.FromBase64String(srcText);
							break;
						case 1:
							dstBytes = this._b64.DecodeToBytes(srcText, out isFailed);
							break;
						case 2:
							dstBytes = this._qp.DecodeToBytes(srcText, out isFailed);
							break;
					}
				}
				else
				{
					string s = System.Text.Encoding.Default.GetString(srcBytes);
					switch(this.comboDecode1.SelectedIndex)
					{
						case 0:
							dstBytes = System.Convert.FromBase64String(s);
							break;
						case 1:
							dstBytes = this._b64.DecodeToBytes(s, out isFailed);
							break;
						case 2:
							dstBytes = this._qp.DecodeToBytes(s, out isFailed);
							break;
					}
				}

				if(isFailed == true)
				{
					string msg = "The error was detected. Wrong characters may be included in the decoding source string.    ";
					MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
				}
			}
			catch
			{
				// After any exception the output step still runs with this empty array. A text box
				// target is emptied, and a File target still opens the save dialog for an empty
				// file.
				dstBytes = new byte[0];

				string msg = "Could not decode.    ";
				MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}

			switch(this.comboDecode3.SelectedIndex)
			{
				case 0:
					// Example: "QQ==" decodes to the single byte 0x41, shown as "A".
					this.richTextBox1.Text = System.Text.Encoding.Default.GetString(dstBytes);
					break;
				case 1:
					this.richTextBox2.Text = System.Text.Encoding.Default.GetString(dstBytes);
					break;
				case 2:
					saveBytesToFile(dstBytes);
					break;
			}

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
		}

		private void buttonClear1_Click(object sender, System.EventArgs e)
		{
			// Clearing a box only empties its text; the combo selections are left as they are.
			this.richTextBox1.Clear();
		}

		private void buttonClear2_Click(object sender, System.EventArgs e)
		{
			this.richTextBox2.Clear();
		}
	}
}
