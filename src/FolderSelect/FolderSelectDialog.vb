Imports System.Windows.Forms

Namespace FolderSelect
    ''' <summary>
    ''' Lets the user choose a folder; FileName holds it, or stays "" when the user cancels.
    ''' </summary>
    Public Class FolderSelectDialog
        Public FileName As String = ""

        Public Function ShowDialog() As Boolean
            Dim fbd As New FolderBrowserDialog
            If fbd.ShowDialog() = DialogResult.OK Then FileName = fbd.SelectedPath
            Return FileName <> ""
        End Function
    End Class
End Namespace
