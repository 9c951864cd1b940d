' Provides a form that encodes and decodes data with a choice of three codecs: System.Convert's
' Base64 methods, the _b64 component and the _qp component. For each direction, one combo picks
' the codec, one picks the source and one picks the target. The source is either rich text box or
' a file read through getBytesFromFile, and the target is either text box or a file written
' through saveBytesToFile. Text is turned into bytes, and bytes back into text, with the
' platform's default encoding, while a file source is encoded from its raw bytes and a decoded
' result can be saved as raw bytes. The six combo selections and the window location are restored
' on load and saved on closing.
Option Strict On
Option Explicit On

Public Class FormMain

    ' === Component instance ===
    Private _b64 As New Telsano.ExEncoding.AwBase64
    Private _qp As New Telsano.ExEncoding.AwQuotedPrintable


#Region " Common Functions "
    ''' <summary>
    ''' Get bytes from file.
    ''' </summary>
    ''' <returns>Return bytes.</returns>
    Private Function getBytesFromFile() As Byte()
        Dim bytes As Byte() = Nothing
        ' An empty path from the open dialog ends the read with Nothing, which both buttons take
        ' as a signal to restore the cursor and stop.
        Dim fullPath As String = Telsano.IO.AwFileDialog.GetOpenFileName("Open", "", "")
        ' Repaints the form right after the dialog closes, so the area it covered is redrawn
        ' before a possibly long file read.
        Me.Update()
        If fullPath = "" Then
            Return Nothing
        End If
        Dim fs As System.IO.FileStream
        Try
            ' Any failure to open, such as a missing file or a denied read, is reported and
            ' returned as Nothing, so callers get no exception from the open step.
            fs = New System.IO.FileStream(fullPath, IO.FileMode.Open, IO.FileAccess.Read)
        Catch
            Dim msg As String = "Cannot open this file.    "
            MessageBox.Show(msg, "Confirmation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Return Nothing
        End Try
        Dim br As New System.IO.BinaryReader(fs)
        ' Sizes the array to the file length; a zero-length file gives ReDim bytes(-1), an empty
        ' array rather than Nothing, so an empty file still goes on to be encoded or decoded.
        ReDim bytes(CInt(fs.Length) - 1)
        br.Read(bytes, 0, CInt(fs.Length))
        fs.Close()
        br.Close()
        fs = Nothing
        br = Nothing
        ' The stream and reader are closed and released before returning; the caller keeps only
        ' the returned array.
        System.GC.Collect()
        Return bytes
    End Function

    ''' <summary>
    ''' Save bytes to file.
    ''' </summary>
    ''' <param name="srcBytes">Source bytes.</param>
    ''' <returns>Return true if success.</returns>
    Private Function saveBytesToFile(ByVal srcBytes As Byte()) As Boolean
        ' Returns False without showing a dialog when there is nothing to save; an empty array is
        ' different and still produces an empty file.
        If srcBytes Is Nothing Then
            Return False
        End If
        Dim fullPath As String = Telsano.IO.AwFileDialog.GetSaveFileName("Save", "", "", "")
        Me.Update()
        ' An empty path from the save dialog returns False with nothing written; the buttons
        ' ignore the result either way.
        If fullPath = "" Then
            Return False
        End If
        Dim fs As System.IO.FileStream
        ' An existing file is opened with Create, which truncates it before writing; a new path
        ' uses CreateNew, which fails rather than overwrite if a file appears there meanwhile.
        ' Both failures show the same message and return False.
        If System.IO.File.Exists(fullPath) Then
            Try
                fs = New System.IO.FileStream(fullPath, IO.FileMode.Create, IO.FileAccess.Write)
            Catch
                Dim msg As String = "Cannot save to this file.    "
                MessageBox.Show(msg, "Confirmation", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Return False
            End Try
        Else
            Try
                fs = New System.IO.FileStream(fullPath, IO.FileMode.CreateNew, IO.FileAccess.Write)
            Catch
                Dim msg As String = "Cannot save to this file.    "
                MessageBox.Show(msg, "Confirmation", _
                    System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Return False
            End Try
        End If
        Dim bw As New System.IO.BinaryWriter(fs)
        Try
            If Not srcBytes Is Nothing Then
                bw.Write(srcBytes)
            End If
            ' Closing writes out what the stream still buffers, so a failure there is caught too.
            fs.Close()
        Catch
            Dim msg As String = "Cannot save to this file.    "
            MessageBox.Show(msg, "Confirmation", _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Return False
        Finally
            ' Runs on success and on failure, so the stream and writer are closed whichever way
            ' the Try block ends.
            fs.Close()
            bw.Close()
            fs = Nothing
            bw = Nothing
            System.GC.Collect()
        End Try
        Return True
    End Function

#End Region

#Region " Main Form "

#Region " Form Setting "
    ' ================
    ' === Form Load ===
    ' ================
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ************************************************************************************************
        ' * Restore form state                                                                           *
        ' ************************************************************************************************
        Dim formSetting As New Telsano.Utility.AwFormSetting
        ' Settings are keyed by the form's Name, and the defaults given below apply when a key is
        ' absent: Encode3 and Decode2 default to 1, all others to 0.
        Dim userSetting As New Telsano.Setting.AwIni
        ' === Restore Window Location ===
        formSetting.RestoreLocation(Me)
        ' Combos are restored in order inside one Try, so the first value that fails to parse or
        ' is out of range leaves that combo and every combo after it at its designer default, with
        ' no message.
        Try
            comboEncode1.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Encode1", "0"))
            comboEncode2.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Encode2", "0"))
            comboEncode3.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Encode3", "1"))
            comboDecode1.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Decode1", "0"))
            comboDecode2.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Decode2", "1"))
            comboDecode3.SelectedIndex = Integer.Parse( _
                userSetting.GetValue(Me.Name, "Decode3", "0"))
        Catch
            ' === Do nothing ===
        End Try
    End Sub

    ' ======================
    ' === Form is closing ===
    ' ======================
    Private Sub FormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' ************************************************************************************************
        ' * Save form state                                                                              *
        ' ************************************************************************************************
        Dim formSetting As New Telsano.Utility.AwFormSetting
        Dim userSetting As New Telsano.Setting.AwIni
        ' === Save Window Location ===
        formSetting.SaveLocation(Me)
        ' Stores each selection as its index text under the same keys read in FormMain_Load; an
        ' unselected combo writes -1, which ComboBox accepts on the next load as no selection.
        userSetting.WriteValue(Me.Name, "Encode1", comboEncode1.SelectedIndex.ToString)
        userSetting.WriteValue(Me.Name, "Encode2", comboEncode2.SelectedIndex.ToString)
        userSetting.WriteValue(Me.Name, "Encode3", comboEncode3.SelectedIndex.ToString)
        userSetting.WriteValue(Me.Name, "Decode1", comboDecode1.SelectedIndex.ToString)
        userSetting.WriteValue(Me.Name, "Decode2", comboDecode2.SelectedIndex.ToString)
        userSetting.WriteValue(Me.Name, "Decode3", comboDecode3.SelectedIndex.ToString)
    End Sub

#End Region

    ' ====================
    ' === File - "Exit" ===
    ' ====================
    Private Sub menuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileExit.Click
        ' ************************************************************************************************
        ' * Close form                                                                                   *
        ' ************************************************************************************************
        Me.Close()
    End Sub

    ' =======================
    ' === Help - "Readme"  ===
    ' =======================
    Private Sub menuHelpReadme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpReadme.Click
        ' ************************************************************************************************
        ' * Display Readme                                                                               *
        ' ************************************************************************************************
        Try
            ' Opens the readme beside the executable with the program the system associates with
            ' .txt files; any start failure is reported as the file being missing.
            Process.Start(Application.StartupPath & "\Readme_En.txt")
        Catch
            Dim msg As String = "Readme file is not found.    "
            MessageBox.Show(msg, "Confirmation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End Try
    End Sub

    ' ==============================
    ' === Help - Display Website ===
    ' ==============================
    Private Sub menuHelpWebsite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpWebsite.Click
        ' ************************************************************************************************
        ' * Display Website                                                                              *
        ' ************************************************************************************************
        Try
            ' Failures to start the browser are ignored silently, unlike the readme case.
            Process.Start("http://www.encdec-site.example/en/")
        Catch
            ' === Do nothing ===
        End Try
    End Sub

    ' ========================
    ' === Help - Dlg. About ===
    ' ========================
    Private Sub menuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpAbout.Click
        ' ************************************************************************************************
        ' * Show "About" dialog box                                                                      *
        ' ************************************************************************************************
        Dim fDlgAbout As New FormDlgAbout
        ' Shown modally with this form as owner, so the main form is blocked until the dialog
        ' closes.
        fDlgAbout.ShowDialog(Me)
    End Sub

#End Region

#Region " Button Click "

    ' ==========================
    ' === Button Click "ENC" ===
    ' ==========================
    Private Sub buttonEncode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonEncode.Click
        Dim strEncMe As String = ""
        Dim strEncDone As String = ""
        Dim srcBytes As Byte() = Nothing

        ' === Display busy cursor ===
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Source choice: 0 and 1 read the rich text boxes, 2 reads a file; only the file case
        ' fills srcBytes, and that is what the next branch tests.
        Select Case comboEncode2.SelectedIndex
            Case 0
                strEncMe = richTextBox1.Text
            Case 1
                strEncMe = richTextBox2.Text
            Case 2
                srcBytes = Me.getBytesFromFile
                If srcBytes Is Nothing Then
                    ' === Display default cursor ===
                    Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If
        End Select

        ' Text sources are converted to bytes with the default encoding before encoding, while
        ' file sources are encoded from their raw bytes. Example with codec 0: the text "Hi" gives
        ' bytes 72 and 105, which become "SGk=".
        If srcBytes Is Nothing Then
            Select Case comboEncode1.SelectedIndex
                Case 0
                    Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(strEncMe)
                    strEncDone = System.Convert.ToBase64String(bytes)
                Case 1
                    strEncDone = _b64.EncodeFromString(strEncMe, System.Text.Encoding.Default)
                Case 2
                    strEncDone = _qp.EncodeFromString(strEncMe, System.Text.Encoding.Default)
            End Select
        Else
            Select Case comboEncode1.SelectedIndex
                Case 0
                    strEncDone = System.Convert.ToBase64String(srcBytes)
                Case 1
                    strEncDone = _b64.EncodeFromBytes(srcBytes)
                Case 2
                    strEncDone = _qp.EncodeFromBytes(srcBytes)
            End Select
        End If

        ' Target choice mirrors the source choice: 0 and 1 overwrite a rich text box, 2 saves a
        ' file after turning the encoded text back into bytes with the default encoding;
        ' saveBytesToFile reports its own failures, so its result is not checked.
        Select Case comboEncode3.SelectedIndex
            Case 0
                richTextBox1.Text = strEncDone
            Case 1
                richTextBox2.Text = strEncDone
            Case 2
                Dim byteSaved As Byte() = System.Text.Encoding.Default.GetBytes(strEncDone)
                Me.saveBytesToFile(byteSaved)
        End Select

        ' === Display default cursor ===
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ' ==========================
    ' === Button Click "DEC" ===
    ' ==========================
    Private Sub buttonDecode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonDecode.Click
        Dim strDecMe As String = ""
        Dim srcBytes As Byte() = Nothing
        Dim dstBytes As Byte() = Nothing

        ' === Display busy cursor ===
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Same source selection as in encoding; srcBytes stays Nothing unless a file was read.
        Select Case comboDecode2.SelectedIndex
            Case 0
                strDecMe = richTextBox1.Text
            Case 1
                strDecMe = richTextBox2.Text
            Case 2
                srcBytes = Me.getBytesFromFile
                If srcBytes Is Nothing Then
                    ' === Display default cursor ===
                    Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If
        End Select

        ' Both codec branches run in one Try, so an exception thrown while decoding ends in the
        ' Catch below with an empty result instead of leaving the handler.
        Try
            ' errFlag is checked after decoding to report problems that raised no exception; in
            ' that case dstBytes still holds whatever the codec returned and is written out below.
            Dim errFlag As Boolean = False
            If srcBytes Is Nothing Then
                Select Case comboDecode1.SelectedIndex
                    Case 0
                        dstBytes = System.Convert.FromBase64String(strDecMe)
                    Case 1
                        dstBytes = _b64.DecodeToBytes(strDecMe, errFlag)
                    Case 2
                        dstBytes = _qp.DecodeToBytes(strDecMe, errFlag)
                End Select
            Else
                ' File contents are turned into a string with the default encoding because every
                ' codec here decodes from a string. Example: a file holding the text "SGk="
                ' decodes to the two bytes 72 and 105.
                Dim strDec As String = System.Text.Encoding.Default.GetString(srcBytes)
                Select Case comboDecode1.SelectedIndex
                    Case 0
                        dstBytes = System.Convert.FromBase64String(strDec)
                    Case 1
                        dstBytes = _b64.DecodeToBytes(strDec, errFlag)
                    Case 2
                        dstBytes = _qp.DecodeToBytes(strDec, errFlag)
                End Select
            End If
            If errFlag Then
                Dim msg As String = "The error was detected. Wrong characters may be included in the decoding source string.    "
                MessageBox.Show(msg, "Confirmation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            End If
        Catch
            ' An empty array, not Nothing, so the output step below still runs and clears the
            ' chosen text box or saves an empty file.
            dstBytes = New Byte() {}
            Dim msg As String = "Could not decode.    "
            MessageBox.Show(msg, "Confirmation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End Try

        ' Saving to a file writes the decoded bytes unchanged, while the text boxes show them only
        ' after conversion with the default encoding.
        Select Case comboDecode3.SelectedIndex
            Case 0
                richTextBox1.Text = System.Text.Encoding.Default.GetString(dstBytes)
            Case 1
                richTextBox2.Text = System.Text.Encoding.Default.GetString(dstBytes)
            Case 2
                Me.saveBytesToFile(dstBytes)
        End Select

        ' === Display default cursor ===
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ' ===========================
    ' === Button Click "CLR1" ===
    ' ===========================
    Private Sub buttonClear1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonClear1.Click
        ' Only the first text box is cleared; combo selections and the other box are left as they
        ' are.
        richTextBox1.Clear()
    End Sub

    ' ===========================
    ' === Button Click "CLR2" ===
    ' ===========================
    Private Sub buttonClear2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonClear2.Click
        richTextBox2.Clear()
    End Sub

#End Region

End Class
