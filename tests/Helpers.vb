<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
   ''' <summary>A new window, shown, with its folder box on a new empty folder.</summary>
   Function ShowOnNewFolder() As frmInstall
      Dim frm As New frmInstall
      frm.Show()
      frm.txtTemp.Text = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
      Return frm
   End Function

   ''' <summary>
   ''' Answers the next modal dialog: a Timer, started before the click, clicks the button with the
   ''' given text on the first open form that is not owner (with owner Nothing, on any open form).
   ''' </summary>
   Function Answer(owner As Form, buttonText As String, Optional interval As Integer = 300) As Timer
      Dim t As New Timer With {.Interval = interval}
      AddHandler t.Tick,
         Sub()
            For Each f As Form In Application.OpenForms
               If f IsNot owner Then
                  Dim b As Button = FindButton(f, buttonText)
                  If b IsNot Nothing Then
                     t.Stop()
                     b.PerformClick()
                     Exit For
                  End If
               End If
            Next
         End Sub
      t.Start()
      Return t
   End Function

   Private Function FindButton(c As Control, text As String) As Button
      For Each child As Control In c.Controls
         If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = text Then Return CType(child, Button)
         Dim found As Button = FindButton(child, text)
         If found IsNot Nothing Then Return found
      Next
      Return Nothing
   End Function
End Module
