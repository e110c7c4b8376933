Imports System.IO
Imports System.Windows
Imports System.Windows.Navigation

''' <summary>
''' About form
''' </summary>
Public Class winAbout

  Private Sub btnOK_Click(ByVal sender As Object, e As RoutedEventArgs) Handles btnOK.Click
    ' PURPOSE:    Close the form
    Me.Close()
  End Sub

  Private Sub hlink_RequestNavigate(sender As Object, e As RequestNavigateEventArgs) Handles hlink.RequestNavigate
    ' PURPOSE:    Click hyperlink
    Try

      ' The URI is handed to the shell, which opens it in the default browser. Handled stops any
      ' further navigation by the hyperlink.
      Process.Start(New ProcessStartInfo(e.Uri.AbsoluteUri))
      e.Handled = True

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try

  End Sub

  Private Sub winAbout_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
    ' PURPOSE:    First loading of the form
    Dim dateVersion As DateTime
    Dim appVersion As Version
    Dim strResult As String

    ' Any failure, including an unreachable update site, shows an error box. Neither status border
    ' becomes visible in that case.
    Try

      ' Get last write application time
      dateVersion = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).LastWriteTime

      ' Display properties
      txtProgram.Text = My.Application.Info.ProductName
      appVersion = My.Application.Info.Version
      ' Only Major.Minor.Build is shown, followed by the executable's last write date instead of a
      ' build number.
      Me.txtVersion.Text = $"Version {appVersion.Major}.{appVersion.Minor}.{appVersion.Build} {dateVersion.ToShortDateString}"
      txtCopyright.Text = My.Application.Info.Copyright

      ' Check update available
      strResult = clsUpdate.CheckUpdate
      ' This call makes a synchronous web request, so the window waits for the network before it
      ' finishes loading.
      If strResult = String.Empty Then
        ' Already latest version
        Me.brdCurrent.Visibility = Visibility.Visible
      Else
        ' If above current version
        Me.brdNewVersion.Visibility = Visibility.Visible
        Me.txtNewVer.Text = $"Version {strResult} is available."
      End If

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub
End Class
