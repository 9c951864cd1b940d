/*
 * Provides a window that converts text or file bytes to Base64 or Quoted-Printable text, and
 * converts such text back. Each direction has three combo boxes, for format, source and
 * destination. The Encode and Decode handlers switch on the combo indices, read the source from
 * one of two rich text boxes or from a file through getBytesFromFile, and send the result to a box
 * or to saveBytesToFile. Text becomes bytes, and decoded bytes become text, through
 * Encoding.Default. The six combo indices and the window location are saved when the form closes
 * and restored when it loads.
 */
using Telsano.ExEncoding;
using Telsano.IO;
using Telsano.Setting;
using Telsano.Utility;
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;


namespace EncDecChk {
	/// <summary>
	/// Telsano Encoding & Decoding Checker
	/// 
	/// フォーム
	/// </summary>
	public class FormMain : Form {
		// 必須のデザイナ変数
		private IContainer components;

		private System.Windows.Forms.MenuStrip menuStrip1;
		private System.Windows.Forms.ToolStripMenuItem menuFile;
		private System.Windows.Forms.ToolStripMenuItem menuFileExit;
		private System.Windows.Forms.ToolStripMenuItem menuHelp;
		private System.Windows.Forms.ToolStripMenuItem menuHelpReadme;
		private System.Windows.Forms.ToolStripMenuItem menuHelpWebsite;
		private System.Windows.Forms.ToolStripMenuItem menuHelpAbout;
		private System.Windows.Forms.GroupBox groupText2;
		private System.Windows.Forms.RichTextBox richTextBox2;
		private System.Windows.Forms.Button buttonClear2;
		private System.Windows.Forms.GroupBox groupText1;
		private System.Windows.Forms.RichTextBox richTextBox1;
		private System.Windows.Forms.Button buttonClear1;
		private System.Windows.Forms.GroupBox groupEncode;
		/// <summary>
		/// In each group, combo 1 picks the format: 0 is standard Base64 through System.Convert, 1
		/// goes through _b64 and 2 through _qp. Combo 2 picks the source and combo 3 the
		/// destination: 0 is Text 1, 1 is Text 2 and 2 is File. The click handlers switch on these
		/// indices, so reordering Items changes what each choice does.
		/// </summary>
		private System.Windows.Forms.ComboBox comboEncode1;
		private System.Windows.Forms.ComboBox comboEncode2;
		private System.Windows.Forms.ComboBox comboEncode3;
		private System.Windows.Forms.Button buttonEncode;
		private System.Windows.Forms.Label labelEncode1;
		private System.Windows.Forms.Label labelEncode2;
		private System.Windows.Forms.Label labelEncode3;
		private System.Windows.Forms.GroupBox groupDecode;
		/// <summary>
		/// Uses the same index meanings as the encoding combos; read only by buttonDecode_Click.
		/// </summary>
		private System.Windows.Forms.ComboBox comboDecode1;
		private System.Windows.Forms.ComboBox comboDecode2;
		private System.Windows.Forms.ComboBox comboDecode3;
		private System.Windows.Forms.Button buttonDecode;
		private System.Windows.Forms.Label labelDecode1;
		private System.Windows.Forms.Label labelDecode2;
		private System.Windows.Forms.Label labelDecode3;

		// バイナリデータとして Base64・QP 変換
		// ここでは文字列のエンコーディングに無関係
		private AwBase64         _b64  = new AwBase64();
		private AwQuotedPrintable _qp  = new AwQuotedPrintable();
		
		// -----------------------------------------------------------------
		public FormMain() {
			InitializeComponent();
		}
		
