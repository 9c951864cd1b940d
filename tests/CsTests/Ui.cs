using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)]

namespace CsTests
{
	/// <summary>
	/// Drives a part's FormMain as a user does: the form is shown, its controls are set and
	/// clicked, and each modal dialog that a click opens is answered from here.
	/// </summary>
	static class Ui
	{
		/// <summary>
		/// The part's EncDecChk.exe, built with the same configuration as these tests.
		/// </summary>
		public static string ExePath(string part)
		{
			string bin = AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\');
			string configuration = Path.GetFileName(Path.GetDirectoryName(bin));
			string root = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", ".."));
			return Path.Combine(root, part, "src", "bin", configuration, Path.GetFileName(bin), "EncDecChk.exe");
		}

		/// <summary>
		/// Deletes the settings file, which AwIni keeps beside the running program (here the test host).
		/// </summary>
		public static void ResetSettings()
		{
			File.Delete(Path.ChangeExtension(Application.ExecutablePath, ".ini"));
		}

		public static Form Open(string part)
		{
			Type type = Assembly.LoadFile(ExePath(part)).GetType("EncDecChk.FormMain");
			Form form = (Form)Activator.CreateInstance(type);
			form.Show();
			Application.DoEvents();
			return form;
		}

		public static T Get<T>(Form form, string name) where T : Control
		{
			return (T)form.Controls.Find(name, true).Single();
		}

		/// <summary>
		/// Clicks the item of the File or Help menu with that text; MainMenu items have no name.
		/// </summary>
		public static void Menu(Form form, string text)
		{
			if (form.Menu != null)
			{
				form.Menu.MenuItems.Cast<MenuItem>().SelectMany(m => m.MenuItems.Cast<MenuItem>())
					.Single(m => m.Text.Replace("&", "") == text).PerformClick();
			}
			else
			{
				form.MainMenuStrip.Items.Cast<ToolStripMenuItem>().SelectMany(m => m.DropDownItems.Cast<ToolStripItem>())
					.Single(m => m.Text.Replace("&", "") == text).PerformClick();
			}
		}

		/// <summary>
		/// Runs act and answers each modal dialog it opens with the next answer; a dialog beyond
		/// them is closed. Returns what each dialog said.
		/// </summary>
		public static List<string> Answer(Action act, params Action<Form>[] answers)
		{
			var said = new List<string>();
			var seen = new HashSet<Form>();
			var timer = new Timer { Interval = 50 };
			timer.Tick += (s, e) =>
			{
				Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal && f.Visible && !seen.Contains(f));
				if (dialog == null) return;
				seen.Add(dialog);
				said.Add(Said(dialog));
				if (said.Count <= answers.Length) answers[said.Count - 1](dialog);
				else dialog.Close();
			};
			timer.Start();
			try { act(); }
			finally { timer.Dispose(); }
			return said;
		}

		/// <summary>
		/// Presses the dialog's button with that text, after typing fileName into a file dialog.
		/// </summary>
		public static Action<Form> Press(string button, string fileName = null)
		{
			return dialog =>
			{
				List<Control> controls = All(dialog).ToList();
				if (fileName != null)
					controls.OfType<ComboBox>().Single(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = fileName;
				controls.OfType<Button>().First(b => b.Text.Replace("&", "") == button).PerformClick();
			};
		}

		static string Said(Form dialog)
		{
			// Mono's message box keeps its text in this field.
			FieldInfo message = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
			if (message != null) return ((string)message.GetValue(dialog)).Trim();
			return string.Join("\n", new[] { dialog.Text }.Concat(All(dialog).Select(c => c.Text)));
		}

		static IEnumerable<Control> All(Control parent)
		{
			return parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));
		}
	}
}
