Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Public Class MainWindow

  Private m_Capture As Boolean = False
  Private m_PrevKey As String
  Private Const cTab As String = "{TAB}"

  ''' <summary>
  ''' The setter disables both text boxes during capture so captured keys cannot also be typed into
  ''' them.
  ''' </summary>
  Private Property Capture() As Boolean
    Get
      Capture = m_Capture
    End Get
    Set(value As Boolean)
      m_Capture = value
      ' Block editing boxes in capture
      Me.txtTest.IsEnabled = Not value
      Me.txtSave.IsEnabled = Not value
    End Set
  End Property

  Private Sub rbCatch_Checked(sender As Object, e As RoutedEventArgs) Handles rbCatch.Checked
    ' PURPOSE:    Activate test code capture
    Try

      Me.txtTest.Background = CType(New BrushConverter().ConvertFrom("#DFF1DF"), Brush)
      Capture = True

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub rbCatch_Unchecked(sender As Object, e As RoutedEventArgs) Handles rbCatch.Unchecked
    ' PURPOSE:    Disable test code capture
    Try

      Me.txtTest.Background = Brushes.LightPink
      Me.txtTest.Background = CType(New BrushConverter().ConvertFrom("#F4D0D5"), Brush)
      Capture = False

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub MainWindow_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
    ' PURPOSE:    Translates form keys into commands
    Try

      If Capture Then
        clsKeyToCode.PreviewKeyDown(sender, e)
      End If

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub MainWindow_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyUp
    ' PURPOSE:    Translates form keys into commands
    Dim strCode As String

    Try

      If Capture Then
        strCode = clsKeyToCode.PreviewKeyUp(sender, e)

        ' For scrolling the form with Tab
        If strCode = cTab AndAlso m_PrevKey = cTab Then
          Me.txtTest.Text = FixTab(Me.txtTest.Text)
        Else
          Me.txtTest.Text &= strCode
        End If

        ' Every result is recorded, including empty ones, so any non-Tab key ends a run of Tabs.
        m_PrevKey = strCode
      End If

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  ''' <summary>
  ''' This expects the text to end with "{TAB}" or "{TAB n}". On any failure it shows an error and
  ''' returns an empty string, which clears the test box.
  ''' </summary>
  Private Function FixTab(oldText As String) As String
    ' PURPOSE:    For scrolling forms with a combination Tab-Space
    Dim strResult As String
    Dim strFirst As String
    Dim strLast As String
    Dim lPos As Integer
    Dim lTab As Integer

    strResult = String.Empty

    Try

      ' Find last command
      lPos = oldText.LastIndexOf("{")
      strFirst = oldText.Substring(0, lPos)
      strLast = oldText.Substring(lPos, oldText.Length - lPos)

      ' Analyzing and replace last command
      If strLast = cTab Then
        strResult = strFirst & "{TAB 2}"
      Else
        ' For example, "{TAB 3}" becomes 3 + 1 = 4, giving "{TAB 4}".
        lTab = CInt(strLast.Replace("{TAB ", "").Replace("}", "")) + 1
        strResult = strFirst & "{TAB " & lTab.ToString & "}"
      End If

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try

    FixTab = strResult
  End Function

  Private Sub MainWindow_PreviewTextInput(sender As Object, e As TextCompositionEventArgs) Handles Me.PreviewTextInput
    ' PURPOSE:    Translates form keys into commands
    Try

      If Capture Then
        clsKeyToCode.PreviewTextInput(sender, e)
      End If

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub mnuExit_Click(sender As Object, e As RoutedEventArgs) Handles mnuExit.Click
    ' PURPOSE:    Close the form
    Me.Close()
  End Sub

  Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    ' PURPOSE:    First loading of the form
    Try

      Me.rbNoCatch.IsChecked = True
      ' Checking rbNoCatch does not raise rbCatch.Unchecked at startup, because rbCatch was never
      ' checked. The handler is called directly to set the colour and turn capture off.
      rbCatch_Unchecked(Me.rbCatch, Nothing)

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub txtTest_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtTest.TextChanged
    ' PURPOSE:    Check box value and AutoIt server
    If txtTest.Text.Trim = String.Empty Then
      Me.btnTest.IsEnabled = False
      Exit Sub
    End If
    ' The AutoIt check runs on every text change. The Test button is enabled only for non-blank
    ' text when AutoIt is available.
    If Not clsProfiler.CheckProfiler Then
      Me.btnTest.IsEnabled = False
    Else
      Me.btnTest.IsEnabled = True
    End If

  End Sub

  Private Sub btnTest_Click(sender As Object, e As RoutedEventArgs) Handles btnTest.Click
    ' PURPOSE:    Testing the code box
    Try

      clsProfiler.SendCommand(Me.txtTest.Text)

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub btnSave_Click(sender As Object, e As RoutedEventArgs) Handles btnSave.Click
    ' PURPOSE:    Adding in the common code
    Try

      ' Text is appended with no separator. Clearing the test box then raises TextChanged, which
      ' disables Test, and a Tab captured later starts a new "{TAB}".
      Me.txtSave.Text &= Me.txtTest.Text
      Me.txtTest.Text = String.Empty
      m_PrevKey = String.Empty

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub


  Private Sub mnuSave_Click(sender As Object, e As RoutedEventArgs) Handles mnuSave.Click
    ' PURPOSE:    Save common code into test file
    Try

      With New SaveFileDialog
        .OverwritePrompt = True
        .Filter = "Text or script|*.txt;*.pqs"
        .FilterIndex = 0
        .InitialDirectory = My.Application.Info.DirectoryPath
        .Title = "Save AutoIt commands to file"
        ' Cancelling the dialog writes nothing. WriteAllText replaces any existing file.
        If .ShowDialog Then
          File.WriteAllText(.FileName, Me.txtSave.Text)
        End If
      End With

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub txtSave_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSave.TextChanged
    ' PURPOSE:    Checking the necessity of save
    Try

      ' Save is enabled only when the script holds something other than whitespace.
      Me.mnuSave.IsEnabled = Me.txtSave.Text.Trim.Length > 0

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub mnuAbout_Click(sender As Object, e As RoutedEventArgs) Handles mnuAbout.Click
    ' PURPOSE:    Show 'About' form
    Try

      ' New form About
      With New winAbout
        ' The dialog is modal, and its update check blocks the main window until it completes.
        .ShowDialog()
      End With

    Catch ex As Exception
      ' == ERROR =======================================================
      clsError.ShowError(ex)

    End Try
  End Sub

  Private Sub rbNoCatch_Click(sender As Object, e As RoutedEventArgs) Handles rbNoCatch.Click
    ' This clears the remembered key so a Tab captured later starts a new "{TAB}" instead of
    ' extending an earlier run.
    m_PrevKey = String.Empty
  End Sub
End Class
