''' <summary>
''' Interaction logic for SolmezaPathFinder.xaml
''' </summary>
Public Class SolmezaPathFinder

    Public Event SelectionChanged(ByVal Sender As Object)

    Public Property InitialPath As String
    Public Property SelectedPath As String
        Get
            Return txtPath.Text
        End Get
        Set(ByVal value As String)
            txtPath.Text = value
        End Set
    End Property

    ''' <summary>
    ''' An empty box starts the folder dialog at InitialPath, otherwise at the current text. On
    ''' acceptance the chosen folder replaces the text.
    ''' </summary>
    Private Sub btnPath_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnPath.Click

        Dim ofdialog = New SolmezaDialogs.FolderDialog
        If txtPath.Text = String.Empty Then
            ofdialog.InitialFolder = InitialPath
        Else
            ofdialog.InitialFolder = txtPath.Text
        End If

        ' A cancelled dialog leaves the text as it was and raises no event.
        If ofdialog.ShowDialog Then
            txtPath.Text = ofdialog.SelectedFolder
            RaiseEvent SelectionChanged(Me)
        End If
    End Sub

End Class
