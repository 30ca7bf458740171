''' <summary>
''' Clicks the Windows install on a new folder and waits until the status shows msiexec's exit code
''' 0. After the window is disposed, it checks that the folder holds the msi, every CAB and every
''' ini file, and that the log records msiexec run on the quoted msi path.
''' </summary>
Public Class InstallWinTests

   ''' <summary>The frmInstall wait loop checks msiexec only every 200 s, so this can take over 200 s.</summary>
   <Fact>
   Sub InstallForWindows_WritesBundleAndLogAndShowsMsiExitCode()
      Dim folder As String
      Using frm As frmInstall = ShowOnNewFolder()
         folder = frm.txtTemp.Text
         frm.cmdInstallWin.PerformClick()
         Assert.Equal("msiExec ExitCode: 0", frm.txtStatus.Text)
      End Using
      For Each f In {"FP10-Win1.msi", "FP10-PPC1-CAB.ini", "FP10-PPC1.CAB", "FP10-PPC2002-CAB.ini", "FP10-PPC2002.CAB",
                     "eVB3-PPC2002-CAB.ini", "eVB3-PPC2002.CAB", "FP10-WCE1-CAB.ini", "FP10-WCE1.CAB"}
         Assert.True(File.Exists(Path.Combine(folder, f)), f)
      Next
      Assert.Contains("Running: msiexec  /i """ & Path.Combine(folder, "FP10-Win1.msi") & """",
                      File.ReadAllText(Path.Combine(folder, "FP10-Install.log")))
   End Sub
End Class
