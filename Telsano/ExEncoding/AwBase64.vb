Namespace ExEncoding

    ''' <summary>
    ''' Extended Base64: binary data encoded as MIME (RFC 2045) Base64, in lines of at most 76
    ''' characters split by CRLF. Decoding is lenient and never throws; it reports bad input through
    ''' a flag and returns what it could decode.
    ''' </summary>
    Public Class AwBase64

        Private Const Alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"

        ''' <summary>
        ''' Encodes the text's bytes in the given encoding.
        ''' </summary>
        Public Function EncodeFromString(ByVal text As String, ByVal encoding As System.Text.Encoding) As String
            Return EncodeFromBytes(encoding.GetBytes(text))
        End Function

        ''' <summary>
        ''' Encodes the bytes, with a CRLF after every 76 characters.
        ''' </summary>
        Public Function EncodeFromBytes(ByVal bytes As Byte()) As String
            Return Convert.ToBase64String(bytes, Base64FormattingOptions.InsertLineBreaks)
        End Function

        ''' <summary>
        ''' Decodes the text. White space and line breaks are skipped, and '=' closes a group.
        ''' A character outside the alphabet is skipped, and a last group of one character gives
        ''' no byte; either sets failed.
        ''' </summary>
        Public Function DecodeToBytes(ByVal text As String, <Runtime.InteropServices.Out()> ByRef failed As Boolean) As Byte()
            Dim result As New System.IO.MemoryStream
            Dim bits As Integer = 0
            Dim count As Integer = 0
            failed = False
            For Each c As Char In text
                If Char.IsWhiteSpace(c) Then
                    Continue For
                End If
                If c = "="c Then
                    failed = failed Or Flush(result, bits, count)
                    Continue For
                End If
                Dim value As Integer = Alphabet.IndexOf(c)
                If value < 0 Then
                    failed = True
                    Continue For
                End If
                bits = (bits << 6) Or value
                count += 1
                If count = 4 Then
                    Flush(result, bits, count)
                End If
            Next
            failed = failed Or Flush(result, bits, count)
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Writes the bytes of a group of count characters and empties it. Returns True when the
        ''' group is a single character, too short to give a byte.
        ''' </summary>
        Private Shared Function Flush(ByVal result As System.IO.MemoryStream, ByRef bits As Integer, ByRef count As Integer) As Boolean
            Dim tooShort As Boolean = (count = 1)
            If count > 1 Then
                bits <<= 6 * (4 - count)
                For i As Integer = 0 To count - 2
                    result.WriteByte(CByte((bits >> (16 - 8 * i)) And &HFF))
                Next
            End If
            bits = 0
            count = 0
            Return tooShort
        End Function

    End Class

End Namespace
