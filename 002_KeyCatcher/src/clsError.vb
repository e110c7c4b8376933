Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.ComponentModel
''' <summary>
''' Error handling class
''' </summary>
Public Class clsError

  ' CLASS MODULE Error
  Public Shared Sub ShowError(ByVal ex As Exception)
    ' == CLASS ERROR HANDLER ============================================
    ' PURPOSE:    Shows errors
    Dim errMsg As String

    ' Only the message is shown; the exception type, stack trace and inner exceptions are not.
    errMsg = "Error with description:" & vbNewLine & ex.Message

    MsgBox(errMsg, MsgBoxStyle.Exclamation, "Error")

  End Sub


End Class
