''' <summary>
''' Tests the window by itself: the start-up texts, the temp path default and the logo; Browse,
''' where an Answer timer closes the folder dialog so that Cancel keeps the box and OK copies
''' SelectedPath; and Escape, where a timer clicks CancelButton inside Application.Run, which
''' returns only once the form closes, leaving it disposed.
''' </summary>
Public Class WindowTests

   <Fact>
   Sub Start_ShowsHeadingCopyrightTempPathAndLogo()
      Using frm As New frmInstall
         frm.Show()
         Assert.Equal("FP10 Installation for Windows and Smart Devices", frm.lblHeading.Text)
         Assert.Contains("Copyright", frm.lblCopyright.Text)
         Assert.Equal(Path.GetTempPath, frm.txtTemp.Text)
         Assert.NotNull(frm.PictureBox1.Image)
      End Using
   End Sub

   <Fact>
   Sub Browse_OkTakesChosenFolder_CancelKeepsBox()
      Dim chosen As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
      Using frm As New frmInstall
         frm.Show()
         frm.dlgBrowse.SelectedPath = chosen
         frm.txtTemp.Text = "unchanged"
         Answer(frm, "Cancel")
         frm.cmdBrowse.PerformClick()
         Assert.Equal("unchanged", frm.txtTemp.Text)

         Answer(frm, "OK")
         frm.cmdBrowse.PerformClick()
         Assert.Equal(chosen, frm.txtTemp.Text)
      End Using
   End Sub

   <Fact>
   Sub Close_EscapeDisposesWindowAndEndsProgram()
      Dim frm As New frmInstall
      Dim t As New Timer With {.Interval = 300}
      AddHandler t.Tick, Sub()
                            t.Stop()
                            frm.CancelButton.PerformClick()
                         End Sub
      t.Start()
      Application.Run(frm)
      Assert.True(frm.IsDisposed)
   End Sub
End Class
