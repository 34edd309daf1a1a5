''' <summary>
''' Asks the user for a file through the standard Open or Save As dialog.
''' </summary>
Public Class FileAccessClass
    Enum FileJob
        Open
        SaveAs
    End Enum

    ''' <summary>
    ''' Shows the Open or Save As dialog with this title and filter.
    ''' </summary>
    ''' <returns>The chosen path, or "Cancel" when the user cancels.</returns>
    Shared Function FileString(ByVal Job As FileJob, ByVal Title As String, ByVal Filter As String) As String
        Dim Dialog As FileDialog
        If Job = FileJob.Open Then
            Dialog = New OpenFileDialog
        Else
            Dialog = New SaveFileDialog
        End If
        Using Dialog
            Dialog.Title = Title
            Dialog.Filter = Filter
            If Dialog.ShowDialog() <> DialogResult.OK Then Return "Cancel"
            Return Dialog.FileName
        End Using
    End Function
End Class
