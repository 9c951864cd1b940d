Option Explicit On
Option Strict On

Imports Telsano.ExEncoding
Imports Telsano.IO
Imports Telsano.Utility

''' <summary>
''' Main window. It encodes or decodes between the two text panes and files, and remembers the combo
''' box selections and the window position between runs.
''' </summary>
Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Windows Forms and the common file dialogs require a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New FormMain)
    End Sub

#End Region

#Region " Private Methods "

    ' ----------------------------------------------------------------
    ' The function to obtain a binary sequence of file
    ' Return : Obtained binary sequence
    ' ----------------------------------------------------------------
    Private Function getBytesFromFile() As Byte()

        Dim retBytes As Byte() = Nothing

        Dim opFilePath As String
        ' Open Dialog
        opFilePath = AwFileDialog.GetOpenFileName("Open", "", "")
        ' Repaints the area the dialog covered before the file work starts.
        Me.Update()
        ' An empty path is treated as a cancel. Callers check for Nothing and stop without output.
        If opFilePath = "" Then
            Return Nothing
        End If

        Dim opFileStream As System.IO.FileStream
        Try
            ' File Open
            opFileStream = New System.IO.FileStream(opFilePath, _
                                                    System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Catch
            Dim msg As String
            msg = "Cannot open this file.    "
            MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End Try
        ' Create BinaryReader object
        Dim br As System.IO.BinaryReader
        br = New System.IO.BinaryReader(opFileStream)

        ' Read the binary sequence of file
        ReDim retBytes(CInt(opFileStream.Length - 1))
        ' The array is sized to the whole file, so CInt limits this to lengths that fit in an
        ' Integer. An empty file gives an empty array rather than Nothing, so callers carry on and
        ' encode it.
        br.Read(retBytes, 0, CInt(opFileStream.Length))

        ' Termination processing
        opFileStream.Close()
        br.Close()
        opFileStream = Nothing
        br = Nothing
        System.GC.Collect()

        Return retBytes
    End Function

    ' ----------------------------------------------------------------
    ' The function to save a binary sequence of file
    ' Return : True , False
    ' ----------------------------------------------------------------
    Private Function saveBytesToFile(ByVal srcBytes As Byte()) As Boolean
        ' Nothing means there is no result to save, so no dialog is shown.
        If srcBytes Is Nothing Then
            Return False
        End If

        Dim svFilePath As String
        ' Save Dialog
        svFilePath = AwFileDialog.GetSaveFileName("Save", "", "", "")
        Me.Update()
        If svFilePath = "" Then
            Return False
        End If

        Dim svFileStream As System.IO.FileStream
        ' An existing file is truncated by FileMode.Create. A new file is made with CreateNew.
        If System.IO.File.Exists(svFilePath) Then
            Try
                svFileStream = New System.IO.FileStream(svFilePath, _
                                                        System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Catch
                Dim msg As String
                msg = "Cannot save to this file.    "
                MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        Else
            Try
                ' File Create
                svFileStream = New System.IO.FileStream(svFilePath, _
                                                        System.IO.FileMode.CreateNew, System.IO.FileAccess.Write)
            Catch
                Dim msg As String
                msg = "Cannot save to this file.    "
                MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End If

        ' Create BinaryWriter object
        Dim bw As System.IO.BinaryWriter
        bw = New System.IO.BinaryWriter(svFileStream)

        Try
            ' Write a binary sequence in the file
            If Not srcBytes Is Nothing Then
                bw.Write(srcBytes)
            End If
            ' Closing writes out what the stream still buffers, so a failure there is caught too.
            svFileStream.Close()
        Catch
            Dim msg As String
            msg = "Cannot save to this file.    "
            MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Finally
            ' Termination processing
            svFileStream.Close()
            bw.Close()
            svFileStream = Nothing
            bw = Nothing
            System.GC.Collect()
        End Try

        Return True
    End Function

#End Region

#Region " Event Process for Form "

    ''' <summary>
    ''' One encoder of each kind is shared by every encode and decode click.
    ''' </summary>
    Private _b64 As New AwBase64
    Private _qp As New AwQuotedPrintable

    ' ----------------------------------------------------------------
    '  For a load of form, start up handling and initialization of display
    ' ----------------------------------------------------------------
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmst As New AwFormSetting
        Dim ini As New Telsano.Setting.AwIni

        ' Restore the saved form location
        frmst.RestoreLocation(Me)

        Try
            ' Set last selection value for combo box 
            comboEncode1.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Encode1", "0"))
            comboEncode2.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Encode2", "0"))
            ' With the defaults, encoding reads Text 1 and writes Text 2, and decoding reads Text
            ' 2 and writes Text 1, so a round trip works with no setup.
            comboEncode3.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Encode3", "1"))
            comboDecode1.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Decode1", "0"))
            comboDecode2.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Decode2", "1"))
            comboDecode3.SelectedIndex = Integer.Parse(ini.GetValue(Me.Name, "Decode3", "0"))
        Catch
        End Try
    End Sub

    ' ----------------------------------------------------------------
    ' For closing the form, end processing to initialize
    ' ----------------------------------------------------------------
    Private Sub FormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim frmst As New AwFormSetting
        Dim ini As New Telsano.Setting.AwIni

        ' Save information on display form location
        frmst.SaveLocation(Me)

        ' Save the status of combo box 
        ini.WriteValue(Me.Name, "Encode1", comboEncode1.SelectedIndex.ToString())
        ini.WriteValue(Me.Name, "Encode2", comboEncode2.SelectedIndex.ToString())
        ini.WriteValue(Me.Name, "Encode3", comboEncode3.SelectedIndex.ToString())
        ini.WriteValue(Me.Name, "Decode1", comboDecode1.SelectedIndex.ToString())
        ini.WriteValue(Me.Name, "Decode2", comboDecode2.SelectedIndex.ToString())
        ini.WriteValue(Me.Name, "Decode3", comboDecode3.SelectedIndex.ToString())
    End Sub

#End Region

#Region " Event Process for Menu "

    Private Sub menuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileExit.Click
        ' Close
        Me.Close()
    End Sub

    Private Sub menuHelpReadme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpReadme.Click
        Try
            ' Displays Readme file
            Process.Start(Application.StartupPath & "\Readme_En.txt")
        Catch
            Dim msg As String
            msg = "Readme file is not found.    "
            MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub menuHelpWebsite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpWebsite.Click
        Try
            ' Display the website
            Process.Start("http://www.vendor.example/en/")
        Catch
        End Try
    End Sub

    Private Sub menuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpAbout.Click
        Dim dlg As New FormDlgAbout
        dlg.ShowDialog(Me)
    End Sub

#End Region

#Region " Event Process for Button "

    Private Sub buttonEncode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonEncode.Click
        Dim srcText As String = ""
        Dim outText As String = ""
        Dim srcBytes As Byte() = Nothing

        ' Cursor change
        Cursor.Current = Cursors.WaitCursor

        ' Input acquisition
        Select Case comboEncode2.SelectedIndex
            Case 0
                ' Acquire the value in TextBox 1
                srcText = Me.richTextBox1.Text
            Case 1
                ' Acquire the value in TextBox 2
                srcText = Me.richTextBox2.Text
            Case 2
                ' Acquire the value by the file input
                srcBytes = Me.getBytesFromFile()
                ' Nothing means the open was cancelled or failed. The cursor is reset here because
                ' this early return skips the reset at the end.
                If srcBytes Is Nothing Then
                    ' Cursor return
                    Cursor.Current = Cursors.Default
                    Return
                End If
        End Select

        ' Encoding
        If srcBytes Is Nothing Then
            Select Case comboEncode1.SelectedIndex
                Case 0
                    ' Base64 standard method
                    ' Acquire a binary sequence from the charset of .NET for the correspondence character string
                    Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(srcText)
                    ' The binary sequence that have base64 encoding is acquired
                    outText = System.Convert.ToBase64String(bytes)
                Case 1
                    ' Base64 extended method
                    ' Acquire the text encoded with the correspondence character string
                    outText = _b64.EncodeFromString(srcText, System.Text.Encoding.Default)
                Case 2
                    ' Quoted printable
                    ' Acquire the text encoded with the correspondence character string
                    outText = _qp.EncodeFromString(srcText, System.Text.Encoding.Default)
            End Select
        Else
            Select Case comboEncode1.SelectedIndex
                Case 0
                    ' Base64 standard method
                    ' Acquire the text from the obtained binary sequence
                    outText = System.Convert.ToBase64String(srcBytes)
                Case 1
                    ' Base64 extended method
                    ' Acquire the text from the obtained binary sequence
                    outText = _b64.EncodeFromBytes(srcBytes)
                Case 2
                    ' Quoted printable
                    ' Acquire the text from the obtained binary sequence
                    outText = _qp.EncodeFromBytes(srcBytes)
            End Select
        End If

        ' Output result
        Select Case comboEncode3.SelectedIndex
            Case 0
                ' Set encoded result in TextBox 1
                Me.richTextBox1.Text = outText
            Case 1
                ' Set encoded result in TextBox 2
                Me.richTextBox2.Text = outText
            Case 2
                ' Output encoded result to file
                Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(outText)
                Me.saveBytesToFile(bytes)
        End Select

        ' Cursor return
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub buttonDecode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonDecode.Click
        Dim srcText As String = ""
        Dim srcBytes As Byte() = Nothing
        Dim outBytes As Byte() = Nothing

        ' Cursor change
        Cursor.Current = Cursors.WaitCursor

        ' Input acquisition
        Select Case comboDecode2.SelectedIndex
            Case 0
                ' Acquire the value in TextBox 1
                srcText = Me.richTextBox1.Text
            Case 1
                ' Acquire the value in TextBox 2
                srcText = Me.richTextBox2.Text
            Case 2
                ' Acquire the value by the file input
                srcBytes = Me.getBytesFromFile()
                If srcBytes Is Nothing Then
                    ' Cursor return
                    Cursor.Current = Cursors.Default
                    Return
                End If
        End Select

        ' Decoding
        Try
            ' Only the extended Base64 and quoted-printable decoders get this flag. The standard
            ' decoder reports bad input by throwing, which is handled by the Catch below.
            Dim isFailed As Boolean = False
            If srcBytes Is Nothing Then
                Select Case comboDecode1.SelectedIndex
                    Case 0
                        ' Base64 standard method
                        outBytes = System.Convert.FromBase64String(srcText)
                    Case 1
                        ' Base64 extended method
                        outBytes = _b64.DecodeToBytes(srcText, isFailed)
                    Case 2
                        ' Quoted printable
                        outBytes = _qp.DecodeToBytes(srcText, isFailed)
                End Select
            Else
                ' The file's bytes are read back as text in the system code page before decoding,
                ' so an encoded file is expected to hold text in that code page.
                Dim srcEncText As String = System.Text.Encoding.Default.GetString(srcBytes)
                Select Case comboDecode1.SelectedIndex
                    Case 0
                        outBytes = System.Convert.FromBase64String(srcEncText)
                    Case 1
                        outBytes = _b64.DecodeToBytes(srcEncText, isFailed)
                    Case 2
                        outBytes = _qp.DecodeToBytes(srcEncText, isFailed)
                End Select
            End If

            ' This is only a warning. Whatever was decoded is still sent to the chosen output.
            If isFailed = True Then
                Dim warnMsg As String
                warnMsg = "The error was detected. Wrong characters may be included in the decoding source string.    "
                MessageBox.Show(warnMsg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch
            ' An empty array, not Nothing, so the output step below still runs. A pane is cleared,
            ' and a file output still asks for a path and writes an empty file.
            ReDim outBytes(-1)

            Dim msg As String
            msg = "Could not decode.    "
            MessageBox.Show(msg, "Confirmation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' Result of output
        Select Case comboDecode3.SelectedIndex
            Case 0
                ' Set decoded result in TextBox 1
                Me.richTextBox1.Text = System.Text.Encoding.Default.GetString(outBytes)
            Case 1
                ' Set decoded result in TextBox 2
                Me.richTextBox2.Text = System.Text.Encoding.Default.GetString(outBytes)
            Case 2
                ' Output decoded result to file
                Me.saveBytesToFile(outBytes)
        End Select

        ' Cursor return
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub buttonClear1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonClear1.Click
        Me.richTextBox1.Clear()
    End Sub

    Private Sub buttonClear2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonClear2.Click
        Me.richTextBox2.Clear()
    End Sub

#End Region

End Class
