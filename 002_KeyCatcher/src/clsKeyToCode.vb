Option Explicit On
Option Strict On

Imports System.Text
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Translating keys
''' </summary>
Public Class clsKeyToCode
  ''' <summary>
  ''' Marking the tunnelling key event handled stops focused controls from acting on it, so arrows,
  ''' PageUp and PageDown do not scroll or move focus while keys are captured.
  ''' </summary>
  Public Shared Sub PreviewKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    ' PURPOSE:    Something need if form scroll (pageup, pagedown, arrow)
    e.Handled = True
  End Sub

  ''' <summary>
  ''' The command is built on key release. It may be an empty string when the key maps to a control
  ''' character.
  ''' </summary>
  Public Shared Function PreviewKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) As String
    ' PURPOSE:    Translates form keys into commands
    PreviewKeyUp = AccordingCode(e.Key)
  End Function

  ''' <summary>
  ''' Swallows typed characters so they never reach a text box during capture.
  ''' </summary>
  Public Shared Sub PreviewTextInput(ByVal sender As Object, ByVal e As TextCompositionEventArgs)
    ' PURPOSE:    Something need if form scroll (pageup, pagedown, arrow)
    e.Handled = True
  End Sub

  Private Shared Function AccordingCode(ByVal Key As Key) As String
    ' PURPOSE:    Translates form keys into commands
    Dim strKeyName As String

    ' Prepare a string to display
    strKeyName = Key.ToString.ToUpper

    ' Change code in Net CLR to KeyCode
    Select Case strKeyName
      Case "PAUSE"
        strKeyName = "Pause"
      Case "SCROLL"
        strKeyName = "ScrollLock"
      Case "CAPSLOCK"
        strKeyName = "Capslock"
      Case "NUMLOCK"
        strKeyName = "Numlock"
      Case "MEDIANEXTTRACK"
        strKeyName = "Media_Next"
      Case "MEDIAPLAYPAUSE"
        strKeyName = "Media_Play_Pause"
      Case "MEDIAPREVIOUSTRACK"
        strKeyName = "Media_Prev"
      Case "MEDIASTOP"
        strKeyName = "Media_Stop"
      Case "VOLUMEDOWN"
        strKeyName = "Volume_Down"
      Case "VOLUMEUP"
        strKeyName = "Volume_Up"
      Case "LEFTALT"
        strKeyName = "LALT"
      Case "RIGHTALT"
        strKeyName = "RALT"
      Case "LEFTCTRL"
        strKeyName = "LCTRL"
      Case "RIGHTCTRL"
        strKeyName = "RCTRL"
      Case "NUMPADENTER"
        strKeyName = "NumpadEnter"
      Case "OEM1"
        strKeyName = "Menu"
      Case "OEM3"
        strKeyName = "WIN"
      Case "OEM102"
        strKeyName = "PrintScreen"
      Case "RETURN"
        strKeyName = "ENTER"
      Case "OEMCOMMA"
        strKeyName = ","
      Case "OEMPERIOD"
        strKeyName = "."
      Case "OEMQUESTION"
        strKeyName = "/"
      Case "TAB"
        strKeyName = "{TAB}"

    End Select

    ' Any remaining name longer than two characters that begins with "NU", such as "NUMPAD5",
    ' becomes "Num" with its digit, such as "Num5".
    If Len(strKeyName) > 2 Then
      Select Case strKeyName.Substring(0, 2)
        Case "NU"
          strKeyName = strKeyName.Replace("NUMPAD", "Num")
      End Select
    End If

    ' Looking for special characters to keep
    Dim ar = Encoding.Unicode.GetBytes(strKeyName)
    ' Encoding.Unicode is UTF-16 little-endian, so ar(0) is the low byte of the first character. A
    ' value of 31 or less yields an empty string, so nothing is added to the test box.
    If (ar(0) > 31) Then
      AccordingCode = strKeyName
    Else
      AccordingCode = String.Empty
    End If

  End Function
End Class
