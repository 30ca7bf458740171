<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstall
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.cmdInstallWin = New System.Windows.Forms.Button
      Me.cmdClose = New System.Windows.Forms.Button
      Me.lblHeading = New System.Windows.Forms.Label
      Me.txtTemp = New System.Windows.Forms.TextBox
      Me.lblTemp = New System.Windows.Forms.Label
      Me.cmdBrowse = New System.Windows.Forms.Button
      Me.dlgBrowse = New System.Windows.Forms.FolderBrowserDialog
      Me.cmdInstallPPC = New System.Windows.Forms.Button
      Me.cmdInstallWCE = New System.Windows.Forms.Button
      Me.lblWCE = New System.Windows.Forms.Label
      Me.cmdInstallPPC2002 = New System.Windows.Forms.Button
      Me.txtStatus = New System.Windows.Forms.TextBox
      Me.lblCopyright = New System.Windows.Forms.Label
      Me.PictureBox1 = New System.Windows.Forms.PictureBox
      CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'cmdInstallWin
      '
      Me.cmdInstallWin.Location = New System.Drawing.Point(8, 242)
      Me.cmdInstallWin.Name = "cmdInstallWin"
      Me.cmdInstallWin.Size = New System.Drawing.Size(185, 33)
      Me.cmdInstallWin.TabIndex = 0
      Me.cmdInstallWin.Text = "Install for &Windows "
      Me.cmdInstallWin.UseVisualStyleBackColor = True
      '
      'cmdClose
      '
      Me.cmdClose.Location = New System.Drawing.Point(316, 385)
      Me.cmdClose.Name = "cmdClose"
      Me.cmdClose.Size = New System.Drawing.Size(126, 33)
      Me.cmdClose.TabIndex = 1
      Me.cmdClose.Text = "&Close"
      Me.cmdClose.UseVisualStyleBackColor = True
      '
      'lblHeading
      '
      Me.lblHeading.AutoSize = True
      Me.lblHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblHeading.Location = New System.Drawing.Point(4, 38)
      Me.lblHeading.Name = "lblHeading"
      Me.lblHeading.Size = New System.Drawing.Size(124, 25)
      Me.lblHeading.TabIndex = 2
      Me.lblHeading.Text = "lblHeading"
      '
      'txtTemp
      '
      Me.txtTemp.Location = New System.Drawing.Point(8, 136)
      Me.txtTemp.Name = "txtTemp"
      Me.txtTemp.Size = New System.Drawing.Size(576, 20)
      Me.txtTemp.TabIndex = 4
      '
      'lblTemp
      '
      Me.lblTemp.AutoSize = True
      Me.lblTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTemp.Location = New System.Drawing.Point(5, 104)
      Me.lblTemp.Name = "lblTemp"
      Me.lblTemp.Size = New System.Drawing.Size(59, 15)
      Me.lblTemp.TabIndex = 5
      Me.lblTemp.Text = "lblTemp"
      '
      'cmdBrowse
      '
      Me.cmdBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdBrowse.Location = New System.Drawing.Point(591, 131)
      Me.cmdBrowse.Name = "cmdBrowse"
      Me.cmdBrowse.Size = New System.Drawing.Size(58, 25)
      Me.cmdBrowse.TabIndex = 6
      Me.cmdBrowse.Text = "&Browse"
      Me.cmdBrowse.UseVisualStyleBackColor = True
      '
      'cmdInstallPPC
      '
      Me.cmdInstallPPC.Location = New System.Drawing.Point(8, 292)
      Me.cmdInstallPPC.Name = "cmdInstallPPC"
      Me.cmdInstallPPC.Size = New System.Drawing.Size(185, 33)
      Me.cmdInstallPPC.TabIndex = 7
      Me.cmdInstallPPC.Text = "Install for &Pocket PC Devices"
      Me.cmdInstallPPC.UseVisualStyleBackColor = True
      '
      'cmdInstallWCE
      '
      Me.cmdInstallWCE.Location = New System.Drawing.Point(8, 348)
      Me.cmdInstallWCE.Name = "cmdInstallWCE"
      Me.cmdInstallWCE.Size = New System.Drawing.Size(185, 33)
      Me.cmdInstallWCE.TabIndex = 8
      Me.cmdInstallWCE.Text = "Install for Windows &CE Devices"
      Me.cmdInstallWCE.UseVisualStyleBackColor = True
      '
      'lblWCE
      '
      Me.lblWCE.AutoSize = True
      Me.lblWCE.Location = New System.Drawing.Point(199, 359)
      Me.lblWCE.Name = "lblWCE"
      Me.lblWCE.Size = New System.Drawing.Size(42, 13)
      Me.lblWCE.TabIndex = 9
      Me.lblWCE.Text = "lblWCE"
      '
      'cmdInstallPPC2002
      '
      Me.cmdInstallPPC2002.Location = New System.Drawing.Point(248, 292)
      Me.cmdInstallPPC2002.Name = "cmdInstallPPC2002"
      Me.cmdInstallPPC2002.Size = New System.Drawing.Size(194, 33)
      Me.cmdInstallPPC2002.TabIndex = 10
      Me.cmdInstallPPC2002.Text = "Install for Pocket PC &2002 Devices"
      Me.cmdInstallPPC2002.UseVisualStyleBackColor = True
      '
      'txtStatus
      '
      Me.txtStatus.Location = New System.Drawing.Point(8, 172)
      Me.txtStatus.Multiline = True
      Me.txtStatus.Name = "txtStatus"
      Me.txtStatus.Size = New System.Drawing.Size(641, 50)
      Me.txtStatus.TabIndex = 11
      '
      'lblCopyright
      '
      Me.lblCopyright.AutoSize = True
      Me.lblCopyright.Location = New System.Drawing.Point(5, 405)
      Me.lblCopyright.Name = "lblCopyright"
      Me.lblCopyright.Size = New System.Drawing.Size(61, 13)
      Me.lblCopyright.TabIndex = 12
      Me.lblCopyright.Text = "lblCopyright"
      '
      'PictureBox1
      '
      Me.PictureBox1.Image = My.Resources.Resources.Obralio_Logo
      Me.PictureBox1.Location = New System.Drawing.Point(532, -6)
      Me.PictureBox1.Name = "PictureBox1"
      Me.PictureBox1.Size = New System.Drawing.Size(127, 125)
      Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
      Me.PictureBox1.TabIndex = 13
      Me.PictureBox1.TabStop = False
      '
      'frmInstall
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.ClientSize = New System.Drawing.Size(661, 427)
      Me.Controls.Add(Me.PictureBox1)
      Me.Controls.Add(Me.lblCopyright)
      Me.Controls.Add(Me.txtStatus)
      Me.Controls.Add(Me.cmdInstallPPC2002)
      Me.Controls.Add(Me.lblWCE)
      Me.Controls.Add(Me.cmdInstallWCE)
      Me.Controls.Add(Me.cmdInstallPPC)
      Me.Controls.Add(Me.cmdBrowse)
      Me.Controls.Add(Me.lblTemp)
      Me.Controls.Add(Me.txtTemp)
      Me.Controls.Add(Me.lblHeading)
      Me.Controls.Add(Me.cmdClose)
      Me.Controls.Add(Me.cmdInstallWin)
      Me.Name = "frmInstall"
      Me.Text = "FP10 Install"
      CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents cmdInstallWin As System.Windows.Forms.Button
   Friend WithEvents lblHeading As System.Windows.Forms.Label
   Friend WithEvents txtTemp As System.Windows.Forms.TextBox
   Friend WithEvents lblTemp As System.Windows.Forms.Label
   Friend WithEvents cmdBrowse As System.Windows.Forms.Button
   Friend WithEvents dlgBrowse As System.Windows.Forms.FolderBrowserDialog
   Friend WithEvents cmdInstallPPC As System.Windows.Forms.Button
   Friend WithEvents cmdInstallWCE As System.Windows.Forms.Button
   Friend WithEvents lblWCE As System.Windows.Forms.Label
   Friend WithEvents cmdInstallPPC2002 As System.Windows.Forms.Button
   Private WithEvents cmdClose As System.Windows.Forms.Button
   Friend WithEvents txtStatus As System.Windows.Forms.TextBox
   Friend WithEvents lblCopyright As System.Windows.Forms.Label
   Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
