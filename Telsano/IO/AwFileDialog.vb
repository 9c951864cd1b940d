Namespace IO

    ''' <summary>
    ''' The Windows Forms open and save dialogs, shown modally. Each returns the chosen path, or ""
    ''' when the dialog is cancelled.
    ''' </summary>
    Public Class AwFileDialog

        ''' <summary>
        ''' Shows the open dialog. An empty argument leaves that setting as it is.
        ''' </summary>
        Public Shared Function GetOpenFileName(ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String
            Using dialog As New OpenFileDialog
                Return Show(dialog, title, initialDirectory, filter)
            End Using
        End Function

        ''' <summary>
        ''' Shows the save dialog, with fileName as the name it proposes. An empty argument leaves
        ''' that setting as it is.
        ''' </summary>
        Public Shared Function GetSaveFileName(ByVal title As String, ByVal initialDirectory As String, ByVal filter As String, ByVal fileName As String) As String
            Using dialog As New SaveFileDialog
                If fileName <> "" Then dialog.FileName = fileName
                Return Show(dialog, title, initialDirectory, filter)
            End Using
        End Function

        Private Shared Function Show(ByVal dialog As FileDialog, ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String
            If title <> "" Then dialog.Title = title
            If initialDirectory <> "" Then dialog.InitialDirectory = initialDirectory
            If filter <> "" Then dialog.Filter = filter
            If dialog.ShowDialog() = DialogResult.OK Then
                Return dialog.FileName
            End If
            Return ""
        End Function

    End Class

End Namespace
