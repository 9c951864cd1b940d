Namespace Utility

    ''' <summary>
    ''' Keeps a form's location in the program's INI file (Telsano.Setting.AwIni), in the section
    ''' named after the form.
    ''' </summary>
    Public Class AwFormSetting

        Private ReadOnly _ini As New Telsano.Setting.AwIni

        Public Sub SaveLocation(ByVal form As Form)
            _ini.WriteValue(form.Name, "Left", form.Left.ToString())
            _ini.WriteValue(form.Name, "Top", form.Top.ToString())
        End Sub

        ''' <summary>
        ''' Puts the form at the saved location; with none saved it stays where it is.
        ''' </summary>
        Public Sub RestoreLocation(ByVal form As Form)
            Dim left, top As Integer
            If Integer.TryParse(_ini.GetValue(form.Name, "Left", ""), left) AndAlso _
               Integer.TryParse(_ini.GetValue(form.Name, "Top", ""), top) Then
                form.StartPosition = FormStartPosition.Manual
                form.Location = New System.Drawing.Point(left, top)
            End If
        End Sub

    End Class

End Namespace
