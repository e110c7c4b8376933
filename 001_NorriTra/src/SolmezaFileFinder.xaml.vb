''' <summary>
''' Interaction logic for SolmezaFileFinder.xaml
''' </summary>
Public Class SolmezaFileFinder

    Public Event SelectionChanged(ByVal Sender As Object)
    Public Event SelectionCancelled(ByVal Sender As Object)

    Public Property InitialFile As String
    Public Property SelectedFile As String
        Get
            Return txtFile.Text
        End Get
        Set(ByVal value As String)
            txtFile.Text = value
        End Set
    End Property

    Public Property Filter As String
    Public Property FilterIndex As Integer = 0

    ''' <summary>
    ''' The dialog starts in the folder of the current text and uses Filter and FilterIndex.
    ''' Accepting raises SelectionChanged, and any other result raises SelectionCancelled.
    ''' </summary>
    Private Sub btnFile_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnFile.Click
        Dim oFile = New Microsoft.Win32.OpenFileDialog
        If txtFile.Text <> String.Empty Then
            oFile.InitialDirectory = System.IO.Path.GetDirectoryName(txtFile.Text)
        End If
        oFile.Filter = Filter
        oFile.FilterIndex = FilterIndex
        ' ShowDialog returns a nullable Boolean, so both False and Nothing take the cancel branch
        ' and leave the text unchanged.
        If oFile.ShowDialog Then
            txtFile.Text = oFile.FileName
            RaiseEvent SelectionChanged(Me)
        Else
            RaiseEvent SelectionCancelled(Me)
        End If
        oFile = Nothing
    End Sub
End Class
