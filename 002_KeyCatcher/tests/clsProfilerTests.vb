Imports System.IO
Imports Xunit

''' <summary>
''' Tests of the AutoIt check and of the Test button's command, called as MainWindow calls them
''' </summary>
Public Class clsProfilerTests
  Implements IDisposable

  Private ReadOnly m_OldPath As String = Environment.GetEnvironmentVariable("PATH")
  Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

  Public Sub New()
    Directory.CreateDirectory(Path.Combine(m_Folder, "AutoIt3"))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Environment.SetEnvironmentVariable("PATH", m_OldPath)
    Directory.Delete(m_Folder, True)
  End Sub

  <Fact>
  Public Sub CheckProfiler_IsFalseWithoutAutoIt3Exe()
    ' No PATH entry names AutoIt3
    Environment.SetEnvironmentVariable("PATH", m_Folder)
    Assert.False(KeyCatcher.clsProfiler.CheckProfiler)

    ' The AutoIt3 folder is named, but holds no AutoIt3.exe
    Environment.SetEnvironmentVariable("PATH", Path.Combine(m_Folder, "AutoIt3") & Path.PathSeparator & m_OldPath)
    Assert.False(KeyCatcher.clsProfiler.CheckProfiler)
  End Sub

  <Fact>
  Public Sub CheckProfiler_IsTrueWhenAutoIt3FolderHoldsExe()
    File.WriteAllText(Path.Combine(m_Folder, "AutoIt3", "AutoIt3.exe"), String.Empty)
    Environment.SetEnvironmentVariable("PATH", Path.Combine(m_Folder, "AutoIt3") & Path.PathSeparator & m_OldPath)
    Assert.True(KeyCatcher.clsProfiler.CheckProfiler)

    ' The AutoIt3 folder is found after other PATH entries too
    Environment.SetEnvironmentVariable("PATH", m_Folder & Path.PathSeparator & Path.Combine(m_Folder, "AutoIt3"))
    Assert.True(KeyCatcher.clsProfiler.CheckProfiler)
  End Sub

  <Fact>
  Public Sub SendCommand_HandsTextToAutoIt()
    Dim oOldOut = Console.Out
    Dim oOut As New StringWriter
    Console.SetOut(oOut)
    Try
      KeyCatcher.clsProfiler.SendCommand("{TAB 2}ab")
    Finally
      Console.SetOut(oOldOut)
    End Try

    Assert.Equal("{TAB 2}ab", oOut.ToString)
  End Sub
End Class
