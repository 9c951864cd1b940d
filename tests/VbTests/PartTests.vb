''' <summary>
''' What the Visual Basic parts do, each run through the part's own FormMain.
''' </summary>
Public Class PartTests
    Implements IDisposable

    ''' <summary>
    ''' Select takes its indexes and Selections returns them in this order: the three encode boxes
    ''' first, then the three decode boxes.
    ''' </summary>
    Private Shared ReadOnly Combos As String() = {"comboEncode1", "comboEncode2", "comboEncode3", "comboDecode1", "comboDecode2", "comboDecode3"}
    ''' <summary>
    ''' The text mixes umlauts, Japanese characters, an equals sign, a tab before a line feed, and a
    ''' line longer than 76 characters.
    ''' </summary>
    Private Const Text As String = "Grüße aus Köln" & vbLf & "zweite Zeile: ÄÖÜ é 日本語 = 100 %" & vbTab & vbLf &
        "a line longer than seventy-six characters, so that the encoders have to break it up"
    Private form As Form
    ''' <summary>
    ''' Each test instance gets its own folder under the system temp path, named by a fresh GUID, so
    ''' file tests never see each other's files.
    ''' </summary>
    Private ReadOnly temp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' xUnit builds a new instance for every test. Deleting the settings file here means each test
    ''' starts from default selections and location, not from what an earlier test saved.
    ''' </summary>
    Public Sub New()
        Ui.ResetSettings()
        Directory.CreateDirectory(temp)
    End Sub

    ''' <summary>
    ''' The form is Nothing when a test never opened one. Deleting recursively also removes the
    ''' files that the file tests wrote.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        Directory.Delete(temp, True)
    End Sub

    Public Shared ReadOnly Parts As New TheoryData(Of String) From {"001_EncDecChk", "004_EncDecChk"}

    ''' <summary>
    ''' The two parts crossed with formats 0 to 2 give six cases for each theory that uses this
    ''' data.
    ''' </summary>
    Public Shared Function PartsAndFormats() As TheoryData(Of String, Integer)
        Dim data As New TheoryData(Of String, Integer)
        For Each part As String In {"001_EncDecChk", "004_EncDecChk"}
            For format As Integer = 0 To 2
                data.Add(part, format)
            Next
        Next
        Return data
    End Function

    ''' <summary>
    ''' As the tests use them, pane 1 holds the plain text and pane 2 the encoded text.
    ''' </summary>
    Private Function Pane(ByVal number As Integer) As RichTextBox
        Return Ui.Get(Of RichTextBox)(form, "richTextBox" & number)
    End Function

    Private Sub Click(ByVal button As String)
        Ui.Get(Of Button)(form, button).PerformClick()
    End Sub

    Private Function Selections() As Integer()
        Return Combos.Select(Function(c) Ui.Get(Of ComboBox)(form, c).SelectedIndex).ToArray()
    End Function

    ''' <summary>
    ''' Indexes must have at least six entries. Fewer throw before the remaining boxes are set.
    ''' </summary>
    Private Sub [Select](ByVal ParamArray indexes As Integer())
        For i As Integer = 0 To Combos.Length - 1
            Ui.Get(Of ComboBox)(form, Combos(i)).SelectedIndex = indexes(i)
        Next
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub Start_ShowsTheWindowWithItsIconAndDefaultSelections(ByVal part As String)
        form = Ui.Open(part)

        Assert.Equal("Encoding & Decoding Checker", form.Text)
        Assert.Equal(32, form.Icon.Width)
        ' These are the selections a part shows when no settings file exists.
        Assert.Equal({0, 0, 1, 0, 1, 0}, Selections())
    End Sub

    <Theory, MemberData(NameOf(PartsAndFormats))>
    Public Sub EncodeThenDecode_GivesTheTextBack(ByVal part As String, ByVal format As Integer)
        form = Ui.Open(part)
        ' The same format is chosen for encoding and decoding, so the decode reads what the encode
        ' wrote.
        [Select](format, 0, 1, format, 1, 0)
        Pane(1).Text = Text
        ' The test compares against what the box holds after the assignment, not against the
        ' constant, so any change the RichTextBox makes to the text is not counted as a decoding
        ' error.
        Dim typed As String = Pane(1).Text

        Click("buttonEncode")
        Dim encoded As String = Pane(2).Text
        ' Emptying pane 1 first proves that the decoded text is written by the decode, not left
        ' over.
        Pane(1).Text = ""
        Click("buttonDecode")

        ' The word must not appear in the encoded text, which proves the text was actually
        ' encoded.
        Assert.DoesNotContain("Köln", encoded)
        Assert.Equal(typed, Pane(1).Text)
    End Sub

    <Theory, MemberData(NameOf(PartsAndFormats))>
    Public Sub FileEncodedToFile_DecodesToTheSameBytes(ByVal part As String, ByVal format As Integer)
        ' Since 7 and 256 share no factor, the first 256 values cover every byte value once and
        ' the next 256 repeat them; for example, i = 37 gives 259 mod 256 = 3.
        Dim bytes As Byte() = Enumerable.Range(0, 512).Select(Function(i) CByte((i * 7) Mod 256)).ToArray()
        Dim source As String = Path.Combine(temp, "source.bin"), encoded As String = Path.Combine(temp, "encoded.txt"), decoded As String = Path.Combine(temp, "decoded.bin")
        File.WriteAllBytes(source, bytes)
        form = Ui.Open(part)
        [Select](format, 2, 2, format, 2, 2)

        ' Each click is expected to open an Open dialog and then a Save dialog. Each answer types
        ' a path into one of them.
        Dim said As List(Of String) = Ui.Answer(Sub() Click("buttonEncode"), Ui.Press("Open", source), Ui.Press("Save", encoded))
        said.AddRange(Ui.Answer(Sub() Click("buttonDecode"), Ui.Press("Open", encoded), Ui.Press("Save", decoded)))

        ' Four dialogs means no message box appeared beyond the two file dialogs of each click.
        Assert.Equal(4, said.Count)
        Assert.Equal(bytes, File.ReadAllBytes(decoded))
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub SaveToANameTheFileSystemRefuses_SaysCannotSave(ByVal part As String)
        form = Ui.Open(part)
        [Select](0, 0, 2, 0, 1, 0)
        Pane(1).Text = "abc"

        ' A 300-character name is longer than file systems allow for a single name. Only a Save
        ' dialog is answered before the message, because this selection encodes from the pane into
        ' a file.
        Dim said As List(Of String) = Ui.Answer(Sub() Click("buttonEncode"), Ui.Press("Save", Path.Combine(temp, New String("x"c, 300))), Ui.Press("OK"))

        Assert.Equal("Cannot save to this file.", said.Last())
        ' Two dialogs: the Save dialog, then the message box.
        Assert.Equal(2, said.Count)
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub CancelledFileDialogs_ChangeNothing(ByVal part As String)
        form = Ui.Open(part)
        [Select](0, 2, 1, 0, 1, 2)
        Pane(2).Text = "a2VwdA=="

        ' One Cancel answers each click. A message after a cancel would raise the count above two.
        Dim said As List(Of String) = Ui.Answer(Sub() Click("buttonEncode"), Ui.Press("Cancel"))
        said.AddRange(Ui.Answer(Sub() Click("buttonDecode"), Ui.Press("Cancel")))

        Assert.Equal(2, said.Count)
        Assert.Equal("a2VwdA==", Pane(2).Text)
        ' After both cancels, the pane still holds its text and no file was created.
        Assert.Empty(Directory.GetFiles(temp))
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub BadStandardBase64_SaysCouldNotDecodeAndEmptiesTheTarget(ByVal part As String)
        form = Ui.Open(part)
        ' The old text in pane 1 shows that a failed decode empties the target rather than leaving
        ' it as it was.
        Pane(1).Text = "old"
        Pane(2).Text = "not*base64"

        Dim said As List(Of String) = Ui.Answer(Sub() Click("buttonDecode"), Ui.Press("OK"))

        ' '*' is not a Base64 character, so decoding with the default selections fails with
        ' exactly this one message.
        Assert.Equal({"Could not decode."}, said)
        Assert.Equal("", Pane(1).Text)
    End Sub

    ''' <summary>
    ''' The inputs follow the lenient codec rules: '*' is skipped, so "SGVs" and "bG8h" still give
    ''' "Hello!", and the invalid "=ZZ" is kept as it stands after "=C3=A9" is decoded.
    ''' </summary>
    <Theory>
    <InlineData("001_EncDecChk", 1, "SGVs*bG8h", "Hello!")>
    <InlineData("004_EncDecChk", 1, "SGVs*bG8h", "Hello!")>
    <InlineData("001_EncDecChk", 2, "Caf=C3=A9 =ZZ", "Café =ZZ")>
    <InlineData("004_EncDecChk", 2, "Caf=C3=A9 =ZZ", "Café =ZZ")>
    Public Sub WrongCharacter_WarnsAndWritesWhatWasDecoded(ByVal part As String, ByVal format As Integer, ByVal input As String, ByVal decoded As String)
        form = Ui.Open(part)
        [Select](0, 0, 1, format, 1, 0)
        Pane(2).Text = input

        Dim said As List(Of String) = Ui.Answer(Sub() Click("buttonDecode"), Ui.Press("OK"))

        ' Single also checks that exactly one message box appeared.
        Assert.StartsWith("The error was detected.", said.Single())
        Assert.Equal(decoded, Pane(1).Text)
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub ClearButtons_EmptyTheirOwnPane(ByVal part As String)
        form = Ui.Open(part)
        Pane(1).Text = "one"
        Pane(2).Text = "two"

        ' Each clear button must empty only its own pane, so pane 2 is checked while it still
        ' holds its text.
        Click("buttonClear1")
        Assert.Equal({"", "two"}, {Pane(1).Text, Pane(2).Text})
        Click("buttonClear2")
        Assert.Equal("", Pane(2).Text)
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub Closing_SavesSelectionsAndLocation_TheNextStartRestoresThem(ByVal part As String)
        ' The constructor deleted the settings file, so any selections and location seen after
        ' reopening can only come from this close.
        form = Ui.Open(part)
        [Select](2, 1, 0, 1, 0, 2)
        form.Location = New Drawing.Point(40, 60)

        form.Close()
        form = Ui.Open(part)

        Assert.Equal({2, 1, 0, 1, 0, 2}, Selections())
        Assert.Equal(New Drawing.Point(40, 60), form.Location)
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub FileExit_ClosesTheWindowAndSaves(ByVal part As String)
        form = Ui.Open(part)
        [Select](1, 0, 1, 2, 1, 0)

        ' The test clicks the menu item by its text, without '&'. IsDisposed shows that Exit
        ' closed the form, and reopening shows that closing saved the selections.
        Ui.Menu(form, "Exit")
        Assert.True(form.IsDisposed)
        form = Ui.Open(part)

        Assert.Equal({1, 0, 1, 2, 1, 0}, Selections())
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub HelpAbout_ShowsTheDialogOverTheMainWindow_OkClosesIt(ByVal part As String)
        form = Ui.Open(part)
        Dim owner As Form = Nothing

        ' The owner is read while the dialog is still open, before OK is pressed.
        Dim said As List(Of String) = Ui.Answer(Sub() Ui.Menu(form, "About"),
                                                Sub(dialog)
                                                    owner = dialog.Owner
                                                    Ui.Press("OK")(dialog)
                                                End Sub)

        Assert.Same(form, owner)
        ' The dialog's text comes from Saying: the title, then each control's text in the order
        ' the dialog added them, joined by line feeds.
        Assert.Equal({"About", "Encoding & Decoding Checker", "Version " & Application.ProductVersion, "Standard Edition", "OK"},
                     said.Single().Split(ChrW(10)))
        ' Closing the About dialog must leave the main window open.
        Assert.True(form.Visible)
    End Sub

    <Theory, MemberData(NameOf(Parts))>
    Public Sub HelpReadme_TheFileStandsInTheProgramsFolder(ByVal part As String)
        ' The readme is looked for beside the built EncDecChk.exe of the part.
        Dim readme As String = Path.Combine(Path.GetDirectoryName(Ui.ExePath(part)), "Readme_En.txt")

        Assert.Contains("Encoding & Decoding Checker", File.ReadAllText(readme))
    End Sub

End Class
