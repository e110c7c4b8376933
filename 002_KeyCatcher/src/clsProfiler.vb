''' <summary>
''' Processing AutoItX commands
''' </summary>
Public Class clsProfiler
  Private Shared AutoItX As New AutoItX3Lib.AutoItX3

  ''' <summary>
  ''' Checking for AutoIt3.exe
  ''' </summary>
  ''' <returns>Exist or not</returns>
  Public Shared Function CheckProfiler() As Boolean
    ' PURPOSE:    Checking for AutoIt3.exe
    Dim lPosition As Int32
    Dim sPath As String
    Dim bFound As Boolean
    Dim bEnv As Boolean
    Dim sPathAU3 As String

    bEnv = False
    bFound = False

    ' Looking for AutoIt3.exe in the environment
    sPath = Environment.GetEnvironmentVariable("PATH")
    If sPath IsNot Nothing Then
      ' The search is case-sensitive, so a PATH entry spelled "autoit3" is not found.
      lPosition = sPath.IndexOf("AutoIt3")
      If lPosition > -1 Then
        ' Check found path directory
        sPathAU3 = sPath.Substring(0, lPosition + 7).Split(System.IO.Path.PathSeparator).Last & "\"
        ' This takes the PATH entry up to and including "AutoIt3" and adds a backslash. For
        ' example, PATH "C:\Windows;C:\AutoIt3" gives the path "C:\AutoIt3\".
        bFound = System.IO.File.Exists(sPathAU3 & "AutoIt3.exe")
        If bFound Then
          bEnv = CheckFunctions(AutoItX)
        End If
      End If
    End If

    ' Both conditions must hold. The library probe only runs once the executable has been found.
    CheckProfiler = bFound And bEnv

  End Function

  ''' <summary>
  ''' The call uses empty arguments, and a return value of 500 counts as failure.
  ''' </summary>
  Private Shared Function CheckFunctions(objAutoItX As AutoItX3Lib.AutoItX3) As Boolean
    ' PURPOSE:    Looking for DLL AutoItX3.dll in the environment
    Dim err As Int32
    err = objAutoItX.ControlSetText("", "", "", "")

    CheckFunctions = err <> 500
  End Function

  ''' <summary>
  ''' Running AutoIt commands
  ''' </summary>
  ''' <param name="strCommand">Input AutoIt command</param>
  Public Shared Sub SendCommand(ByVal strCommand As String)
    ' PURPOSE:    Running AutoIt commands
    AutoItX.Send(strCommand, 0)
  End Sub
End Class
