' Stand-in for AutoItX3Lib, the COM library of AutoIt (a Windows program that cannot be had here).
' It holds only the two members that KeyCatcher's clsProfiler calls.

''' <summary>
''' Stand-in for the AutoItX3 automation object
''' </summary>
Public Class AutoItX3

  ''' <summary>
  ''' Finds no control, so it returns 0 as AutoIt does then.
  ''' </summary>
  Public Function ControlSetText(ByVal strTitle As String, ByVal strText As String, ByVal strControl As String, ByVal strNewText As String) As Integer
    Return 0
  End Function

  ''' <summary>
  ''' Writes the keys to standard output instead of sending them to the active window.
  ''' </summary>
  Public Sub Send(ByVal strSendText As String, ByVal nMode As Integer)
    Console.Out.Write(strSendText)
  End Sub
End Class
