''' <summary>
''' Checks the ini options that change the window: service shows a button that saves the status log,
''' statusbar shows Form2 beside Form1, and the Exit button disposes the form.
''' </summary>
Public Class OptionTests
  Inherits Harness

  <Fact>
  Public Sub Service_mode_shows_the_save_button_that_saves_the_status_log()
    Ini("FS9", "Freeware", "", "service")
    Lay("FS9")
    Start()
    Assert.True(Form.SaveLogButton.Visible)
    Form.SaveLogButton.PerformClick()
    ' The saved file must equal the log text exactly, and Single() allows only one
    ' Sample_Activatorlog_ file.
    Assert.Equal(Log, File.ReadAllText(Directory.GetFiles(Temp, "Sample_Activatorlog_*.log").Single()))
  End Sub

  <Fact>
  Public Sub Statusbar_shows_the_status_window_620_px_right_of_the_main_window()
    Ini("FS9", "Freeware", "", "statusbar")
    Lay("FS9")
    Start()
    Dim status = CalraVia.My.MyProject.Forms.Form2
    Assert.True(status.Visible)
    Assert.Equal({Form.Left + 620, Form.Top}, {status.Left, status.Top})
    Assert.Contains("Configuration done!", Form.InformationBar.Text)
    Assert.Contains("StatusBar ON", status.StatusBar.Text)
  End Sub

  <Fact>
  Public Sub Exit_closes_the_window()
    ' With 2048 already in the cfg, the Texture2048 pass finishes without the resolution question
    ' before Exit is clicked.
    Ini("P3D4", "Texture2048", "")
    Lay("P3D4", cfg:="TEXTURE_MAX_LOAD=2048")
    Start()
    Form.ExitButton.PerformClick()
    Assert.True(Form.IsDisposed)
  End Sub

End Class
