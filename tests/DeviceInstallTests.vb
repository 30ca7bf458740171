Imports Microsoft.Win32

Public Class DeviceInstallTests
   Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
   Const ActiveSyncKey As String = "SOFTWARE\Microsoft\Windows CE Services"
   Const CeAppMgrKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.EXE"

   Shared Sub New()
      ' A temporary registry store, never the machine's own: set before Mono's first registry use.
      Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath, Path.GetRandomFileName))
   End Sub

   ''' <summary>Writes ActiveSync's two keys, CEAPPMGR.EXE at ceAppMgr, then deletes missingKey.</summary>
   Private Shared Sub SetActiveSync(Optional ceAppMgr As String = "CEAPPMGR.EXE", Optional missingKey As String = Nothing)
      ' The registry store lasts for the whole test run, so each test writes both keys again; a
      ' key that an earlier case deleted comes back here.
      Registry.LocalMachine.CreateSubKey(ActiveSyncKey).SetValue("InstalledDir", Stubs)
      ' The empty value name sets the key's default value. Path.Combine returns its second
      ' argument when that argument is rooted, so an absolute script path such as the slow one
      ' replaces the stub path unchanged.
      Registry.LocalMachine.CreateSubKey(CeAppMgrKey).SetValue("", Path.Combine(Stubs, ceAppMgr))
      If missingKey IsNot Nothing Then Registry.LocalMachine.DeleteSubKeyTree(missingKey)
   End Sub

   ''' <summary>
   ''' Clicks the named button of a new window on a new folder, answering its message box with reply;
   ''' returns the status box and the steps of the folder's log: each "Install ..." heading and the
   ''' ini file of each run, in order.
   ''' </summary>
   Private Shared Function Click(buttonName As String, Optional reply As String = Nothing) As (Status As String, Steps As String())
      Using frm As frmInstall = ShowOnNewFolder()
         ' The timer must start before the click, because PerformClick does not return while the
         ' modal box is open, and the timer's ticks run inside that box's message loop.
         Dim dialog As Timer = If(reply Is Nothing, Nothing, Answer(frm, reply))
         CType(frm.Controls(buttonName), Button).PerformClick()
         ' Answer stops its timer only after it has clicked a button, so a timer that is still
         ' enabled means no box appeared.
         Assert.True(dialog Is Nothing OrElse Not dialog.Enabled, "no message box came")
         Dim logFile As String = Path.Combine(frm.txtTemp.Text, "FP10-Install.log")
         ' If no log file exists, the steps are empty, as happens when nothing is run.
         Dim log As String() = If(File.Exists(logFile), File.ReadAllLines(logFile), {})
         ' For a line ending in a quoted path, such as Running: "…/CEAPPMGR.EXE"
         ' "…/FP10-PPC1-CAB.ini", trimming the quotes and calling GetFileName leaves
         ' FP10-PPC1-CAB.ini. Headings contain no separators, so they pass through unchanged.
         Return (frm.txtStatus.Text,
                 log.Where(Function(l) l.StartsWith("Install ") OrElse l.StartsWith("Running: ")).Select(Function(l) Path.GetFileName(l.Trim(""""c))).ToArray())
      End Using
   End Function

   <Theory>
   <InlineData("cmdInstallPPC", "Install for Pocket PC", "FP10-PPC1-CAB.ini")>
   <InlineData("cmdInstallWCE", "Install for Windows CE", "FP10-WCE1-CAB.ini")>
   Sub PocketPcAndWindowsCe_RunTheirIniThroughCeAppMgr(buttonName As String, heading As String, ini As String)
      SetActiveSync()
      Dim result = Click(buttonName)
      Assert.Equal("CEAppMgr ExitCode: 0", result.Status)
      ' The order matters: the heading comes before the ini file it runs.
      Assert.Equal({heading, ini}, result.Steps)
   End Sub

   <Fact>
   Sub PocketPc2002_Yes_RunsEvb3ThenPackage()
      SetActiveSync()
      Dim result = Click("cmdInstallPPC2002", "Yes")
      Assert.Equal("CEAppMgr ExitCode: 0", result.Status)
      ' The eVB3 runtime runs, with its own heading, before the package for Pocket PC 2002.
      Assert.Equal({"Install eVB3 runtime for Pocket PC 2002", "eVB3-PPC2002-CAB.ini",
                    "Install for Pocket PC 2002", "FP10-PPC2002-CAB.ini"}, result.Steps)
   End Sub

   <Fact>
   Sub PocketPc2002_CloseWhileEvb3Runs_EndsTheWaitAndStartsNoMore()
      Dim slowCeAppMgr As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
      File.WriteAllText(slowCeAppMgr, "#!/bin/sh" & vbLf & "sleep 10" & vbLf)
      ' The shell script is started as a program, so it needs the execute bit first.
      Process.Start("chmod", "+x " & slowCeAppMgr).WaitForExit()
      SetActiveSync(slowCeAppMgr)
      ' With no owner, the timer clicks Close on any open form. The 2500 ms interval lets Click
      ' answer Yes after 300 ms and start the eVB3 step first.
      Dim closing As Timer = Answer(Nothing, "Close", 2500)
      Dim clock As Stopwatch = Stopwatch.StartNew
      Dim result = Click("cmdInstallPPC2002", "Yes")
      Assert.False(closing.Enabled, "Close was not clicked")
      ' The 8 s bound is below the script's 10 s sleep, so passing shows the wait ended before the
      ' script did.
      Assert.InRange(clock.Elapsed.TotalSeconds, 0, 8)
      ' The Pocket PC 2002 package step must not appear after Close.
      Assert.Equal({"Install eVB3 runtime for Pocket PC 2002", "eVB3-PPC2002-CAB.ini"}, result.Steps)
   End Sub

   <Theory>
   <InlineData(Nothing, "cmdInstallPPC2002", "Cancel")>
   <InlineData(ActiveSyncKey, "cmdInstallPPC", "OK")>
   <InlineData(CeAppMgrKey, "cmdInstallWCE", "OK")>
   Sub CancelOrNoActiveSyncOrCeAppMgr_RunsNothing(missingKey As String, buttonName As String, reply As String)
      ' Nothing deletes no key, so only the Cancel reply stops that case.
      SetActiveSync(missingKey:=missingKey)
      Dim result = Click(buttonName, reply)
      Assert.Equal("", result.Status)
      Assert.DoesNotContain(result.Steps, Function(s) s.EndsWith(".ini"))
   End Sub
End Class
