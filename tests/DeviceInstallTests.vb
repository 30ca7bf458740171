Imports Microsoft.Win32

Public Class DeviceInstallTests
   Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
   Const ActiveSyncKey As String = "SOFTWARE\Microsoft\Windows CE Services"

   Shared Sub New()
      ' A temporary registry store, never the machine's own: set before Mono's first registry use.
      Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath, Path.GetRandomFileName))
   End Sub

   Private Shared Sub SetActiveSync(installed As Boolean)
      If installed Then
         Registry.LocalMachine.CreateSubKey(ActiveSyncKey).SetValue("InstalledDir", Stubs)
         Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.EXE").SetValue("", Path.Combine(Stubs, "CEAPPMGR.EXE"))
      Else
         Registry.LocalMachine.DeleteSubKeyTree(ActiveSyncKey, False)
      End If
   End Sub

   ''' <summary>
   ''' Clicks the named button of a new window on a new folder, answering its message box with reply;
   ''' returns the status box and the steps of the folder's log: each "Install ..." heading and the
   ''' ini file of each run, in order.
   ''' </summary>
   Private Shared Function Click(buttonName As String, Optional reply As String = Nothing) As (Status As String, Steps As String())
      Using frm As frmInstall = ShowOnNewFolder()
         Dim dialog As Timer = If(reply Is Nothing, Nothing, Answer(frm, reply))
         CType(frm.Controls(buttonName), Button).PerformClick()
         Assert.True(dialog Is Nothing OrElse Not dialog.Enabled, "no message box came")
         Dim logFile As String = Path.Combine(frm.txtTemp.Text, "FP10-Install.log")
         Dim log As String() = If(File.Exists(logFile), File.ReadAllLines(logFile), {})
         Return (frm.txtStatus.Text,
                 log.Where(Function(l) l.StartsWith("Install ") OrElse l.StartsWith("Running: ")).Select(Function(l) Path.GetFileName(l.Trim(""""c))).ToArray())
      End Using
   End Function

   <Theory>
   <InlineData("cmdInstallPPC", "Install for Pocket PC", "FP10-PPC1-CAB.ini")>
   <InlineData("cmdInstallWCE", "Install for Windows CE", "FP10-WCE1-CAB.ini")>
   Sub PocketPcAndWindowsCe_RunTheirIniThroughCeAppMgr(buttonName As String, heading As String, ini As String)
      SetActiveSync(True)
      Dim result = Click(buttonName)
      Assert.Equal("CEAppMgr ExitCode: 0", result.Status)
      Assert.Equal({heading, ini}, result.Steps)
   End Sub

   <Fact>
   Sub PocketPc2002_Yes_RunsEvb3ThenPackage()
      SetActiveSync(True)
      Dim result = Click("cmdInstallPPC2002", "Yes")
      Assert.Equal("CEAppMgr ExitCode: 0", result.Status)
      Assert.Equal({"Install eVB3 runtime for Pocket PC 2002", "eVB3-PPC2002-CAB.ini",
                    "Install for Pocket PC 2002", "FP10-PPC2002-CAB.ini"}, result.Steps)
   End Sub

   <Theory>
   <InlineData(True, "cmdInstallPPC2002", "Cancel")>
   <InlineData(False, "cmdInstallPPC", "OK")>
   Sub CancelOrNoActiveSync_RunsNothing(activeSync As Boolean, buttonName As String, reply As String)
      SetActiveSync(activeSync)
      Dim result = Click(buttonName, reply)
      Assert.Equal("", result.Status)
      Assert.DoesNotContain(result.Steps, Function(s) s.EndsWith(".ini"))
   End Sub
End Class
