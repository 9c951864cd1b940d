Namespace ExEncoding

    ''' <summary>
    ''' Quoted-printable (RFC 2045) for binary data: every byte that is not printable ASCII is
    ''' written as =XX, and encoded lines are kept to 76 characters with soft line breaks.
    ''' Decoding never throws; it reports bad input through a flag and returns what it decoded.
    ''' </summary>
    Public Class AwQuotedPrintable

        Private Const MaxLineLength As Integer = 76
        Private Const SoftBreak As String = "=" & ControlChars.CrLf

        ''' <summary>
        ''' Encodes the text's bytes in the given encoding.
        ''' </summary>
        Public Function EncodeFromString(ByVal text As String, ByVal encoding As System.Text.Encoding) As String
            Return EncodeFromBytes(encoding.GetBytes(text))
        End Function

        ''' <summary>
        ''' Encodes the bytes. Printable ASCII other than '=' stays, and so do space and tab but at
        ''' the end of the data; every other byte becomes =XX.
        ''' </summary>
        Public Function EncodeFromBytes(ByVal bytes As Byte()) As String
            Dim result As New System.Text.StringBuilder
            Dim lineLength As Integer = 0
            For i As Integer = 0 To bytes.Length - 1
                Dim b As Byte = bytes(i)
                Dim token As String
                If (b >= 33 AndAlso b <= 126 AndAlso b <> 61) OrElse _
                   ((b = 32 OrElse b = 9) AndAlso i < bytes.Length - 1) Then
                    token = ChrW(b)
                Else
                    token = "=" & b.ToString("X2")
                End If
                ' Room is kept for the '=' of a soft line break.
                If lineLength + token.Length > MaxLineLength - 1 Then
                    result.Append(SoftBreak)
                    lineLength = 0
                End If
                result.Append(token)
                lineLength += token.Length
            Next
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Decodes the text. =XX is taken in either case, soft line breaks are dropped, and other
        ''' line breaks are kept. A stray '=' or a character that quoted-printable does not allow
        ''' is kept as it is and sets failed.
        ''' </summary>
        Public Function DecodeToBytes(ByVal text As String, <Runtime.InteropServices.Out()> ByRef failed As Boolean) As Byte()
            Dim result As New System.IO.MemoryStream
            Dim i As Integer = 0
            failed = False
            Do While i < text.Length
                Dim c As Char = text(i)
                If c = "="c Then
                    If i + 2 < text.Length AndAlso Uri.IsHexDigit(text(i + 1)) AndAlso Uri.IsHexDigit(text(i + 2)) Then
                        result.WriteByte(Convert.ToByte(text.Substring(i + 1, 2), 16))
                        i += 3
                    ElseIf i + 2 < text.Length AndAlso text(i + 1) = ControlChars.Cr AndAlso text(i + 2) = ControlChars.Lf Then
                        i += 3
                    ElseIf i + 1 < text.Length AndAlso text(i + 1) = ControlChars.Lf Then
                        i += 2
                    Else
                        result.WriteByte(61)
                        failed = True
                        i += 1
                    End If
                ElseIf (c >= "!"c AndAlso c <= "~"c) OrElse c = " "c OrElse c = ControlChars.Tab OrElse _
                       c = ControlChars.Cr OrElse c = ControlChars.Lf Then
                    result.WriteByte(CByte(AscW(c)))
                    i += 1
                Else
                    Dim length As Integer = If(Char.IsSurrogatePair(text, i), 2, 1)
                    Dim kept As Byte() = System.Text.Encoding.Default.GetBytes(text.Substring(i, length))
                    result.Write(kept, 0, kept.Length)
                    failed = True
                    i += length
                End If
            Loop
            Return result.ToArray()
        End Function

    End Class

End Namespace
