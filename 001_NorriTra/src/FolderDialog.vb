Imports System.Windows.Forms

Namespace SolmezaDialogs

    ''' <summary>
    ''' Folder dialog over Windows Forms' FolderBrowserDialog
    ''' </summary>
    Public Class FolderDialog

        Public Property InitialFolder As String
        Public Property SelectedFolder As String

        ''' <summary>
        ''' Opens at InitialFolder; on OK, SelectedFolder holds the chosen folder.
        ''' </summary>
        ''' <returns>True on OK</returns>
        Public Function ShowDialog() As Boolean
            Using oDialog As New FolderBrowserDialog
                oDialog.SelectedPath = InitialFolder
                If oDialog.ShowDialog() <> DialogResult.OK Then Return False
                SelectedFolder = oDialog.SelectedPath
            End Using
            Return True
        End Function
    End Class
End Namespace
