<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

''' <summary>
''' Drives a part's FormMain as a user does: the form is shown, its controls are set and clicked,
''' and each modal dialog that a click opens is answered from here.
''' </summary>
Module Ui

    ''' <summary>
    ''' The part's EncDecChk.exe, built with the same configuration as these tests.
    ''' </summary>
    Function ExePath(ByVal part As String) As String
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        Dim configuration As String = Path.GetFileName(Path.GetDirectoryName(bin))
        Dim root As String = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", ".."))
        Return Path.Combine(root, part, "src", "bin", configuration, Path.GetFileName(bin), "EncDecChk.exe")
    End Function

    ''' <summary>
    ''' Deletes the settings file, which AwIni keeps beside the running program (here the test host).
    ''' </summary>
    Sub ResetSettings()
        File.Delete(Path.ChangeExtension(Application.ExecutablePath, ".ini"))
    End Sub

    Function Open(ByVal part As String) As Form
        Dim type As Type = Assembly.LoadFile(ExePath(part)).GetType("EncDecChk.FormMain")
        Dim form As Form = CType(Activator.CreateInstance(type), Form)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function [Get](Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Clicks the item of the File or Help menu with that text; MainMenu items have no name.
    ''' </summary>
    Sub Menu(ByVal form As Form, ByVal text As String)
        If form.Menu IsNot Nothing Then
            form.Menu.MenuItems.Cast(Of MenuItem)().SelectMany(Function(m) m.MenuItems.Cast(Of MenuItem)()) _
                .Single(Function(m) m.Text.Replace("&", "") = text).PerformClick()
        Else
            form.MainMenuStrip.Items.Cast(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)()) _
                .Single(Function(m) m.Text.Replace("&", "") = text).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Runs act and answers each modal dialog it opens with the next answer; a dialog beyond them
    ''' is closed. Returns what each dialog said.
    ''' </summary>
    Function Answer(ByVal act As Action, ByVal ParamArray answers As Action(Of Form)()) As List(Of String)
        Dim said As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f))
                If dialog Is Nothing Then Return
                seen.Add(dialog)
                said.Add(Saying(dialog))
                If said.Count <= answers.Length Then
                    answers(said.Count - 1)(dialog)
                Else
                    dialog.Close()
                End If
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
        Return said
    End Function

    ''' <summary>
    ''' Presses the dialog's button with that text, after typing fileName into a file dialog.
    ''' </summary>
    Function Press(ByVal button As String, Optional ByVal fileName As String = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   Dim controls As List(Of Control) = All(dialog).ToList()
                   If fileName IsNot Nothing Then
                       controls.OfType(Of ComboBox)().Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   End If
                   controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
               End Sub
    End Function

    Private Function Saying(ByVal dialog As Form) As String
        ' Mono's message box keeps its text in this field.
        Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If message IsNot Nothing Then Return CStr(message.GetValue(dialog)).Trim()
        Return String.Join(vbLf, {dialog.Text}.Concat(All(dialog).Select(Function(c) c.Text)))
    End Function

    Private Function All(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

End Module
