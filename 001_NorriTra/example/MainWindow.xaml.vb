''' <summary>
''' Example host of the NorriTra controls
''' </summary>
Public Class MainWindow

    Private Sub fileFinder_SelectionChanged(Sender As Object) Handles fileFinder.SelectionChanged
        ' Both finders feed the same bar, so it shows whichever file or path was picked last.
        bar.SetText(fileFinder.SelectedFile)
    End Sub

    Private Sub pathFinder_SelectionChanged(Sender As Object) Handles pathFinder.SelectionChanged
        bar.SetText(pathFinder.SelectedPath)
    End Sub

    Private Sub barSwitch_Checked(Sender As Object) Handles barSwitch.Checked
        ' The switch moves the bar between full (Maximum) and empty (0, below), never between.
        bar.Value = bar.Maximum
    End Sub

    Private Sub barSwitch_Unchecked(Sender As Object) Handles barSwitch.Unchecked
        bar.Value = 0
    End Sub
End Class
