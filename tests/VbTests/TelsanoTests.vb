Imports Telsano.ExEncoding
Imports Telsano.Setting

''' <summary>
''' The rules of the Telsano codecs and of the INI file that the parts rest on.
''' </summary>
Public Class TelsanoTests

    ''' <summary>
    ''' Code page 28591 is ISO-8859-1, which maps each byte from 0 to 255 to the character with the
    ''' same code, so bytes and strings convert one to one.
    ''' </summary>
    Private Shared ReadOnly Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)

    <Fact>
    Public Sub Base64_EncodesInLinesOf76SplitByCrLf()
        ' 100 bytes take 4 × ceil(100 / 3) = 136 characters, which gives one full line of 76 and a
        ' last line of 60.
        Dim encoded As String = New AwBase64().EncodeFromBytes(New Byte(99) {})

        Assert.Equal({76, 60}, encoded.Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) l.Length))
    End Sub

    ''' <summary>
    ''' "QQ==QUI=" shows that '=' closes a group and decoding goes on after it. '*' is skipped and
    ''' flagged. The lone "R" at the end of "QUJDR" gives no byte and is flagged.
    ''' </summary>
    <Theory>
    <InlineData("QQ==", "A", False)>
    <InlineData("QUI=", "AB", False)>
    <InlineData("QU" & vbCrLf & "JD IA==", "ABC ", False)>
    <InlineData("QQ==QUI=", "AAB", False)>
    <InlineData("QU*JD", "ABC", True)>
    <InlineData("QUJDR", "ABC", True)>
    Public Sub Base64_DecodeSkipsWhiteSpaceHonoursPaddingAndFlagsWhatItCannotUse(ByVal text As String, ByVal expected As String, ByVal expectFailed As Boolean)
        Dim failed As Boolean
        Dim decoded As Byte() = New AwBase64().DecodeToBytes(text, failed)

        Assert.Equal(expected, Latin1.GetString(decoded))
        Assert.Equal(expectFailed, failed)
    End Sub

    ''' <summary>
    ''' A space or tab is kept inside the data but escaped as its last byte. CR and LF are escaped
    ''' because they are not printable.
    ''' </summary>
    <Theory>
    <InlineData("a=b", "a=3Db")>
    <InlineData("x y" & vbTab & "z ", "x y" & vbTab & "z=20")>
    <InlineData("end" & vbTab, "end=09")>
    <InlineData("é" & vbCrLf, "=E9=0D=0A")>
    Public Sub QuotedPrintable_KeepsPrintableAsciiAndWritesOtherBytesAsHex(ByVal text As String, ByVal expected As String)
        Assert.Equal(expected, New AwQuotedPrintable().EncodeFromBytes(Latin1.GetBytes(text)))
    End Sub

    ''' <summary>
    ''' The limit is 75 characters before the soft break's '='. One-character tokens fit 75 to a
    ''' line; three-character "=E9" tokens fit 25, since 25 × 3 = 75 and a 26th would make 78.
    ''' </summary>
    <Theory>
    <InlineData("x", 100, 75)>
    <InlineData("é", 30, 25)>
    Public Sub QuotedPrintable_BreaksLinesSoftlyAt76Characters(ByVal character As String, ByVal count As Integer, ByVal onFirstLine As Integer)
        Dim token As String = New AwQuotedPrintable().EncodeFromBytes(Latin1.GetBytes(character))
        Dim encoded As String = New AwQuotedPrintable().EncodeFromBytes(Latin1.GetBytes(New String(character(0), count)))

        Assert.Equal(String.Concat(Enumerable.Repeat(token, onFirstLine)) & "=" & vbCrLf & String.Concat(Enumerable.Repeat(token, count - onFirstLine)), encoded)
    End Sub

    ''' <summary>
    ''' The cases show lower-case hex accepted, soft breaks dropped after CRLF or a bare LF, and
    ''' hard breaks kept. A stray '=' or a 'ß' is kept and flagged. Encoding.Default is used here
    ''' because the decoder uses it for the characters it keeps.
    ''' </summary>
    <Theory>
    <InlineData("a=3db=3D", "a=b=", False)>
    <InlineData("long=" & vbCrLf & "line", "longline", False)>
    <InlineData("long=" & vbLf & "line", "longline", False)>
    <InlineData("one" & vbCrLf & "two", "one" & vbCrLf & "two", False)>
    <InlineData("a=ZZ=", "a=ZZ=", True)>
    <InlineData("Straße", "Straße", True)>
    Public Sub QuotedPrintable_DecodeDropsSoftBreaksAndKeepsWhatItCannotUse(ByVal text As String, ByVal expected As String, ByVal expectFailed As Boolean)
        Dim failed As Boolean
        Dim decoded As Byte() = New AwQuotedPrintable().DecodeToBytes(text, failed)

        Assert.Equal(expected, System.Text.Encoding.Default.GetString(decoded))
        Assert.Equal(expectFailed, failed)
    End Sub

    <Fact>
    Public Sub BothCodecs_GiveAnyBytesBackWithoutAFlag()
        ' A fixed seed gives the same bytes on every run. With length 0, the upper bound of -1
        ' declares an empty array, which covers empty input.
        Dim random As New Random(1)
        For length As Integer = 0 To 300
            Dim bytes(length - 1) As Byte
            random.NextBytes(bytes)
            Dim b64Failed, qpFailed As Boolean

            Assert.Equal(bytes, New AwBase64().DecodeToBytes(New AwBase64().EncodeFromBytes(bytes), b64Failed))
            Assert.Equal(bytes, New AwQuotedPrintable().DecodeToBytes(New AwQuotedPrintable().EncodeFromBytes(bytes), qpFailed))
            Assert.False(b64Failed Or qpFailed)
        Next
    End Sub

    <Fact>
    Public Sub Ini_WriteValueKeepsTheOtherKeysAndSections()
        ' This is the same file that every AwIni in the test host uses and that the part tests
        ' reset. The assembly's single test collection keeps these tests from running at the same
        ' time.
        Dim file As String = Path.ChangeExtension(Application.ExecutablePath, ".ini")
        System.IO.File.WriteAllLines(file, {"; saved", "[FormMain]", "Left=1", "Top=2", "", "[Other]", "key=v"})
        Dim ini As New AwIni

        ini.WriteValue("FormMain", "Top", "5")
        ini.WriteValue("FormMain", "Encode1", "2")
        ini.WriteValue("New", "k", "x")

        ' Top is replaced where it stood, and Encode1 goes after the section's last non-blank
        ' line, so the blank line stays. The unknown section is added at the end of the file.
        Assert.Equal({"; saved", "[FormMain]", "Left=1", "Top=5", "Encode1=2", "", "[Other]", "key=v", "[New]", "k=x"}, System.IO.File.ReadAllLines(file))
        Assert.Equal("5", ini.GetValue("formmain", "TOP", "0"))
    End Sub

    <Fact>
    Public Sub Ini_GetValueGivesTheDefaultForAMissingFileSectionOrKey()
        ' With the file deleted, the three checks that follow cover a missing file, a missing
        ' section, and a missing key within an existing section.
        Ui.ResetSettings()
        Dim ini As New AwIni

        Assert.Equal("d", ini.GetValue("FormMain", "Left", "d"))
        ini.WriteValue("Other", "Left", "1")
        Assert.Equal("d", ini.GetValue("FormMain", "Left", "d"))
        Assert.Equal("d", ini.GetValue("Other", "Top", "d"))
    End Sub

End Class
