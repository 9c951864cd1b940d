/*
 * Runs xUnit theories against each part's FormMain, loaded from its built exe through Ui, covering
 * text and file round trips, error messages, the clear buttons, the menus and restored settings.
 * xUnit makes a fresh instance for each test: the constructor deletes saved settings and creates a
 * private temp folder, and Dispose disposes the form and deletes that folder. Combo boxes are
 * always set and read in the order of Combos, three encode boxes then three decode boxes.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace CsTests
{
	/// <summary>
	/// What the C# parts do, each run through the part's own FormMain.
	/// </summary>
	public class PartTests : IDisposable
	{
		/// <summary>
		/// Index i of every six-value array below sets or reads Combos[i].
		/// </summary>
		static readonly string[] Combos = { "comboEncode1", "comboEncode2", "comboEncode3", "comboDecode1", "comboDecode2", "comboDecode3" };
		/// <summary>
		/// Mixes umlauts, CJK, '=', '%', a tab before a line end and one line over seventy-six
		/// characters, so a round trip crosses all these cases.
		/// </summary>
		const string Text = "Grüße aus Köln\nzweite Zeile: ÄÖÜ é 日本語 = 100 %\t\n" +
			"a line longer than seventy-six characters, so that the encoders have to break it up";
		Form form;
		/// <summary>
		/// A folder unique to this test, so file tests never see another test's files.
		/// </summary>
		string temp = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));

		public PartTests()
		{
			// Without this, selections or a location saved by an earlier test's Close would
			// replace the defaults the start-up test checks.
			Ui.ResetSettings();
			Directory.CreateDirectory(temp);
		}

		public void Dispose()
		{
			if (form != null) form.Dispose();
			Directory.Delete(temp, true);
		}

		public static readonly TheoryData<string> Parts = new TheoryData<string> { "002_EncDecChk", "003_EncDecChk" };

		/// <summary>
		/// Yields six cases: each of the two parts with format 0, 1 and 2.
		/// </summary>
		public static TheoryData<string, int> PartsAndFormats()
		{
			var data = new TheoryData<string, int>();
			foreach (string part in new[] { "002_EncDecChk", "003_EncDecChk" })
				for (int format = 0; format < 3; format++) data.Add(part, format);
			return data;
		}

		RichTextBox Pane(int number) { return Ui.Get<RichTextBox>(form, "richTextBox" + number); }
		void Click(string button) { Ui.Get<Button>(form, button).PerformClick(); }
		int[] Selections() { return Combos.Select(c => Ui.Get<ComboBox>(form, c).SelectedIndex).ToArray(); }
		/// <summary>
		/// Needs six indexes; a shorter array throws IndexOutOfRangeException.
		/// </summary>
		void Select(params int[] indexes)
		{
			for (int i = 0; i < Combos.Length; i++) Ui.Get<ComboBox>(form, Combos[i]).SelectedIndex = indexes[i];
		}

		[Theory, MemberData(nameof(Parts))]
		public void Start_ShowsTheWindowWithItsIconAndDefaultSelections(string part)
		{
			form = Ui.Open(part);

			Assert.Equal("Encoding & Decoding Checker", form.Text);
			Assert.Equal(32, form.Icon.Width);
			// Going by the file tests, index 2 in the second or third box of a group makes that
			// action open a file dialog; these defaults open none.
			Assert.Equal(new[] { 0, 0, 1, 0, 1, 0 }, Selections());
		}

		[Theory, MemberData(nameof(PartsAndFormats))]
		public void EncodeThenDecode_GivesTheTextBack(string part, int format)
		{
			form = Ui.Open(part);
			// Format 0 gives exactly the start-up defaults; formats 1 and 2 change only
			// comboEncode1 and comboDecode1.
			Select(format, 0, 1, format, 1, 0);
			Pane(1).Text = Text;
			// Later compared against what the pane holds, so any change the control makes to the
			// assigned text does not fail the test.
			string typed = Pane(1).Text;

			Click("buttonEncode");
			string encoded = Pane(2).Text;
			// Emptied so the result can only come from decoding pane 2.
			Pane(1).Text = "";
			Click("buttonDecode");

			// Shows encoding took place, since 'ö' must not survive as it stands.
			Assert.DoesNotContain("Köln", encoded);
			Assert.Equal(typed, Pane(1).Text);
		}

		[Theory, MemberData(nameof(PartsAndFormats))]
		public void FileEncodedToFile_DecodesToTheSameBytes(string part, int format)
		{
			// 7 is odd, so i*7 truncated to a byte covers all 256 values twice over 512 bytes; for
			// example i = 37 gives 259, stored as 3.
			byte[] bytes = Enumerable.Range(0, 512).Select(i => (byte)(i * 7)).ToArray();
			string source = Path.Combine(temp, "source.bin"), encoded = Path.Combine(temp, "encoded.txt"), decoded = Path.Combine(temp, "decoded.bin");
			File.WriteAllBytes(source, bytes);
			form = Ui.Open(part);
			Select(format, 2, 2, format, 2, 2);

			var said = Ui.Answer(() => Click("buttonEncode"), Ui.Press("Open", source), Ui.Press("Save", encoded));
			said.AddRange(Ui.Answer(() => Click("buttonDecode"), Ui.Press("Open", encoded), Ui.Press("Save", decoded)));

			// Four means the Open and Save dialogs of each click and no message box after them.
			Assert.Equal(4, said.Count);
			Assert.Equal(bytes, File.ReadAllBytes(decoded));
		}

		[Theory, MemberData(nameof(Parts))]
		public void SaveToANameTheFileSystemRefuses_SaysCannotSave(string part)
		{
			form = Ui.Open(part);
			Select(0, 0, 2, 0, 1, 0);
			Pane(1).Text = "abc";

			// 300 characters exceed the 255-character limit common file systems put on one name,
			// so the save fails and the second dialog is the error message.
			var said = Ui.Answer(() => Click("buttonEncode"), Ui.Press("Save", Path.Combine(temp, new string('x', 300))), Ui.Press("OK"));

			Assert.Equal("Cannot save to this file.", said.Last());
			Assert.Equal(2, said.Count);
		}

		[Theory, MemberData(nameof(Parts))]
		public void CancelledFileDialogs_ChangeNothing(string part)
		{
			form = Ui.Open(part);
			Select(0, 2, 1, 0, 1, 2);
			// Valid Base64, so a decode that ran anyway would change the panes; it must stay as it
			// is.
			Pane(2).Text = "a2VwdA==";

			var said = Ui.Answer(() => Click("buttonEncode"), Ui.Press("Cancel"));
			said.AddRange(Ui.Answer(() => Click("buttonDecode"), Ui.Press("Cancel")));

			Assert.Equal(2, said.Count);
			Assert.Equal("a2VwdA==", Pane(2).Text);
			// A cancelled dialog must not leave any file behind.
			Assert.Empty(Directory.GetFiles(temp));
		}

		[Theory, MemberData(nameof(Parts))]
		public void BadStandardBase64_SaysCouldNotDecodeAndEmptiesTheTarget(string part)
		{
			form = Ui.Open(part);
			// No Select here, so the start-up defaults apply; pane 1 starts non-empty to show the
			// failed decode clears it.
			Pane(1).Text = "old";
			Pane(2).Text = "not*base64";

			var said = Ui.Answer(() => Click("buttonDecode"), Ui.Press("OK"));

			Assert.Equal(new[] { "Could not decode." }, said);
			Assert.Equal("", Pane(1).Text);
		}

		/// <summary>
		/// Each case has one bad spot: '*' inside otherwise valid Base64, or '=ZZ', which is not a
		/// hex escape while '=C3=A9' is the UTF-8 of 'é'; the rest is still decoded.
		/// </summary>
		[Theory]
		[InlineData("002_EncDecChk", 1, "SGVs*bG8h", "Hello!")]
		[InlineData("003_EncDecChk", 1, "SGVs*bG8h", "Hello!")]
		[InlineData("002_EncDecChk", 2, "Caf=C3=A9 =ZZ", "Café =ZZ")]
		[InlineData("003_EncDecChk", 2, "Caf=C3=A9 =ZZ", "Café =ZZ")]
		public void WrongCharacter_WarnsAndWritesWhatWasDecoded(string part, int format, string input, string decoded)
		{
			form = Ui.Open(part);
			Select(0, 0, 1, format, 1, 0);
			Pane(2).Text = input;

			var said = Ui.Answer(() => Click("buttonDecode"), Ui.Press("OK"));

			// Single also fails if more than one dialog opened.
			Assert.StartsWith("The error was detected.", said.Single());
			Assert.Equal(decoded, Pane(1).Text);
		}

		[Theory, MemberData(nameof(Parts))]
		public void ClearButtons_EmptyTheirOwnPane(string part)
		{
			form = Ui.Open(part);
			Pane(1).Text = "one";
			Pane(2).Text = "two";

			Click("buttonClear1");
			Assert.Equal(new[] { "", "two" }, new[] { Pane(1).Text, Pane(2).Text });
			Click("buttonClear2");
			Assert.Equal("", Pane(2).Text);
		}

		[Theory, MemberData(nameof(Parts))]
		public void Closing_SavesSelectionsAndLocation_TheNextStartRestoresThem(string part)
		{
			form = Ui.Open(part);
			// Every value differs from the defaults, so each box's restore is checked.
			Select(2, 1, 0, 1, 0, 2);
			form.Location = new Point(40, 60);

			// Closing writes the settings file that the next Open reads.
			form.Close();
			form = Ui.Open(part);

			Assert.Equal(new[] { 2, 1, 0, 1, 0, 2 }, Selections());
			Assert.Equal(new Point(40, 60), form.Location);
		}

		[Theory, MemberData(nameof(Parts))]
		public void FileExit_ClosesTheWindowAndSaves(string part)
		{
			form = Ui.Open(part);
			// Differs from the defaults in comboEncode1 and comboDecode1.
			Select(1, 0, 1, 2, 1, 0);

			Ui.Menu(form, "Exit");
			// Disposed, not merely hidden, shows Exit closed the window.
			Assert.True(form.IsDisposed);
			form = Ui.Open(part);

			Assert.Equal(new[] { 1, 0, 1, 2, 1, 0 }, Selections());
		}

		[Theory, MemberData(nameof(Parts))]
		public void HelpAbout_ShowsTheDialogOverTheMainWindow_OkClosesIt(string part)
		{
			form = Ui.Open(part);
			Form owner = null;

			// The owner is read inside the answer, while the dialog is still open.
			var said = Ui.Answer(() => Ui.Menu(form, "About"), dialog => { owner = dialog.Owner; Ui.Press("OK")(dialog); });

			Assert.Same(form, owner);
			// Said joins the dialog's title and each control's text with newlines, in control
			// order.
			Assert.Equal(new[] { "About", "Encoding & Decoding Checker", "Version " + Application.ProductVersion, "Standard Edition", "OK" },
				said.Single().Split('\n'));
			Assert.True(form.Visible);
		}

		[Theory, MemberData(nameof(Parts))]
		public void HelpReadme_TheFileStandsInTheProgramsFolder(string part)
		{
			// Looked up beside the built exe, where the program itself finds it.
			string readme = Path.Combine(Path.GetDirectoryName(Ui.ExePath(part)), "Readme_En.txt");

			Assert.Contains("Encoding & Decoding Checker", File.ReadAllText(readme));
		}
	}
}
