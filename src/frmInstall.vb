' Copies the installer files embedded in this program into a temporary folder the user picks, then
' runs either msiexec on the Windows package or ActiveSync's CEAPPMGR with a device-specific ini
' file. Each install button reads TEMP_PATH from the text box; the device buttons also set
' CEAPPMGR_INI_FILE before calling installUsingCEAppMgr, which needs both fields. The files are
' copied out at most once per run, and the count of copied files serves as the guard. Every log
' line reopens, appends to and closes a log file in TEMP_PATH. The bClosed flag, set by Close,
' lets the wait for a device install end early.
Imports System.IO
Imports Microsoft.Win32
Imports System.Reflection
Imports System.ComponentModel

Public Class frmInstall

   Const sCopyright As String = "JdS Copyright (C) 2008, 2009"

   Const CEAPPMGR_PATH As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.EXE"

   Const ACTIVESYNC_INSTALL_PATH As String = "SOFTWARE\Microsoft\Windows CE Services"
   Const INSTALLED_DIR As String = "InstalledDir"

   Const MSAS As String = "Microsoft ActiveSync"

   ''' <summary>
   ''' Holds ActiveSync's InstalledDir from the registry; it is only tested for being empty, as a
   ''' sign that ActiveSync is present.
   ''' </summary>
   Dim CEAPPMGR_DIR As String

   Const CEAPPMGR_EXE_FILE As String = "CEAPPMGR.EXE"
   ''' <summary>
   ''' Names the ini file inside TEMP_PATH that is passed to CEAPPMGR; each device button sets it
   ''' before installUsingCEAppMgr runs.
   ''' </summary>
   Dim CEAPPMGR_INI_FILE As String

   Const PPC_INI_FILE As String = "FP10-PPC1-CAB.ini"
   Const PPC2002_INI_FILE As String = "FP10-PPC2002-CAB.ini"
   Const eVB3_PPC2002_INI_FILE As String = "eVB3-PPC2002-CAB.ini"

   Const WIN_CE_INI_FILE As String = "FP10-WCE1-CAB.ini"

   Const WIN_MSI_FILE As String = "FP10-Win1.msi"

   Dim TEMP_PATH As String
   ''' <summary>
   ''' Names of the copied resources, filled in order by writeFilesToTempDir.
   ''' </summary>
   Private Install_Files(10) As String
   ''' <summary>
   ''' Counts the copied resources; any value above zero makes later calls to writeFilesToTempDir
   ''' return at once.
   ''' </summary>
   Dim iNextInstallFile As Integer = 0

   Dim LogFile As String = "FP10-Install.log"
   Dim swLog As StreamWriter
   Dim bLogFile As Boolean = False

   ''' <summary>
   ''' Set only by cmdClose_Click and polled by the CEAPPMGR wait loop and the PPC2002 handler.
   ''' </summary>
   Dim bClosed As Boolean = False

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call

   End Sub

   Private Sub frmInstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      lblHeading.Text = "FP10 Installation for Windows and Smart Devices"
      lblCopyright.Text = sCopyright
      Me.CancelButton = cmdClose
      Me.AcceptButton = cmdInstallWin
      lblTemp.Text = "Temporary Installation Directory"
      txtStatus.Text = ""

      ' Defaults to the system temp folder; cmdBrowse_Click can replace it.
      txtTemp.Text = System.IO.Path.GetTempPath
      lblWCE.Text = "Use this for Windows CE devices other than the Pocket PC"
   End Sub
   ''' <summary>
   ''' Returns ActiveSync's install folder, or "" after telling the user ActiveSync is missing;
   ''' installUsingCEAppMgr treats "" as a reason to stop.
   ''' </summary>
   Private Function GetAppInstallDirectory() As String
      Dim key As Microsoft.Win32.RegistryKey
      Dim val As String
      Dim sDetail As String
      Dim sMsgBox As String = "Microsoft ActiveSync is not installed." & vbNewLine & vbNewLine

      sMsgBox += "Installation cannot proceed without Microsoft ActiveSync"
      key = Registry.LocalMachine.OpenSubKey(ACTIVESYNC_INSTALL_PATH)
      If key Is Nothing Then
         MsgBox(sMsgBox, MsgBoxStyle.Critical)
         Return ""
      End If
      sDetail = ""

      val = CStr(key.GetValue(INSTALLED_DIR))
      sDetail = "KeyActiveSync: " & key.Name _
         & ", activeSyncPath: " & val
      writeLog(sDetail)

      ' A missing value equals "" under VB string comparison, so it takes this same branch.
      If val = "" Then
         MsgBox(sMsgBox, MsgBoxStyle.Critical)
         writeLog(sMsgBox)
         key.Close()
         Return ""
      End If
      GetAppInstallDirectory = val
      key.Close()
   End Function

   ''' <summary>
   ''' Writes each embedded resource into path under its name without the leading prefix,
   ''' overwriting files of the same name.
   ''' </summary>
   Private Sub writeFilesToTempDir(ByVal path As String)
      '---------------------------------
      If iNextInstallFile > 0 Then
         Exit Sub
      End If
      ' Exit if we have already installed the files
      '---------------------------------

      Dim installFile As String
      Dim position As Integer
      Dim size As Long
      Dim stream As Stream

      For Each sFilename In Assembly.GetExecutingAssembly.GetManifestResourceNames

         ' InStr is 1-based, so position is the 0-based index just past the first dot: for
         ' "Res.FP10-Win1.msi" it returns 4, and Substring(4) gives "FP10-Win1.msi".
         position = InStr(sFilename, ".")
         If position > 0 Then
            installFile = sFilename.Substring(position, sFilename.Length - position)
            writeLog("Writing: " & installFile & " to " & TEMP_PATH)

            Install_Files(iNextInstallFile) = installFile
            iNextInstallFile += 1
            stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(sFilename)

            size = stream.Length
            ' Get stream for file
            Dim strReader As BinaryReader = New BinaryReader(stream)
            Dim strWriter As BinaryWriter = New BinaryWriter(File.Create(System.IO.Path.Combine(path, installFile)))
            ' The whole resource is read in one call and written out in one call.
            strWriter.Write(strReader.ReadBytes(CInt(size)))

            strWriter.Close()
            strReader.Close()
         End If
      Next
      writeLog("")
   End Sub

   Private Sub cmdInstallWin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstallWin.Click
      Const sMsiExec As String = "msiexec"
      Dim myProcess As Process

      Dim sArguments As String
      Dim i As Integer

      TEMP_PATH = txtTemp.Text
      writeLog("cmdInstallWin: " & CStr(Date.Now))
      writeLog("")
      writeLog("Install for Windows")

      writeFilesToTempDir(TEMP_PATH)

      ' The quotes keep a temp path that contains spaces as a single argument.
      sArguments = " /i """ & Path.Combine(TEMP_PATH, WIN_MSI_FILE) & """"
      txtStatus.Text = "Running: " & sMsiExec & " " & sArguments
      writeLog("Running: " & sMsiExec & " " & sArguments)

      myProcess = Process.Start(sMsiExec, sArguments)

      ' HasExited is checked only after 100 sleeps of 2 s (about 200 s), while DoEvents keeps the
      ' form responsive every 2 s.
      While Not myProcess.HasExited
         For i = 0 To 99
            Application.DoEvents()
            Threading.Thread.Sleep(2000)
         Next
      End While

      txtStatus.Text = "msiExec ExitCode: " & CStr(myProcess.ExitCode)
   End Sub
   Private Sub installUsingCEAppMgr()

      Dim myProcess As Process
      Dim sCEAppMgr As String
      Dim sArguments As String
      Dim sMsgBox As String
      Dim i As Integer
      Dim key As RegistryKey
      TEMP_PATH = txtTemp.Text
      writeLog("installUsingCEAppMgr: " & CStr(Date.Now))
      writeLog("")
      writeFilesToTempDir(TEMP_PATH)

      CEAPPMGR_DIR = GetAppInstallDirectory()
      If CEAPPMGR_DIR = "" Then Exit Sub

      ' The default value of an App Paths key holds the full path of the executable.
      key = Registry.LocalMachine.OpenSubKey(CEAPPMGR_PATH)
      If Not key Is Nothing Then
         sCEAppMgr = CStr(key.GetValue(""))
         key.Close()
      End If
      If sCEAppMgr = "" Then
         sMsgBox = "CEAPPMGR.EXE not found" & vbNewLine & vbNewLine
         sMsgBox = sMsgBox & "This program is part of Microsoft ActiveSync and is required for Smart Device installation"
         MsgBox(sMsgBox, MsgBoxStyle.Critical)
         writeLog(sMsgBox)
         Exit Sub
      End If
      sArguments = """" & Path.Combine(TEMP_PATH, CEAPPMGR_INI_FILE) & """"
      writeLog("Running: " & sCEAppMgr & " " & sArguments)

      txtStatus.Text = "Running: " & sCEAppMgr & " " & sArguments

      myProcess = Process.Start(sCEAppMgr, sArguments)


      ' DoEvents keeps Close clickable; once Close is clicked, bClosed ends the wait and leaves
      ' CEAPPMGR running.
      While Not myProcess.HasExited
         ' HasExited is checked about every 6 s (6 passes of 1 s), while bClosed is checked every
         ' second.
         For i = 0 To 5
            If bClosed Then Exit Sub
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
         Next
      End While

      txtStatus.Text = "CEAppMgr ExitCode: " & CStr(myProcess.ExitCode)

   End Sub

   Private Sub cmdInstallPPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstallPPC.Click
      TEMP_PATH = txtTemp.Text
      CEAPPMGR_INI_FILE = PPC_INI_FILE
      writeLog("Install for Pocket PC")

      installUsingCEAppMgr()

   End Sub

   Private Sub cmdInstallPPC2002_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstallPPC2002.Click
      Dim rval As MsgBoxResult
      Dim sMsgBox As String
      TEMP_PATH = txtTemp.Text
      sMsgBox = "Do you wish to also install the eVB3 runtime environment?" & vbNewLine & vbNewLine
      sMsgBox += "Note: If this environment has previously been installed, it is not necessary to install it again."

      ' Yes runs the eVB3 ini and then continues to the PPC2002 ini, No runs only the PPC2002 ini,
      ' and Cancel runs nothing.
      rval = MsgBox(sMsgBox, MsgBoxStyle.YesNoCancel, "eVB3 Runtime?")

      If rval = MsgBoxResult.Yes Then
         CEAPPMGR_INI_FILE = eVB3_PPC2002_INI_FILE
         writeLog("Install eVB3 runtime for Pocket PC 2002")

         installUsingCEAppMgr()
         ' Stops the second CEAPPMGR run when the user closed the form during the first.
         If bClosed Then Exit Sub
      ElseIf rval = MsgBoxResult.Cancel Then
         Exit Sub
      End If

      CEAPPMGR_INI_FILE = PPC2002_INI_FILE
      writeLog("Install for Pocket PC 2002")

      installUsingCEAppMgr()
   End Sub

   Private Sub cmdInstallWCE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstallWCE.Click
      TEMP_PATH = txtTemp.Text
      CEAPPMGR_INI_FILE = WIN_CE_INI_FILE
      writeLog("Install for Windows CE")

      installUsingCEAppMgr()
   End Sub

   Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
      ' Set before DoEvents so a wait loop further down the call stack sees the flag when control
      ' returns to it.
      bClosed = True
      Application.DoEvents()
      Me.Dispose()
      Application.ExitThread()
      Application.Exit()

   End Sub

   Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
      Dim rval As DialogResult
      rval = dlgBrowse.ShowDialog

      If rval = DialogResult.OK Then
         txtTemp.Text = dlgBrowse.SelectedPath
      Else
         'Continue with current location
      End If
   End Sub
   ''' <summary>
   ''' Opens the log in append mode if it exists, otherwise creates it; any failure leaves bLogFile
   ''' False, so the line is dropped without an error.
   ''' </summary>
   Private Sub openLog()
      Dim sPath As String
      ' TEMP_PATH is still Nothing before the first install click, so the path is then just the
      ' file name.
      sPath = TEMP_PATH & "\" & LogFile
      Try
         If File.Exists(sPath) Then
            swLog = File.AppendText(sPath)
         Else
            swLog = File.CreateText(sPath)
         End If
         bLogFile = True
      Catch Ex As Exception
         bLogFile = False
      End Try
   End Sub
   Private Sub closeLog()
      If bLogFile Then
         swLog.Flush()
         swLog.Close()
         bLogFile = False
      End If
   End Sub
   ''' <summary>
   ''' Opening and closing the log for each line means the file is never held open between calls.
   ''' </summary>
   Private Sub writeLog(ByVal s As String)
      openLog()
      If bLogFile Then
         swLog.Write(s)
         swLog.WriteLine()
         closeLog()
      End If
   End Sub

   ''' <summary>
   ''' Writes only a marker line to the log.
   ''' </summary>
   Private Sub XdeleteInstallFiles()


      writeLog("AfterInstall")


   End Sub

   ''' <summary>
   ''' Writes only a marker line to the log.
   ''' </summary>
   Private Sub XsetupUninstall()

      writeLog("BeforeUninstall")

   End Sub

End Class