		/// <summary>
		/// 使用中のリソースをすべてクリーンアップします。
		/// </summary>
		protected override void Dispose( bool disposing ) {
			// Designer components are released only on an explicit Dispose, not during
			// finalization.
			if( disposing && components != null ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		
		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			var resources = new System.ComponentModel.ComponentResourceManager( typeof( FormMain ) );
			this.menuStrip1 = new System.Windows.Forms.MenuStrip();
			this.menuFile = new System.Windows.Forms.ToolStripMenuItem();
			this.menuFileExit = new System.Windows.Forms.ToolStripMenuItem();
			this.menuHelp = new System.Windows.Forms.ToolStripMenuItem();
			this.menuHelpReadme = new System.Windows.Forms.ToolStripMenuItem();
			this.menuHelpWebsite = new System.Windows.Forms.ToolStripMenuItem();
			this.menuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
			this.groupText2 = new System.Windows.Forms.GroupBox();
			this.richTextBox2 = new System.Windows.Forms.RichTextBox();
			this.buttonClear2 = new System.Windows.Forms.Button();
			this.groupText1 = new System.Windows.Forms.GroupBox();
			this.richTextBox1 = new System.Windows.Forms.RichTextBox();
			this.buttonClear1 = new System.Windows.Forms.Button();
			this.groupEncode = new System.Windows.Forms.GroupBox();
			this.comboEncode1 = new System.Windows.Forms.ComboBox();
			this.comboEncode2 = new System.Windows.Forms.ComboBox();
			this.comboEncode3 = new System.Windows.Forms.ComboBox();
			this.buttonEncode = new System.Windows.Forms.Button();
			this.labelEncode1 = new System.Windows.Forms.Label();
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
			this.menuStrip1.SuspendLayout();
			this.groupText2.SuspendLayout();
			this.groupText1.SuspendLayout();
			this.groupEncode.SuspendLayout();
			this.groupDecode.SuspendLayout();
			this.SuspendLayout();
			// 
			// menuStrip1
			// 
			this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuFile,
            this.menuHelp});
			this.menuStrip1.Location = new System.Drawing.Point( 0, 0 );
			this.menuStrip1.Name = "menuStrip1";
			this.menuStrip1.Size = new System.Drawing.Size( 744, 24 );
			this.menuStrip1.TabIndex = 0;
			this.menuStrip1.Text = "menuStrip1";
			// 
			// menuFile
			// 
			this.menuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuFileExit});
			this.menuFile.Name = "menuFile";
			this.menuFile.Size = new System.Drawing.Size( 211, 20 );
			this.menuFile.Text = "&File";
			// 
			// menuFileExit
			// 
			this.menuFileExit.Name = "menuFileExit";
			this.menuFileExit.Size = new System.Drawing.Size( 255, 22 );
			this.menuFileExit.Text = "E&xit";
			this.menuFileExit.Click += new System.EventHandler( this.menuFileExit_Click );
			// 
			// menuHelp
			// 
			this.menuHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuHelpReadme,
            this.menuHelpWebsite,
            this.menuHelpAbout});
			this.menuHelp.Name = "menuHelp";
			this.menuHelp.Size = new System.Drawing.Size( 211, 20 );
			this.menuHelp.Text = "&Help";
			// 
			// menuHelpReadme
			// 
			this.menuHelpReadme.Name = "menuHelpReadme";
			this.menuHelpReadme.Size = new System.Drawing.Size( 321, 22 );
			this.menuHelpReadme.Text = "&Readme";
			this.menuHelpReadme.Click += new System.EventHandler( this.menuHelpReadme_Click );
			// 
			// menuHelpWebsite
			// 
			this.menuHelpWebsite.Name = "menuHelpWebsite";
			this.menuHelpWebsite.Size = new System.Drawing.Size( 321, 22 );
			this.menuHelpWebsite.Text = "A&sterworld";
			this.menuHelpWebsite.Click += new System.EventHandler( this.menuHelpWebsite_Click );
			// 
			// menuHelpAbout
			// 
			this.menuHelpAbout.Name = "menuHelpAbout";
			this.menuHelpAbout.Size = new System.Drawing.Size( 321, 22 );
			this.menuHelpAbout.Text = "&About";
			this.menuHelpAbout.Click += new System.EventHandler( this.menuHelpAbout_Click );
			// 
			// groupText2
			// 
			this.groupText2.Controls.Add( this.richTextBox2 );
			this.groupText2.Controls.Add( this.buttonClear2 );
			this.groupText2.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupText2.Location = new System.Drawing.Point(230, 289);
			this.groupText2.Name = "groupText2";
			this.groupText2.Size = new System.Drawing.Size(500, 235);
			this.groupText2.TabIndex = 4;
			this.groupText2.TabStop = false;
			this.groupText2.Text = "Text 2";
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
			this.buttonClear2.Click += new System.EventHandler( this.buttonClear2_Click );
			// 
			// groupText1
			// 
			this.groupText1.Controls.Add( this.richTextBox1 );
			this.groupText1.Controls.Add( this.buttonClear1 );
			this.groupText1.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupText1.Location = new System.Drawing.Point(230, 35);
			this.groupText1.Name = "groupText1";
			this.groupText1.Size = new System.Drawing.Size(500, 235);
			this.groupText1.TabIndex = 3;
			this.groupText1.TabStop = false;
			this.groupText1.Text = "Text 1";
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
			// buttonClear1
			// 
			this.buttonClear1.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonClear1.Location = new System.Drawing.Point(405, 200);
			this.buttonClear1.Name = "buttonClear1";
			this.buttonClear1.Size = new System.Drawing.Size(80, 21);
			this.buttonClear1.TabIndex = 1;
			this.buttonClear1.Text = "Clear";
			this.buttonClear1.Click += new System.EventHandler( this.buttonClear1_Click );
			// 
			// groupEncode
			// 
			this.groupEncode.Controls.Add( this.comboEncode1 );
			this.groupEncode.Controls.Add( this.comboEncode2 );
			this.groupEncode.Controls.Add( this.comboEncode3 );
			this.groupEncode.Controls.Add( this.buttonEncode );
			this.groupEncode.Controls.Add( this.labelEncode1 );
			this.groupEncode.Controls.Add( this.labelEncode2 );
			this.groupEncode.Controls.Add( this.labelEncode3 );
			this.groupEncode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupEncode.Location = new System.Drawing.Point(15, 35);
			this.groupEncode.Name = "groupEncode";
			this.groupEncode.Size = new System.Drawing.Size(200, 235);
			this.groupEncode.TabIndex = 1;
			this.groupEncode.TabStop = false;
			this.groupEncode.Text = "Encoding";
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
			this.buttonEncode.Click += new System.EventHandler( this.buttonEncode_Click );
			// 
			// labelEncode1
			// 
			this.labelEncode1.Location = new System.Drawing.Point(15, 25);
			this.labelEncode1.Name = "labelEncode1";
			this.labelEncode1.Size = new System.Drawing.Size(50, 20);
			this.labelEncode1.TabIndex = 0;
			this.labelEncode1.Text = "Format";
			this.labelEncode1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// labelEncode2
			// 
			this.labelEncode2.Location = new System.Drawing.Point(15, 52);
			this.labelEncode2.Name = "labelEncode2";
			this.labelEncode2.Size = new System.Drawing.Size(50, 20);
			this.labelEncode2.TabIndex = 2;
			this.labelEncode2.Text = "Input";
			this.labelEncode2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// labelEncode3
			// 
			this.labelEncode3.Location = new System.Drawing.Point(15, 79);
			this.labelEncode3.Name = "labelEncode3";
			this.labelEncode3.Size = new System.Drawing.Size(50, 20);
			this.labelEncode3.TabIndex = 4;
			this.labelEncode3.Text = "Output";
			this.labelEncode3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// groupDecode
			// 
			this.groupDecode.Controls.Add( this.comboDecode1 );
			this.groupDecode.Controls.Add( this.comboDecode2 );
			this.groupDecode.Controls.Add( this.comboDecode3 );
			this.groupDecode.Controls.Add( this.buttonDecode );
			this.groupDecode.Controls.Add( this.labelDecode1 );
			this.groupDecode.Controls.Add( this.labelDecode2 );
			this.groupDecode.Controls.Add( this.labelDecode3 );
			this.groupDecode.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.groupDecode.Location = new System.Drawing.Point(15, 289);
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
			this.buttonDecode.Click += new System.EventHandler( this.buttonDecode_Click );
			// 
			// labelDecode1
			// 
			this.labelDecode1.Location = new System.Drawing.Point(15, 25);
			this.labelDecode1.Name = "labelDecode1";
			this.labelDecode1.Size = new System.Drawing.Size(50, 20);
			this.labelDecode1.TabIndex = 0;
			this.labelDecode1.Text = "Format";
			this.labelDecode1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// labelDecode2
			// 
			this.labelDecode2.Location = new System.Drawing.Point(15, 52);
			this.labelDecode2.Name = "labelDecode2";
			this.labelDecode2.Size = new System.Drawing.Size(50, 20);
			this.labelDecode2.TabIndex = 2;
			this.labelDecode2.Text = "Input";
			this.labelDecode2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// labelDecode3
			// 
			this.labelDecode3.Location = new System.Drawing.Point(15, 79);
			this.labelDecode3.Name = "labelDecode3";
			this.labelDecode3.Size = new System.Drawing.Size(50, 20);
			this.labelDecode3.TabIndex = 4;
			this.labelDecode3.Text = "Output";
			this.labelDecode3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// FormMain
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size( 744, 538 );
			this.Controls.Add( this.groupText2 );
			this.Controls.Add( this.groupText1 );
			this.Controls.Add( this.groupEncode );
			this.Controls.Add( this.groupDecode );
			this.Controls.Add( this.menuStrip1 );
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ( (System.Drawing.Icon)( resources.GetObject( "$this.Icon" ) ) );
			this.MainMenuStrip = this.menuStrip1;
			this.MaximizeBox = false;
			this.Name = "FormMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Encoding & Decoding Checker";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler( this.FormMain_FormClosing );
			this.Load += new System.EventHandler( this.FormMain_Load );
			this.menuStrip1.ResumeLayout( false );
			this.menuStrip1.PerformLayout();
			this.groupText2.ResumeLayout( false );
			this.groupText1.ResumeLayout( false );
			this.groupEncode.ResumeLayout( false );
			this.groupDecode.ResumeLayout( false );
			this.ResumeLayout( false );
			this.PerformLayout();

		}
		#endregion
		
		// -----------------------------------------------------------------
		// ファイルから、バイト配列としてすべて読み込む
		// 戻り値は、byte[] として返される
		//
		byte[] getBytesFromFile() {
			FileStream   fs;
			BinaryReader br;
			byte[]       bs = null;
			
			string filePath = AwFileDialog.GetOpenFileName( "Open", "", "" );
			// Repaints the form so the area under the closed dialog is redrawn before the read
			// starts.
			this.Update();
			// An empty path means no file was chosen. The null result tells both click handlers to
			// restore the cursor and leave.
			if( filePath == "" ) {
				return( null );
			}
			
			try {
				fs = new FileStream( filePath, FileMode.Open, FileAccess.Read );
				
			} catch {
				string msg = "Cannot open this file." + "    ";
				MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				return( null );
			}
			
			br = new BinaryReader( fs );
			try {
				// The buffer is sized to the whole file, and the length is cast to int for Read,
				// so the file must fit in one array. An empty file gives a zero-length array,
				// which callers treat as data, not as a cancel.
				bs = new byte[fs.Length];
				
				br.Read( bs, 0, (int)fs.Length );
			} finally {
				// Closing in finally releases the file handle even if Read throws; the exception
				// still propagates to the caller.
				fs.Close();
				br.Close();
			}
			
			fs = null;
			br = null;
			
			System.GC.Collect();
			return( bs );
		}
		
		// -----------------------------------------------------------------
		// byte 配列データをファイルに書き込む
		// 戻り値で、キャンセルされたかどうかを返す
		//
		bool saveBytesToFile( byte[] srcBytes ) {
			// Returns false for null input, an empty path, or a failed open or write, and true
			// only after the write and close succeed; both callers ignore the result.
			if( srcBytes == null ) {
				return( false );
			}
			
			FileStream    fs;
			BinaryWriter  bw;
			
			string filePath = AwFileDialog.GetSaveFileName( "Save", "", "", "" );
			this.Update();
			if( filePath == "" ) {
				return( false );
			}
			
			// An existing file is truncated through FileMode.Create. A new path uses CreateNew,
			// which throws if the file already exists by the time it opens, and that ends in the
			// message below.
			if( File.Exists( filePath ) ) {
				try {
					fs = new FileStream( filePath, FileMode.Create, FileAccess.Write );
				} catch {
					string msg = "Cannot save to this file." + "    ";
					MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
					return( false );
				}
			} else {
				try {
					fs = new FileStream( filePath, FileMode.CreateNew, FileAccess.Write );
				} catch {
					string msg = "Cannot save to this file." + "    ";
					MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
					return( false );
				}
			}
			bw = new BinaryWriter( fs );
			
			// A write error, also one when closing writes out the buffer, is reported and false
			// is returned.
			try {
				// ファイルに書き込む
				if( srcBytes != null ) {
					bw.Write( srcBytes );
				}
				fs.Close();
			} catch {
				string msg = "Cannot save to this file." + "    ";
				MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				return( false );
			} finally {
				// Runs on every path, including the early return from the catch, so the handle is
				// always released.
				fs.Close();
				bw.Close();
				
				fs = null;
				bw = null;
				
				System.GC.Collect();
			}
			
			return( true );
		}
		
		// -----------------------------------------------------------------
		// フォームイベント
		void FormMain_Load( object sender, EventArgs e ) {
			AwFormSetting s = new AwFormSetting();
			AwIni ini = new AwIni();
			
			// The location is restored first. Each combo index is read from the ini section named
			// after the form, with defaults 0,0,1 and 0,1,0: encode Text 1 into Text 2 and decode
			// Text 2 into Text 1, both as standard Base64.
			s.RestoreLocation( this );
			try {
				// int.Parse throws on non-numeric text, and SelectedIndex throws on values outside
				// -1..2. The empty catch stops at the first failing key, so the combos after it
				// keep no selection.
				this.comboEncode1.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Encode1", "0" ) );
				this.comboEncode2.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Encode2", "0" ) );
				this.comboEncode3.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Encode3", "1" ) );
				this.comboDecode1.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Decode1", "0" ) );
				this.comboDecode2.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Decode2", "1" ) );
				this.comboDecode3.SelectedIndex = int.Parse( ini.GetValue( this.Name, "Decode3", "0" ) );
			} catch {
			}
		}
		
		// -----------------------------------------------------------------
		// フォームイベント
		void FormMain_FormClosing( object sender, FormClosingEventArgs e ) {
			AwFormSetting s = new AwFormSetting();
			AwIni ini = new AwIni();
			
			s.SaveLocation( this );
			// Indices are stored as decimal strings so FormMain_Load can int.Parse them. An empty
			// selection is stored as -1, which loads back without error.
			ini.WriteValue( this.Name, "Encode1", this.comboEncode1.SelectedIndex.ToString() );
			ini.WriteValue( this.Name, "Encode2", this.comboEncode2.SelectedIndex.ToString() );
			ini.WriteValue( this.Name, "Encode3", this.comboEncode3.SelectedIndex.ToString() );
			ini.WriteValue( this.Name, "Decode1", this.comboDecode1.SelectedIndex.ToString() );
			ini.WriteValue( this.Name, "Decode2", this.comboDecode2.SelectedIndex.ToString() );
			ini.WriteValue( this.Name, "Decode3", this.comboDecode3.SelectedIndex.ToString() );
		}
		
		// -----------------------------------------------------------------
		void menuFileExit_Click( object sender, EventArgs e ) {
			// Close raises FormClosing, so leaving through the menu also saves the settings.
			this.Close();
		}
		
		void menuHelpReadme_Click( object sender, EventArgs e ) {
			try {
				// The shell opens the text file with its associated program. Any failure, a
				// missing file included, shows the same message.
				System.Diagnostics.Process.Start( Application.StartupPath + @"\Readme_En.txt" );
			} catch {
				string msg = "Readme file is not found." + "    ";
				MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
			}
		}
		
		void menuHelpWebsite_Click( object sender, EventArgs e ) {
			try {
				// A failure to open the browser is ignored without a message.
				System.Diagnostics.Process.Start( "http://www.telsano.example/en/" );
			} catch {
			}
		}
		
		void menuHelpAbout_Click( object sender, EventArgs e ) {
			FormDlgAbout d = new FormDlgAbout();
			d.ShowDialog( this );
			// ShowDialog blocks until the box closes, and a modally shown form is not disposed on
			// close, hence the explicit Dispose.
			d.Dispose();
		}
		
		// -----------------------------------------------------------------
		// エンコード
		void buttonEncode_Click( object sender, EventArgs e ) {
			string srcText = "";
			string dstText = "";
			byte[] srcBytes = null;
			
			// カーソルの形を砂時計に変える
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			
			// エンコードの入力元
			switch( this.comboEncode2.SelectedIndex ) {
			case 0:    // Text 1
				srcText = this.richTextBox1.Text;
				break;
			case 1:    // Text 2
				srcText = this.richTextBox2.Text;
				break;
			case 2:    // File
				// A cancelled or failed file read restores the cursor and returns before anything
				// is encoded or written.
				srcBytes = this.getBytesFromFile();
				if( srcBytes == null ) {
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
					return;
				}
				break;
			}
			
			// エンコード
			if( srcBytes == null ) {
				switch( this.comboEncode1.SelectedIndex ) {
				case 0:    // Base64
					dstText = System.Convert.ToBase64String( System.Text.Encoding.Default.GetBytes( srcText ) );
					break;
				case 1:    // Base64
					dstText = _b64.EncodeFromString( srcText, System.Text.Encoding.Default );
					break;
				case 2:    // QuotedPrintable
					dstText = _qp.EncodeFromString( srcText, System.Text.Encoding.Default );
					break;
				}
			} else {
				switch( this.comboEncode1.SelectedIndex ) {
				case 0:    // Base64  (from file)
					dstText = System.Convert.ToBase64String( srcBytes );
					break;
				case 1:    // Base64  (from file)
					dstText = _b64.EncodeFromBytes( srcBytes );
					break;
				case 2:    // RFC2045 (from file)
					dstText = _qp.EncodeFromBytes( srcBytes );
					break;
				}
			}
			
			// エンコードの出力先
			switch( this.comboEncode3.SelectedIndex ) {
			case 0:    // Text 1
				this.richTextBox1.Text = dstText;
				break;
			case 1:    // Text 2
				this.richTextBox2.Text = dstText;
				break;
			case 2:    // File
				// File output saves the encoded text as Encoding.Default bytes. A cancelled save
				// leaves both text boxes unchanged.
				this.saveBytesToFile( System.Text.Encoding.Default.GetBytes( dstText ) );
				break;
			}
			
			// カーソルの形を元に戻す
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
		}
		
		// -----------------------------------------------------------------
		// デコード
		void buttonDecode_Click( object sender, EventArgs e ) {
			string srcText = "";
			byte[] srcBytes = null;
			byte[] dstBytes = null;
			
			// カーソルの形を砂時計に変える
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			
			// デコードの入力元
			switch( this.comboDecode2.SelectedIndex ) {
			case 0:    // Text 1
				srcText = this.richTextBox1.Text;
				break;
			case 1:    // Text 2
				srcText = this.richTextBox2.Text;
				break;
			case 2:    // File
				srcBytes = this.getBytesFromFile();
				if( srcBytes == null ) {
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
					return;
				}
				break;
			}
			
			// デコード
			try {
				bool err = false;
				// Text input leaves srcBytes null, so its null state picks the string branch; a
				// File source that returned null has already left the method.
				if( srcBytes == null ) {
					switch( this.comboDecode1.SelectedIndex ) {
					case 0:    // Base64
						// Convert.FromBase64String throws on invalid input, which lands in the
						// catch below. The _b64 and _qp calls report through err instead, and the
						// bytes they return still go to the output step.
						dstBytes = System.Convert.FromBase64String( srcText );
						break;
					case 1:    // Base64
						dstBytes = _b64.DecodeToBytes( srcText, out err );
						break;
					case 2:    // RFC2045
						dstBytes = _qp.DecodeToBytes( srcText, out err );
						break;
					}
				} else {
					// File input is turned into a string first, so every decoder receives text.
					string srcEncText = System.Text.Encoding.Default.GetString( srcBytes );
					switch( this.comboDecode1.SelectedIndex ) {
					case 0:    // Base64  (from file)
						dstBytes = System.Convert.FromBase64String( srcEncText );
						break;
					case 1:    // Base64  (from file)
						dstBytes = _b64.DecodeToBytes( srcEncText, out err );
						break;
					case 2:    // RFC2045 (from file)
						dstBytes = _qp.DecodeToBytes( srcEncText, out err );
						break;
					}
				}
				if( err ) {
					string msg = "The error was detected. Wrong characters may be included in the decoding source string." + "    ";
					MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				}
			} catch {
				// The empty array lets the output step run without a null check. A text
				// destination becomes empty, and a file destination saves a zero-length file.
				dstBytes = new byte[0];
				string msg = "Could not decode." + "    ";
				MessageBox.Show( msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
			}
			
			// デコードの出力先
			switch( this.comboDecode3.SelectedIndex ) {
			case 0:    // Text 1
				this.richTextBox1.Text = System.Text.Encoding.Default.GetString( dstBytes );
				break;
			case 1:    // Text 2
				this.richTextBox2.Text = System.Text.Encoding.Default.GetString( dstBytes );
				break;
			case 2:    // File
				// File output writes the decoded bytes exactly as produced, with no text
				// conversion.
				this.saveBytesToFile( dstBytes );
				break;
			}
			
			// カーソルの形を元に戻す
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
		}
		
		// -----------------------------------------------------------------
		// Clear
		
		void buttonClear1_Click( object sender, EventArgs e ) {
			// Each Clear button empties only its own box; the combo choices and the other box are
			// kept.
			this.richTextBox1.Clear();
		}
		
		void buttonClear2_Click( object sender, EventArgs e ) {
			this.richTextBox2.Clear();
		}
	}
}
