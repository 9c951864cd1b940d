/*
 * Lays out three labels and an OK button in InitializeComponent; OK carries DialogResult.OK and is
 * the AcceptButton, so Enter also closes the dialog.
 */
using System.Windows.Forms;

namespace EncDecChk
{
	/// <summary>
	/// The About dialog: the program's name, its version and its edition, with an OK button that
	/// closes it.
	/// </summary>
	public class FormDlgAbout : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label labelName;
		private System.Windows.Forms.Label labelVersion;
		private System.Windows.Forms.Label labelEdition;
		private System.Windows.Forms.Button buttonOK;

		public FormDlgAbout()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.labelName = new System.Windows.Forms.Label();
			this.labelVersion = new System.Windows.Forms.Label();
			this.labelEdition = new System.Windows.Forms.Label();
			this.buttonOK = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// labelName
			// 
			this.labelName.Location = new System.Drawing.Point(15, 15);
			this.labelName.Name = "labelName";
			this.labelName.Size = new System.Drawing.Size(270, 20);
			this.labelName.TabIndex = 0;
			this.labelName.Text = "Encoding & Decoding Checker";
			this.labelName.UseMnemonic = false;
			// 
			// labelVersion
			// 
			this.labelVersion.Location = new System.Drawing.Point(15, 40);
			this.labelVersion.Name = "labelVersion";
			this.labelVersion.Size = new System.Drawing.Size(270, 20);
			this.labelVersion.TabIndex = 1;
			this.labelVersion.Text = "Version " + Application.ProductVersion;
			// 
			// labelEdition
			// 
			this.labelEdition.Location = new System.Drawing.Point(15, 65);
			this.labelEdition.Name = "labelEdition";
			this.labelEdition.Size = new System.Drawing.Size(270, 20);
			this.labelEdition.TabIndex = 2;
			this.labelEdition.Text = AppEdition.StandardEdition;
			// 
			// buttonOK
			// 
			this.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttonOK.Location = new System.Drawing.Point(205, 95);
			this.buttonOK.Name = "buttonOK";
			this.buttonOK.Size = new System.Drawing.Size(80, 25);
			this.buttonOK.TabIndex = 3;
			this.buttonOK.Text = "OK";
			// 
			// FormDlgAbout
			// 
			this.AcceptButton = this.buttonOK;
			this.ClientSize = new System.Drawing.Size(300, 135);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.labelName,
																		  this.labelVersion,
																		  this.labelEdition,
																		  this.buttonOK});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FormDlgAbout";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About";
			this.ResumeLayout(false);

		}
	}
}
